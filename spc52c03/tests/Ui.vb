''' <summary>
''' Drives the screens as a user would: sets the stand-in's boards, answers the message boxes that
''' an action opens, and lets the screens' timers run.
''' </summary>
Module Ui

    Private Declare Ansi Function setenv Lib "libc" (ByVal name As String, ByVal value As String, ByVal overwrite As Integer) As Integer

    ' The stand-in reads HICPD52C_BOARDS at every call; "" means no board.
    Sub Boards(ByVal ids As String)
        setenv("HICPD52C_BOARDS", ids, 1)
        gHpcDevInfo2 = New HCP52CINFO
    End Sub

    ' Runs act, closes each message box it opens, and returns their texts.
    Function Answered(ByVal act As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick,
            Sub()
                For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                    box.Close()
                Next
            End Sub
        closer.Start()
        Try
            act()
        Finally
            closer.Dispose()
        End Try
        Return texts
    End Function

    ' Lets the screens run until done holds, for five seconds at most.
    Function Until(ByVal done As Func(Of Boolean)) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(5)
        Do Until done() OrElse Date.Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ' Shows a new menu with these boards, as the program starts.
    Function Menu(ByVal ids As String) As s0_inx
        Dim inx As New s0_inx
        Boards(ids)
        inx.Show()
        Return inx
    End Function

    Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last(Function(f) f.Visible)
    End Function

End Module
