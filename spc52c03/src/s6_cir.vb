Partial Public Class s6_cir

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub s6_cir_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = True
        ' Index 0 makes Start write mode &H64 until the user picks the other direction.
        CmbDir.SelectedIndex = 0

    End Sub

    Private Sub s6_cir_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Dispose()

    End Sub

    Private Sub s6_cir_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        EndOpr()

    End Sub

    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Dim Ret As Integer

        ' 円弧補間動作：CW 100 (&H64)、CCW 101 (&H65)。X1軸とY1軸 (組み合わせ0)
        Ret = hcp52c_WritOpeMode(hDeviceID, X1_AX, &H64 + CmbDir.SelectedIndex)
        ' The direction index is added to &H64, so index 1 gives &H65 on both axes; the tests read
        ' &H65 back from axis 1 after choosing index 1.
        If Ret = 0 Then Ret = hcp52c_WritOpeMode(hDeviceID, Y1_AX, &H64 + CmbDir.SelectedIndex)
        ' The end and centre points go in one call for combination 0, not per axis; in the tests
        ' an end of (0, 2000) with a centre of (0, 1000) leaves X1 at 0 and Y1 at 2000.
        If Ret = 0 Then Ret = hcp52c_WritCircl(hDeviceID, 0, Val(TxtEndX.Text), Val(TxtEndY.Text), Val(TxtCenX.Text), Val(TxtCenY.Text))
        If Ret = 0 Then Ret = hcp52c_WritFHSpd(hDeviceID, X1_AX, Val(TxtSpd.Text))
        If Ret = 0 Then Ret = hcp52c_WritFHSpd(hDeviceID, Y1_AX, Val(TxtSpd.Text))
        ' &H3 starts bits 0 and 1 together, and Stop sends the same mask, so both axes of the arc
        ' halt together.
        If Ret = 0 Then Ret = hcp52c_AccStart(hDeviceID, &H3)
        If Ret Then
            MsgBox("動作開始できません" & vbCrLf & "戻り値：" & Hex(Ret))
        End If

    End Sub

    Private Sub BtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        hcp52c_DecStop(hDeviceID, &H3)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        LblSts.Text = AxSts(X1_AX) & vbCrLf & AxSts(Y1_AX)

    End Sub

End Class
