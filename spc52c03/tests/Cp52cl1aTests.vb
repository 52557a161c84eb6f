''' <summary>
''' cp52cl1a's rules, run through the driver stand-in on a freshly opened board.
''' </summary>
Public Class Cp52cl1aTests

    ''' <summary>
    ''' DevOpen fills this handle in the constructor; xUnit builds a new instance for each test, so
    ''' every test works on a freshly opened board.
    ''' </summary>
    Private ReadOnly h As Integer

    ''' <summary>
    ''' One board id is set before the device info is fetched and that board is opened, and a
    ''' nonzero return fails the test during construction.
    ''' </summary>
    Public Sub New()
        Dim info(15) As HCP52CINFO
        Boards("1")
        Assert.Equal(0, hcp52c_GetDevInfo(gCnt, info(0)))
        Assert.Equal(0, hcp52c_DevOpen(h, info(0)))
    End Sub

    ''' <summary>
    ''' The register value comes back through the function's own return variable passed ByRef, and a
    ''' failed read fails the test.
    ''' </summary>
    Private Function Reg(ByVal axis As Short, ByVal code As Short) As Integer
        Assert.Equal(0, cp52c_rReg(h, axis, code, Reg))
    End Function

    <Fact>
    Public Sub RejectedArgumentsReturn256AndWriteNothing()
        ' count starts at 5 so the asserts can show that a rejected call leaves its output
        ' untouched.
        Dim count As Integer = 5
        Assert.Equal(256, hcp52c_WritPos(h, 12, 100))
        Assert.Equal(256, hcp52c_WritPos(h, 0, 134217728))
        ' Code 192 on axis 0 still reading 0 after the two rejected WritPos calls is how this test
        ' shows that nothing was written.
        Assert.Equal(0, Reg(0, 192))
        Assert.Equal(256, hcp52c_SetOrgMode(h, 0, 13))
        Assert.Equal(256, hcp52c_WritFHSpd(h, 0, 0))
        ' Code 194 keeping 2000 after the zero-speed call shows that a speed of 0 is refused, not
        ' written.
        Assert.Equal(2000, Reg(0, 194))
        Assert.Equal(256, hcp52c_SetEventMask(h, 0, &H40000))
        Assert.Equal(256, hcp52c_DecStop(h, &H1000))
        Assert.Equal(256, hcp52c_PMOn(h, &HF0))
        Assert.Equal(256, hcp52c_ReadCtr(h, 0, 5, count))
        Assert.Equal(5, count)

        Boards("")
        Assert.Equal(256, hcp52c_GetDevInfo(count, gHpcDevInfo(0)))
        Assert.Equal(5, count)
    End Sub

    <Fact>
    Public Sub SetElsChangesOnlyItsAxisBits()
        Dim port As Short

        ' The third argument drives the axis's bit in the port, giving &H24 for axes 2 and 5, and
        ' the fourth adds &H8 to that axis's code-220 value, so only axis 2 gains it.
        Assert.Equal(0, hcp52c_SetEls(h, 2, 1, 1))
        Assert.Equal(0, hcp52c_SetEls(h, 5, 1, 0))
        Assert.Equal(0, cp52c_rPortW(h, CP52C_ELS_PRT, port))
        Assert.Equal(&H24S, port)
        Assert.Equal(&H20434004 Or &H8, Reg(2, 220))
        Assert.Equal(&H20434004, Reg(5, 220))

        ' Clearing axis 2 drops bit 2 only, leaving axis 5's &H20 in the port.
        Assert.Equal(0, hcp52c_SetEls(h, 2, 0, 0))
        Assert.Equal(0, cp52c_rPortW(h, CP52C_ELS_PRT, port))
        Assert.Equal(&H20S, port)
        Assert.Equal(&H20434004, Reg(2, 220))
    End Sub

    <Fact>
    Public Sub WritOpeModeFollowsTheTableAndWritesMode66As4041()
        ' Mode 65 (&H41) lands in the low bits beside &H8008000, which stays fixed, and modes 3
        ' and 128 are rejected without changing the value.
        Assert.Equal(0, hcp52c_WritOpeMode(h, 1, 65))
        Assert.Equal(&H8008041, Reg(1, 215))
        Assert.Equal(256, hcp52c_WritOpeMode(h, 1, 3))
        Assert.Equal(256, hcp52c_WritOpeMode(h, 1, 128))
        Assert.Equal(&H8008041, Reg(1, 215))

        ' Mode 66 is stored as &H4041 rather than &H42: &H8008000 plus &H4041 is &H800C041.
        Assert.Equal(0, hcp52c_WritOpeMode(h, 1, 66))
        Assert.Equal(&H800C041, Reg(1, 215))
        Assert.Equal(0, hcp52c_WritOpeMode(h, 1, 0))
        Assert.Equal(&H8008000, Reg(1, 215))
    End Sub

    <Fact>
    Public Sub CalAccRateGivesTheWorkedExamples()
        Dim rate As Integer
        ' A nonzero fifth argument halves 272 to 136 and the sixth lowers it to 245; making 2000
        ' equal to the 200 after it, or raising 100 to 100000, returns 256.
        Assert.Equal(0, hcp52c_CalAccRate(rate, 100, 2000, 200, 0, 0))
        Assert.Equal(272, rate)
        Assert.Equal(0, hcp52c_CalAccRate(rate, 100, 2000, 200, 0, 100))
        Assert.Equal(245, rate)
        Assert.Equal(0, hcp52c_CalAccRate(rate, 100, 2000, 200, 1, 0))
        Assert.Equal(136, rate)
        Assert.Equal(256, hcp52c_CalAccRate(rate, 100, 200, 200, 0, 0))
        Assert.Equal(256, hcp52c_CalAccRate(rate, 100000, 2000, 200, 0, 0))
    End Sub

    <Fact>
    Public Sub StartAndStopMaskSpansTwoGroups()
        Dim sts As Short
        ' &H11 has bits 0 and 4, so axes 0 and 4 report status bit 0 set, while axis 1 between
        ' them does not.
        Assert.Equal(0, hcp52c_AccStart(h, &H11))
        For Each ax As Short In {0, 1, 4}
            Assert.Equal(0, hcp52c_ReadMainSts(h, ax, sts))
            Assert.Equal(If(ax = 1, 0, 1), sts And 1)
        Next

        Assert.Equal(0, hcp52c_DecStop(h, &H11))
        Assert.Equal(0, hcp52c_ReadMainSts(h, 0, sts))
        Assert.Equal(0, sts)
        Assert.Equal(0, hcp52c_ReadMainSts(h, 4, sts))
        Assert.Equal(0, sts)
    End Sub

    <Fact>
    Public Sub WritCtrPresetsTheCounterThatReadCtrReads()
        Dim count As Integer
        ' Counter 2 of axis 3 reads back -12345 while counter 1 of the same axis stays 0.
        Assert.Equal(0, hcp52c_WritCtr(h, 3, -12345, 2))
        Assert.Equal(0, hcp52c_ReadCtr(h, 3, 2, count))
        Assert.Equal(-12345, count)
        Assert.Equal(0, hcp52c_ReadCtr(h, 3, 1, count))
        Assert.Equal(0, count)
    End Sub

End Class
