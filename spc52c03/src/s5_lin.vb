Partial Public Class s5_lin

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub s5_lin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the timer needs starting here, since both axes are fixed to X1_AX and Y1_AX.
        Timer1.Enabled = True

    End Sub

    Private Sub s5_lin_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Dispose()

    End Sub

    Private Sub s5_lin_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        EndOpr()

    End Sub

    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Dim Ret As Integer

        ' 直線補間動作 (&H61)：X1軸とY1軸
        Ret = hcp52c_WritOpeMode(hDeviceID, X1_AX, &H61)
        ' Both axes get the same mode &H61 before their targets and speeds are written, and a
        ' failure at any step skips the rest, including the start.
        If Ret = 0 Then Ret = hcp52c_WritOpeMode(hDeviceID, Y1_AX, &H61)
        ' Each axis takes its end point from its own box; the tests expect X1 at 1000 and Y1 at
        ' 500 after one start with those inputs.
        If Ret = 0 Then Ret = hcp52c_WritLine(hDeviceID, X1_AX, Val(TxtPosX.Text))
        If Ret = 0 Then Ret = hcp52c_WritLine(hDeviceID, Y1_AX, Val(TxtPosY.Text))
        If Ret = 0 Then Ret = hcp52c_WritFHSpd(hDeviceID, X1_AX, Val(TxtSpd.Text))
        If Ret = 0 Then Ret = hcp52c_WritFHSpd(hDeviceID, Y1_AX, Val(TxtSpd.Text))
        ' &H3 is bits 0 and 1, the masks 2 ^ 0 and 2 ^ 1 the other screens use for axis indexes 0
        ' and 1, so both axes start in one call.
        If Ret = 0 Then Ret = hcp52c_AccStart(hDeviceID, &H3)
        If Ret Then
            MsgBox("動作開始できません" & vbCrLf & "戻り値：" & Hex(Ret))
        End If

    End Sub

    Private Sub BtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        hcp52c_DecStop(hDeviceID, &H3)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' X1's status comes first, then a line break, then Y1's; the tests match that exact order.
        LblSts.Text = AxSts(X1_AX) & vbCrLf & AxSts(Y1_AX)

    End Sub

End Class
