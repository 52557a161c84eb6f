<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Boards sets a process-wide environment variable and the screens are found through
''' Application.OpenForms, so these tests rely on the assembly attribute above to run one at a time.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MenuLoadsBoardsAndOpensTheDeviceScreen()
        Dim inx As s0_inx = Nothing
        ' Two ids give gCnt 2 with no message, and choosing the first mode hides the menu and
        ' shows s1_dev.
        Assert.Empty(Answered(Sub() inx = Menu("1,2")))
        Assert.Equal(2, gCnt)

        inx.OprMode1.PerformClick()

        Assert.False(inx.Visible)
        Shown(Of s1_dev)().Close()
    End Sub

    <Fact>
    Public Sub DuplicateBoardIdsDriveTheFirstBoard()
        ' A repeated id yields exactly one message, and gHpcDevInfo2 matches the first board's bus
        ' number, not the second's.
        Dim texts = Answered(Sub() Menu("7,7"))

        Assert.Contains("ボードIDが重複しています", Assert.Single(texts))
        Assert.Equal(gHpcDevInfo(0).dwBusNumber, gHpcDevInfo2.dwBusNumber)
        Assert.NotEqual(gHpcDevInfo(1).dwBusNumber, gHpcDevInfo2.dwBusNumber)
    End Sub

    <Fact>
    Public Sub NoBoardShowsTheMessageAndHooksNoChoice()
        Dim inx As s0_inx = Nothing
        ' With no board the single message carries 100 in hex, and clicking the device choice
        ' afterwards opens nothing while the menu stays visible.
        Dim texts = Answered(Sub() inx = Menu(""))

        Assert.Equal("デバイス情報が取得できません" & vbCrLf & "戻り値：100", Assert.Single(texts))
        inx.OprMode1.PerformClick()
        Assert.True(inx.Visible)
        Assert.Empty(Application.OpenForms.OfType(Of s1_dev)())
    End Sub

    <Fact>
    Public Sub DeviceScreenOpensTheChosenBoardAndClosesIt()
        ' Device info lists ids 1 and 2, and opening index 1 gives the second board, whose bus
        ' number and id both read 2; closing the device clears both labels.
        Menu("1,2").OprMode1.PerformClick()
        Dim dev As s1_dev = Shown(Of s1_dev)()

        Assert.Empty(Answered(Sub() dev.BtnDevInf.PerformClick()))
        Assert.Equal({1, 2}, dev.CmbID.Items.Cast(Of Integer)())
        dev.CmbID.SelectedIndex = 1
        Assert.Empty(Answered(Sub() dev.BtnDevOpn.PerformClick()))

        ' The handle shows as eight hex digits followed by h.
        Assert.Matches("^デバイスハンドル：[0-9A-F]{8}h$", dev.LblHndl.Text)
        Assert.Contains("バス番号　　　　：2" & vbCrLf, dev.LblDev.Text)
        Assert.Contains("ボードＩＤ　　　：2", dev.LblDev.Text)

        dev.BtnDevCls.PerformClick()
        Assert.Equal("", dev.LblHndl.Text)
        Assert.Equal("", dev.LblDev.Text)

        dev.Close()
        Assert.True(Application.OpenForms.OfType(Of s0_inx)().Last().Visible)
    End Sub

End Class
