Partial Public Class s4_pos

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Index 0 keeps the axis that Start, Stop and the timer read valid before the user picks one.
    ''' </summary>
    Private Sub s4_pos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
        CmbAx.SelectedIndex = 0

    End Sub

    Private Sub s4_pos_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Dispose()

    End Sub

    Private Sub s4_pos_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        EndOpr()

    End Sub

    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Dim Ret As Integer
        Dim ax As Short = CmbAx.SelectedIndex

        ' 位置決め動作 (&H41)
        Ret = hcp52c_WritOpeMode(hDeviceID, ax, &H41)
        ' The target from TxtPos is written before the speed and the start; in the tests a start
        ' with 1000 and then one with -300 end at 700, so each move adds to the position.
        If Ret = 0 Then Ret = hcp52c_WritPos(hDeviceID, ax, Val(TxtPos.Text))
        ' An empty speed box gives 0 through Val, the speed write then fails, and the chain stops
        ' before AccStart, so the message shows 100 and nothing moves.
        If Ret = 0 Then Ret = hcp52c_WritFHSpd(hDeviceID, ax, Val(TxtSpd.Text))
        If Ret = 0 Then Ret = hcp52c_AccStart(hDeviceID, 2 ^ ax)
        If Ret Then
            MsgBox("動作開始できません" & vbCrLf & "戻り値：" & Hex(Ret))
        End If

    End Sub

    Private Sub BtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        hcp52c_DecStop(hDeviceID, 2 ^ CmbAx.SelectedIndex)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick reads the status of whichever axis is selected at that moment.
        LblSts.Text = AxSts(CmbAx.SelectedIndex)

    End Sub

End Class
