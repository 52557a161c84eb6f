Partial Public Class s2_org

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Enabling Timer1 starts the status refresh, and setting index 0 in all three combos means
    ''' Start, Stop and the timer read 0, not -1, until the user picks.
    ''' </summary>
    Private Sub s2_org_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
        CmbAx.SelectedIndex = 0
        CmbDir.SelectedIndex = 0
        CmbOrg.SelectedIndex = 0

    End Sub

    Private Sub s2_org_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Dispose()

    End Sub

    Private Sub s2_org_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        EndOpr()

    End Sub

    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Dim Ret As Integer
        Dim ax As Short = CmbAx.SelectedIndex

        ' 原点復帰動作：+方向 16 (&H10)、-方向 24 (&H18)
        Ret = hcp52c_SetOrgMode(hDeviceID, ax, CmbOrg.SelectedIndex)
        ' Direction index 0 gives mode 16 and index 1 gives 16 + 8 = 24, so the order of CmbDir's
        ' items decides which way the axis seeks its origin.
        If Ret = 0 Then Ret = hcp52c_WritOpeMode(hDeviceID, ax, 16 + 8 * CmbDir.SelectedIndex)
        If Ret = 0 Then Ret = hcp52c_WritFHSpd(hDeviceID, ax, Val(TxtSpd.Text))
        ' Each step runs only while Ret is 0, so the first failing call's code is the one shown; 2
        ' ^ ax is the axis's one-bit start mask, e.g. axis 3 gives 8.
        If Ret = 0 Then Ret = hcp52c_AccStart(hDeviceID, 2 ^ ax)
        If Ret Then
            MsgBox("動作開始できません" & vbCrLf & "戻り値：" & Hex(Ret))
        End If

    End Sub

    Private Sub BtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        hcp52c_DecStop(hDeviceID, 2 ^ CmbAx.SelectedIndex)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        LblSts.Text = AxSts(CmbAx.SelectedIndex)

    End Sub

End Class
