''' <summary>
''' Each motion screen, reached from its menu choice, with its inputs typed into its boxes.
''' </summary>
Public Class ScreenTests

    ''' <summary>
    ''' Clicks the choice on a new one-board menu, fails if any message box opens, and returns the
    ''' last visible form of type T.
    ''' </summary>
    Private Function Choose(Of T As Form)(ByVal choice As Func(Of s0_inx, RadioButton)) As T
        Assert.Empty(Answered(Sub() choice(Menu("1")).PerformClick()))
        Return Shown(Of T)()
    End Function

    ''' <summary>
    ''' Polls through Until, so a label that the screen's timer updates gets up to five seconds to
    ''' show the text.
    ''' </summary>
    Private Shared Function Shows(ByVal lbl As Label, ByVal text As String) As Boolean
        Return Until(Function() lbl.Text.Contains(text))
    End Function

    <Fact>
    Public Sub PositioningAddsEachMove()
        ' Starts with 1000 and then -300 ending at 700 show that each start adds to the position
        ' rather than replacing it.
        Dim pos As s4_pos = Choose(Of s4_pos)(Function(m) m.OprMode4)
        pos.TxtPos.Text = "1000"
        pos.BtnStart.PerformClick()
        Assert.True(Shows(pos.LblSts, "X1　位置：1000　状態：0h"))
        pos.TxtPos.Text = "-300"
        pos.BtnStart.PerformClick()
        Assert.True(Shows(pos.LblSts, "X1　位置：700　状態：0h"))

        ' After the screen closes, the newest menu must be visible again.
        pos.Close()
        Assert.True(Application.OpenForms.OfType(Of s0_inx)().Last().Visible)
    End Sub

    <Fact>
    Public Sub LinearMovesBothAxes()
        Dim lin As s5_lin = Choose(Of s5_lin)(Function(m) m.OprMode5)
        lin.TxtPosX.Text = "1000"
        lin.TxtPosY.Text = "500"
        lin.BtnStart.PerformClick()
        Assert.True(Shows(lin.LblSts, "X1　位置：1000　状態：0h" & vbCrLf & "Y1　位置：500　状態：0h"))
        lin.Close()
    End Sub

    <Fact>
    Public Sub CircularEndsAtItsEndPoint()
        Dim cir As s6_cir = Choose(Of s6_cir)(Function(m) m.OprMode6)
        ' Index 1 must write mode &H65, checked in the low byte of code 215 on axis 1, and the
        ' status must settle on the given end point.
        cir.CmbDir.SelectedIndex = 1
        cir.TxtEndX.Text = "0"
        cir.TxtEndY.Text = "2000"
        cir.TxtCenX.Text = "0"
        cir.TxtCenY.Text = "1000"
        cir.BtnStart.PerformClick()
        Assert.True(Shows(cir.LblSts, "X1　位置：0　状態：0h" & vbCrLf & "Y1　位置：2000　状態：0h"))
        Assert.Equal(&H65, RegOf(1, 215) And &HFF)
        cir.Close()
    End Sub

    <Fact>
    Public Sub ContinuousFeedRunsUntilStopped()
        Dim cnt As s3_cnt = Choose(Of s3_cnt)(Function(m) m.OprMode3)
        ' Axis index 2 shows as Z1 and direction index 1 writes mode 8; the status stays 1h until
        ' Stop brings it back to 0h.
        cnt.CmbAx.SelectedIndex = 2
        cnt.CmbDir.SelectedIndex = 1
        cnt.BtnStart.PerformClick()
        Assert.True(Shows(cnt.LblSts, "Z1　位置：0　状態：1h"))
        Assert.Equal(8, RegOf(2, 215) And &HFF)

        cnt.BtnStop.PerformClick()
        Assert.True(Shows(cnt.LblSts, "Z1　位置：0　状態：0h"))
        cnt.Close()
    End Sub

    <Fact>
    Public Sub ReturnToOriginRunsInTheChosenModeUntilStopped()
        Dim org As s2_org = Choose(Of s2_org)(Function(m) m.OprMode2)
        ' Origin mode 9 is checked in the low four bits of code 222, and direction index 0 gives
        ' 16 in the low byte of code 215.
        org.CmbAx.SelectedIndex = 3
        org.CmbOrg.SelectedIndex = 9
        org.BtnStart.PerformClick()
        Assert.True(Shows(org.LblSts, "U1　位置：0　状態：1h"))
        Assert.Equal(9, RegOf(3, 222) And &HF)
        Assert.Equal(16, RegOf(3, 215) And &HFF)

        org.BtnStop.PerformClick()
        Assert.True(Shows(org.LblSts, "U1　位置：0　状態：0h"))
        org.Close()
    End Sub

    <Fact>
    Public Sub EmptySpeedShowsTheReturnAndStartsNothing()
        Dim pos As s4_pos = Choose(Of s4_pos)(Function(m) m.OprMode4)
        ' An empty speed makes Val give 0, so the chain stops at the speed write; the single
        ' message shows 100 in hex, and the axis stays at 0.
        pos.TxtSpd.Text = ""
        Dim texts = Answered(Sub() pos.BtnStart.PerformClick())

        Assert.Equal("動作開始できません" & vbCrLf & "戻り値：100", Assert.Single(texts))
        Assert.True(Shows(pos.LblSts, "X1　位置：0　状態：0h"))
        pos.Close()
    End Sub

    ''' <summary>
    ''' Reads a register on the program's open device and ignores the read's return code.
    ''' </summary>
    Private Shared Function RegOf(ByVal axis As Short, ByVal code As Short) As Integer
        cp52c_rReg(hDeviceID, axis, code, RegOf)
    End Function

End Class
