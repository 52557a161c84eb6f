''' <summary>
''' Wraps the cp52c_ driver calls (register reads and writes, port writes and command words) into
''' checked functions that open a motion controller, configure each of its twelve axes, read status
''' and counters, load speeds and positions, and start or stop groups of axes. Most functions first
''' range-check their arguments and return 256 on a bad value; many setters then read one register,
''' change a few bits and write the result to a different register number, returning 0 or the
''' driver's own error code. hcp52c_DevOpen yields the device ID that the other calls take, and it
''' loads the defaults that the setters later adjust. The one piece of shared state is g_elspol, an
''' ELS polarity word per device slot, which hcp52c_DevOpen resets and hcp52c_SetEls edits.
''' Multi-axis functions take a 12-bit mask and split it into three four-axis groups addressed
''' through X1_AX, X2_AX and X3_AX.
''' </summary>
Module cp52cl1a

    '*==========================================================================
    '*
    '*	File name	: cp52cl1a.vb
    '*	VB setting file for HiCP52C.dll, VB.net version
    '*
    '*==========================================================================
    '*	Date  : 2005/10/18
    '*	Ver   : 1.0
    '===========================================================================

    ' Control port address definitions
    Public Const CP52C_ELS_PRT As Short = &H0
    ''' <summary>
    ''' These are offsets of the control ports written with cp52c_wPortW. hcp52c_DevOpen writes zero
    ''' to all seven, and hcp52c_SetEls rewrites the ELS port with one polarity bit per axis.
    ''' </summary>
    Public Const CP52C_CP4_PRT As Short = &H2
    Public Const CP52C_CP5_PRT As Short = &H4
    Public Const CP52C_X1C_PRT As Short = &H6 ' IP20A and IP40A
    Public Const CP52C_X2C_PRT As Short = &H8 ' IP20A and IP40A
    Public Const CP52C_INT_PRT As Short = &HC
    Public Const CP52C_FIL_PRT As Short = &H12


    ' Axis definitions
    Public Const X1_AX As Short = 0
    ''' <summary>
    ''' Axis numbers 0 to 11 index per-axis registers directly. In the mask arguments of the stop
    ''' and start functions, axis n is bit n, so X1 is &amp;H1 and U3 is &amp;H800.
    ''' </summary>
    Public Const Y1_AX As Short = 1
    Public Const Z1_AX As Short = 2
    Public Const U1_AX As Short = 3
    ''' <summary>
    ''' The axes fall into three groups of four, starting at X1_AX, X2_AX and X3_AX. Group-wide
    ''' command words go to the first axis of a group, with that group's four axis bits placed in
    ''' bits 8 to 11.
    ''' </summary>
    Public Const X2_AX As Short = 4
    Public Const Y2_AX As Short = 5
    Public Const Z2_AX As Short = 6
    Public Const U2_AX As Short = 7
    Public Const X3_AX As Short = 8
    Public Const Y3_AX As Short = 9
    Public Const Z3_AX As Short = 10
    Public Const U3_AX As Short = 11

    ' Table of valid operating modes (1 = valid)
    Public Const MOD_TBL As String = "11100000100000001010010010100100101010001010100000000000000000000110111100000010010011100000000011111100000000000000000000000000"

    ' The array variables g_elspol[] memorize the ELS polarity

    Public g_elspol(16) As Short
    '*
    '*  Exported Functions (VB.net)
    '*
    '*  hcp52c_GetDevInfo()	Obtains device information
    '*  hcp52c_DevOpen()		Opens the device
    '*  hcp52c_DevClose()		Closes the device.
    '*  hcp52c_SetOrgMode()	Set sensor input for return-to-origin
    '*  hcp52c_SetEls()		Set ELS logic
    '*  hcp52c_SetOls()		Set OLS logic
    '*	hcp52c_SetSvAlm()		Set SVA logic and stop mode
    '*  hcp52c_SetInpos()      Set INPOS logic and enable
    '*  hcp52c_SetEz()			Set EZ logic and count
    '*  hcp52c_SetSvCtrCl()	Set what body-error counters count
    '*  hcp52c_SetCmdPulse()	Set command pulse type
    '*  hcp52c_SetAccProfile()	Enable or disable the accel./decel. profile func.
    '*	hcp52c_SetAutoDec()    Enable or disable auto-deceleration
    '*  hcp52c_ReadMainSts()	Read main status
    '*	hcp52c_ReadErrorSts()
    '*	hcp52c_ReadEventSts()
    '*	hcp52c_ReadSubSts()
    '*	hcp52c_ReadExSts()
    '*	hcp52c_ReadSpd()
    '*	hcp52c_ReadCtr()
    '*  hcp52c_SetEventMask()	Set the interrupt event mask
    '*  hcp52c_SetFLSpd()		Set initial (bottom) speed
    '*  hcp52c_SetAuxSpd()		Set auxiliary speed
    '*  hcp52c_SetAccRate()	Set acceleration rate
    '*	hcp52c_SetDecRate()
    '*  hcp52c_SetMult()       Set the decimal multiple of speed
    '*  hcp52c_SetDecPoint()	Set the decimal point of speed
    '*  hcp52c_WritOpeMode()	Set operating mode
    '*	hcp52c_WritFHSpd()
    '*	hcp52c_WritPos()
    '*	hcp52c_WritLine() (hcp52c_WritPos())
    '*	hcp52c_WritCircl()
    '*	hcp52c_WritCtr()
    '*	hcp52c_DecStop()
    '*	hcp52c_QuickStop()
    '*	hcp52c_EmgStop()
    '*	hcp52c_SyDecStop()
    '*	hcp52c_SyQuickStop()
    '*	hcp52c_AccStart()
    '*	hcp52c_CnstStartFH()
    '*	hcp52c_CnstStartFL()
    '*	hcp52c_CnstStartByDec()
    '*	hcp52c_SvOn()          Set servo on
    '*	hcp52c_SvOff()         Set servo off
    '*	hcp52c_SvResetOn()     Set servo reset on 
    '*	hcp52c_SvResetOff()    Set servo reset off
    '*  hcp52c_PMOn()
    '*  hcp52c_PMOff()
    '*  hcp52c_CalAccRate()
    '*

    '**************************************************************************
    '*
    '* Obtains device information
    '*

    Function hcp52c_GetDevInfo(ByRef pDeviceCount As Int32, _
        ByRef pDeviceInfo As hicpd52c.HCP52CINFO) As Int32

        Dim iErr As Int32
        Dim devcount As Int32

        ' The device count is read first and then passed on to cp52c_GetDeviceInfo. A non-zero
        ' result from the driver is returned unchanged.
        iErr = cp52c_GetDeviceCount(devcount)
        If iErr Then Return iErr

        ' 256 is this module's parameter error code. A count of zero, or of 16 or more, is refused
        ' before pDeviceCount is written, so the caller's variable keeps its old value.
        If devcount = 0 Or devcount >= 16 Then
            Return 256
        End If

        ' The count is written out before the info call, so the caller sees it even if that call
        ' then fails.
        pDeviceCount = devcount
        ' pDeviceInfo is filled by cp52c_GetDeviceInfo, and any error from it is passed back
        ' unchanged.
        iErr = cp52c_GetDeviceInfo(devcount, pDeviceInfo)
        If iErr Then Return iErr

        Return 0

    End Function

    '**************************************************************************
    '*
    '* Open a device
    '*

    Function hcp52c_DevOpen(ByRef hDeviceID As Int32, ByRef DevInfo As hicpd52c.HCP52CINFO) As Int32

        Dim iErr As Int32
        Dim iDevID As Int32
        Dim iError As Int32

        ' cp52c_OpenDevice supplies the handle. On failure nothing below runs and hDeviceID keeps
        ' its previous value.
        iErr = cp52c_OpenDevice(iDevID, DevInfo)
        If iErr Then Return iErr

        ' The handle is stored before the setup writes run, so the caller holds it even when a
        ' later write fails and the returned code is non-zero.
        hDeviceID = iDevID
        ' The cached ELS word for this slot starts at zero, matching the zero written to the ELS
        ' port below. Slots are chosen by the ID's low four bits, so IDs 1 and 17 would share one
        ' slot.
        g_elspol(iDevID And &HF) = 0
        '
        ' If this code is not appropriate for your application,
        ' you may change it (these codes are for demo and
        ' checking only).
        '
        iErr = 0
        '
        ' Disable ELS, CP4, CP5, X1C, X2C, INT and FIL input
        iError = cp52c_wPortW(iDevID, CP52C_ELS_PRT, 0)
        ' Errors are ORed together instead of returned early, so every port and register write is
        ' still attempted after a failure. The result is the bitwise OR of all codes, so with two
        ' different failures it need not equal either one.
        iErr = iErr Or iError
        iError = cp52c_wPortW(iDevID, CP52C_CP4_PRT, 0)
        iErr = iErr Or iError
        iError = cp52c_wPortW(iDevID, CP52C_CP5_PRT, 0)
        iErr = iErr Or iError
        iError = cp52c_wPortW(iDevID, CP52C_X1C_PRT, 0)
        iErr = iErr Or iError
        iError = cp52c_wPortW(iDevID, CP52C_X2C_PRT, 0)
        iErr = iErr Or iError
        iError = cp52c_wPortW(iDevID, CP52C_INT_PRT, 0)
        iErr = iErr Or iError
        iError = cp52c_wPortW(iDevID, CP52C_FIL_PRT, 0)
        iErr = iErr Or iError
        '
        iError = cp52c_wCmdW(iDevID, X1_AX, 4)
        ' Command 4 is sent once to the first axis of each group (X1, X2, X3), not to all twelve
        ' axes.
        iErr = iErr Or iError
        iError = cp52c_wCmdW(iDevID, X2_AX, 4)
        iErr = iErr Or iError
        iError = cp52c_wCmdW(iDevID, X3_AX, 4)
        iErr = iErr Or iError

        '
        ' Common configuration to X1(ax= 0), Y1(ax= 1), Z1(ax= 2),
        ' U1(ax= 3), X2(ax= 4), Y2(ax= 5), Z2(ax= 6),
        ' U2(ax= 7), X3(ax= 8), Y3(ax= 9), Z3(ax=10) and U3(ax=11) axes
        Dim iAx As Short
        ' All twelve axes get the same defaults in this order. FL is 200 and FH is 2000, both
        ' inside the 1 to 65535 range that hcp52c_SetFLSpd and hcp52c_WritFHSpd enforce.
        For iAx = 0 To 11

            ' set FL speed
            iError = cp52c_wReg(iDevID, iAx, 129, 200)
            iErr = iErr Or iError
            '
            ' set FH speed
            iError = cp52c_wReg(iDevID, iAx, 130, 2000)
            iErr = iErr Or iError
            '
            ' set acceleration rate
            iError = cp52c_wReg(iDevID, iAx, 131, &H554)
            ' &H554 is 1364 decimal, inside the 1 to 65535 range that hcp52c_SetAccRate accepts
            ' for the same register 131.
            iErr = iErr Or iError
            '
            ' set multiplication
            iError = cp52c_wReg(iDevID, iAx, 133, &H12B)
            ' Register 133 is the one hcp52c_SetMult writes. &H12B is 299, above the minimum of 2
            ' that function requires.
            iErr = iErr Or iError
            '
            ' set operating mode
            iError = cp52c_wReg(iDevID, iAx, 135, &H8008000)
            ' The low byte of this value is 0, and that byte is where hcp52c_WritOpeMode places
            ' the mode. Mode 0 is marked valid by the first character of MOD_TBL.
            iErr = iErr Or iError
            '
            ' set AUX speed
            iError = cp52c_wReg(iDevID, iAx, 155, 200)
            ' Register 155 is the one hcp52c_SetAuxSpd writes, so AUX speed starts at 200.
            ' Registers 156 to 158, written next, are the ones the logic setters below later
            ' rewrite with read-modify-write.
            iErr = iErr Or iError
            iError = cp52c_wReg(iDevID, iAx, 156, &H20434004)
            iErr = iErr Or iError
            iError = cp52c_wReg(iDevID, iAx, 157, &H20FD55)
            iErr = iErr Or iError
            iError = cp52c_wReg(iDevID, iAx, 158, &HF00002)
            iErr = iErr Or iError
            '
            ' set event mask
            iError = cp52c_wReg(iDevID, iAx, 172, &H1)
            ' The event mask &H1 sets only bit 0, well inside the 18 bits that hcp52c_SetEventMask
            ' allows.
            iErr = iErr Or iError
            '
            ' Servo off and servo reset off
            iError = cp52c_wCmdW(iDevID, iAx, 16)
            ' Codes 16 and 17 are written to each axis directly. hcp52c_SvOff and
            ' hcp52c_SvResetOff send the same low-byte codes, but through X1_AX with an axis
            ' nibble.
            iErr = iErr Or iError
            iError = cp52c_wCmdW(iDevID, iAx, 17)
            iErr = iErr Or iError

            '
            ' Users may change to meet its machine specifications
            '

        Next iAx


        ' This is 0 only when every call above returned 0.
        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Close a device
    '*

    Function hcp52c_DevClose(ByVal hDevID As Int32) As Int32

        Dim iErr As Int32
        ' The handle is passed straight through. g_elspol for this slot is not cleared here; it is
        ' reset on the next hcp52c_DevOpen.
        iErr = cp52c_CloseDevice(hDevID)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set sensor input for return-to-origin
    '*

    Function hcp52c_SetOrgMode(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal mode As Int16) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' Modes 0 to 12 are accepted, and all of them fit in the low four bits replaced below.
        If mode < 0 Or mode > 12 Then
            Return 256
        End If


        ' This is a read-modify-write: the current value comes from register 222 and the edited
        ' value goes to register 158. Bits not changed here keep the value that was read.
        iErr = cp52c_rReg(hDevID, axis, 222, iRegVal)
        If iErr Then Return iErr

        ' Mode 9 also forces the two-bit field at bits 8 and 9 to 01. For example, a read value of
        ' &H3A5 becomes &H1A5 here and &H1A9 after the nibble step.
        If (mode = 9) Then
            iRegVal = iRegVal And Not &H300
            iRegVal = iRegVal Or &H100
        End If

        ' The low nibble is replaced by mode. For example, &H1A5 with mode 3 gives &H1A3.
        iRegVal = iRegVal And Not &HF
        iRegVal = iRegVal Or mode

        ' A failed write is returned as is, and a successful one returns 0.
        iErr = cp52c_wReg(hDevID, axis, 158, iRegVal)

        Return iErr


    End Function
    '**************************************************************************
    '*
    '* Set pulse counter slow-down
    Function hcp52c_SetSls(ByVal hDevID As Int32, ByVal axis As Int16, ByVal psls As Int32, ByVal msls As Int32, ByVal selctr As Short, ByVal st As Short) As Int32
        Dim iErr As Int32
        Dim regval As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' selctr 0 turns the function off. Values 1 to 4 pick one of the four encodings written
        ' below.
        If selctr < 0 Or selctr > 4 Then
            Return 256
        End If
        '
        If selctr <> 0 Then
            ' When enabled, psls must be strictly greater than msls. For example, psls 1000 with
            ' msls 1000 is refused with 256.
            If psls <= msls Then
                Return 256
            End If
        End If

        ' The current value is read from register 223, and the result is written to register 159.
        iErr = cp52c_rReg(hDevID, axis, 223, regval)

        If iErr Then Return iErr

        ' Disabling clears the bits in &H1C1C (bits 2 to 4 and 10 to 12) and leaves registers 167
        ' and 168 untouched.
        If selctr = 0 Then ' Slow-down function is disable
            regval = regval And Not &H1C1C
            iErr = cp52c_wReg(hDevID, axis, 159, regval)
            Return iErr
        End If
        ' The low 16 bits are rebuilt from scratch. The same selector byte, &H18 plus selctr minus
        ' 1, goes into both byte lanes, so selctr 3 gives &H1A1A.
        regval = regval And &HFFFF0000
        Select Case selctr
            Case 1
                regval = regval Or &H1818
            Case 2
                regval = regval Or &H1919
            Case 3
                regval = regval Or &H1A1A
            Case 4
                regval = regval Or &H1B1B
        End Select

        'If st:=0 (1) Positive (negative)- edge triggerred
        If st <> 0 Then
            ' Any non-zero st adds &H4040, and zero adds &H2020. With selctr 2 and st 1, the low
            ' half becomes &H1919 Or &H4040 = &H5959.
            regval = regval Or &H4040
        Else
            regval = regval Or &H2020
        End If

        ' The mode word is written before the two limits. If a later write fails, the earlier ones
        ' stay in effect and are not undone.
        iErr = cp52c_wReg(hDevID, axis, 159, regval)

        If iErr Then Return iErr

        ' psls goes to register 167 and msls to register 168. Neither is range-checked beyond the
        ' ordering rule above.
        iErr = cp52c_wReg(hDevID, axis, 167, psls)

        If iErr Then Return iErr

        iErr = cp52c_wReg(hDevID, axis, 168, msls)

        If iErr Then Return iErr

        Return 0


    End Function


    '**************************************************************************
    '*
    '* Set ELS logic
    '*

    Function hcp52c_SetEls(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal pol As Int16, ByVal st As Int16) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32
        Dim elspol As Short

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' The polarity bits of all axes share one ELS port word. That word is edited from the
        ' per-slot cache, not read back from the port.
        elspol = g_elspol(hDevID And &HF)
        ' This sets or clears bit number axis. Math.Pow returns a Double, which the Or and And
        ' convert. For example, axis 3 gives 8, so a cached &H1 becomes &H9.
        If pol Then
            elspol = CShort(elspol Or Math.Pow(2, axis))
        Else
            elspol = CShort(elspol And Not Math.Pow(2, axis))
        End If

        ' The port is written before the cache is updated, so a failed write leaves g_elspol equal
        ' to the last word written successfully.
        iError = cp52c_wPortW(hDevID, CP52C_ELS_PRT, elspol)
        If iError Then Return iError

        g_elspol(hDevID And &HF) = elspol

        ' Register 220 is read, bit 3 (&H8) is set from st, and the result is written to register
        ' 156. Any non-zero st sets the bit.
        iError = cp52c_rReg(hDevID, axis, 220, iRegVal)
        If iError Then Return iError

        If st Then
            iRegVal = iRegVal Or &H8
        Else
            iRegVal = iRegVal And Not &H8
        End If

        iError = cp52c_wReg(hDevID, axis, 156, iRegVal)

        Return iError

    End Function

    '**************************************************************************
    '*
    '* Set OLS logic
    '*

    Function hcp52c_SetOls(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal pol As Int16) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' Only bit 7 (&H80) changes. The other bits read from register 220 are written back to
        ' register 156 as they were read.
        iErr = cp52c_rReg(hDevID, axis, 220, iRegVal)
        If iErr Then Return iErr

        If pol Then
            iRegVal = iRegVal Or &H80
        Else
            iRegVal = iRegVal And Not &H80
        End If

        iErr = cp52c_wReg(hDevID, axis, 156, iRegVal)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set SVA logic and stop mode
    '*

    Function hcp52c_SetSvAlm(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal pol As Int16, ByVal st As Int16) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' pol drives bit 9 (&H200) and st drives bit 8 (&H100). Both come from one read of
        ' register 220 and go out in one write to register 156. For example, pol 1 and st 0 on a
        ' read value of &H100 give &H200.
        iErr = cp52c_rReg(hDevID, axis, 220, iRegVal)
        If iErr Then Return iErr

        If pol Then
            iRegVal = iRegVal Or &H200
        Else
            iRegVal = iRegVal And Not &H200
        End If

        If st Then
            iRegVal = iRegVal Or &H100
        Else
            iRegVal = iRegVal And Not &H100
        End If

        iErr = cp52c_wReg(hDevID, axis, 156, iRegVal)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set INPOS logic and enable
    '*

    Function hcp52c_SetInpos(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal enable As Int16, ByVal pol As Int16) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' Enable/Disable INPOS
        iError = cp52c_rReg(hDevID, axis, 215, iRegVal)
        If iError Then Return iError

        ' The enable flag is bit 9 (&H200) of the value read from register 215 and written to
        ' register 135.
        If Not (enable = 0) Then
            iRegVal = iRegVal Or &H200
        Else
            iRegVal = iRegVal And Not &H200
        End If

        iError = cp52c_wReg(hDevID, axis, 135, iRegVal)
        If iError Then Return iError

        ' Polarity is applied only when enabling. With enable 0, the function returns after the
        ' first write and pol is ignored.
        If Not (enable = 0) Then
            ' Now set INPOS logic

            iError = cp52c_rReg(hDevID, axis, 220, iRegVal)
            If iError Then Return iError

            If Not (pol = 0) Then
                ' pol drives bit 22 (&H400000) in the 220/156 register pair.
                iRegVal = iRegVal Or &H400000
            Else
                iRegVal = iRegVal And Not &H400000
            End If

            iError = cp52c_wReg(hDevID, axis, 156, iRegVal)
            If iError Then Return iError
        Else
            ' iError is 0 here, because the write above succeeded.
            Return iError
        End If

        Return 0

    End Function

    '**************************************************************************
    '*
    '* Set EZ logic and count
    '*

    Function hcp52c_SetEz(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal count As Int16, ByVal pol As Int16) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' If count>15 count=15
        count = count And &HF

        ' The mask above keeps only the low four bits, so 18 becomes 2 and -1 becomes 15. That
        ' nibble then fills bits 4 to 7 of the 222/158 pair.
        iErr = cp52c_rReg(hDevID, axis, 222, iRegVal)
        If iErr Then Return iErr

        iRegVal = iRegVal And Not &HF0
        ' Multiplying by &H10 shifts the nibble up four bits, so a count of 5 gives &H50.
        iRegVal = iRegVal Or (count * &H10)

        iErr = cp52c_wReg(hDevID, axis, 158, iRegVal)
        If iErr Then Return iErr

        ' Polarity uses a second register pair: register 221 is read and register 157 is written,
        ' at bit 23 (&H800000). The count written above stays in place if this part fails.
        iErr = cp52c_rReg(hDevID, axis, 221, iRegVal)
        If iErr Then Return iErr

        If pol Then
            iRegVal = iRegVal Or &H800000
        Else
            iRegVal = iRegVal And Not &H800000
        End If

        iErr = cp52c_wReg(hDevID, axis, 157, iRegVal)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set what body-error counters count
    '*

    Function hcp52c_SetSvCtrCl(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal enable As Int16) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        If enable < 0 Or enable > 3 Then
            Return 256
        End If

        ' Bits 10 and 11 (&HC00) are cleared first and then set from enable: 1 gives &H800, 2
        ' gives &H400 and 3 gives both.
        iErr = cp52c_rReg(hDevID, axis, 220, iRegVal)
        If iErr Then Return iErr

        iRegVal = iRegVal And Not &HC00
        Select Case enable
            Case 0
                ' disable the
                '	both counter
                Exit Select
            Case 1
                ' error-counter
                iRegVal = iRegVal Or &H800
            Case 2
                ' real-time and
                ' command-counter
                iRegVal = iRegVal Or &H400
            Case 3
                ' enable both
                ' counters
                iRegVal = iRegVal Or &HC00
            Case Else
                ' Parameters error
                Return 256
        End Select

        iErr = cp52c_wReg(hDevID, axis, 156, iRegVal)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set command pulse type
    '*

    Function hcp52c_SetCmdPulse(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal cmdpls As Int32) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        If cmdpls < 0 Or cmdpls > 3 Then
            Return 256
        End If

        iErr = cp52c_rReg(hDevID, axis, 220, iRegVal)
        If iErr Then Return iErr

        ' Bits 0 to 2 are cleared and refilled: type 0 gives 4, type 1 gives 2, type 2 gives 7,
        ' and type 3 leaves 0.
        iRegVal = iRegVal And Not &H7

        Select Case cmdpls
            Case 0
                ' PC is connected to
                '	single-pulse and direction
                iRegVal = iRegVal Or &H4
            Case 1
                ' PC is connected to
                '	CW/CCW pulse
                iRegVal = iRegVal Or &H2
            Case 2
                ' PC is connected to
                '	2-times phase-difference pulse
                iRegVal = iRegVal Or &H7
            Case 3
                ' PC is continuously
                '	opearted without reversing
                iRegVal = iRegVal Or &H0
            Case Else
                Return 256
        End Select

        iErr = cp52c_wReg(hDevID, axis, 156, iRegVal)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Enable or disable the accel./decel. profile function.
    '*

    Function hcp52c_SetAccProfile(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal accpro As Object) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        iErr = cp52c_rReg(hDevID, axis, 215, iRegVal)
        If iErr Then Return iErr

        ' accpro is an Object converted with CBool. Nothing and numeric zero give False and any
        ' other number gives True; a string must parse as a Boolean or a number, or the conversion
        ' throws InvalidCastException. The flag is bit 10 (&H400) of the 215/135 pair.
        If (CBool(accpro)) Then
            iRegVal = iRegVal Or &H400
        Else
            iRegVal = iRegVal And Not &H400
        End If

        iErr = cp52c_wReg(hDevID, axis, 135, iRegVal)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Enable or disable auto-deceleration
    '*

    Function hcp52c_SetAutoDec(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal para As Int16) As Int32

        Dim iRegVal As Int32
        Dim iErr As Int32

        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        iErr = cp52c_rReg(hDevID, axis, 215, iRegVal)
        If iErr Then Return iErr

        ' Any non-zero para sets bit 13 (&H2000) in the 215/135 pair, and zero clears it.
        If Not (para = 0) Then
            iRegVal = iRegVal Or &H2000
        Else
            iRegVal = iRegVal And Not &H2000
        End If

        iErr = cp52c_wReg(hDevID, axis, 135, iRegVal)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Read main status
    '*

    Function hcp52c_ReadMainSts(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByRef msts As Int16) As Int32

        Dim iErr As Int32
        Dim msts_v As Int16

        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' The status goes into a local first and is copied out only on success, so msts keeps the
        ' caller's value when the read fails.
        iErr = cp52c_rMstsW(hDevID, axis, msts_v)

        If iErr Then Return iErr
        msts = msts_v
        Return 0

    End Function

    ''' <summary>
    ''' Returns register 242 through ests. ests is written only when the read succeeds.
    ''' </summary>
    Function hcp52c_ReadErrorSts(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByRef ests As Int32) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        iError = cp52c_rReg(hDevID, axis, 242, iRegVal)
        If iError Then Return iError

        ests = iRegVal

        Return 0

    End Function

    ''' <summary>
    ''' Returns register 243 through ists. ists is written only when the read succeeds.
    ''' </summary>
    Function hcp52c_ReadEventSts(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByRef ists As Int32) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        iError = cp52c_rReg(hDevID, axis, 243, iRegVal)
        If iError Then Return iError

        ists = iRegVal

        Return 0

    End Function

    ''' <summary>
    ''' Reads the sub status through cp52c_rSstsW instead of a register number. ssts is copied out
    ''' only on success.
    ''' </summary>
    Function hcp52c_ReadSubSts(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByRef ssts As Int16) As Int32

        Dim iErr As Int32
        Dim ssts_v As Int16

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        iErr = cp52c_rSstsW(hDevID, axis, ssts_v)
        If iErr Then Return iErr

        ssts = ssts_v

        Return 0

    End Function

    ''' <summary>
    ''' Returns register 241 through exsts. exsts is written only when the read succeeds.
    ''' </summary>
    Function hcp52c_ReadExSts(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByRef exsts As Int32) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        iError = cp52c_rReg(hDevID, axis, 241, iRegVal)
        If iError Then Return iError

        exsts = iRegVal

        Return 0

    End Function

    ''' <summary>
    ''' Returns register 245 through spd. spd is written only when the read succeeds.
    ''' </summary>
    Function hcp52c_ReadSpd(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByRef spd As Int32) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        iError = cp52c_rReg(hDevID, axis, 245, iRegVal)
        If iError Then Return iError

        spd = iRegVal

        Return 0

    End Function

    Function hcp52c_ReadCtr(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal selctr As Int16, ByRef count As Int32) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        If selctr < 1 Or selctr > 4 Then
            Return 256
        End If

        ' selctr 1 to 4 maps to registers 227 to 230, so selctr 2 reads register 228.
        ' hcp52c_WritCtr uses the same selector with registers 163 to 166.
        iError = cp52c_rReg(hDevID, axis, 226 + selctr, iRegVal)
        If iError Then Return iError

        count = iRegVal

        Return 0

    End Function


    '**************************************************************************
    '*
    '* Set the interrupt event mask
    '*

    Function hcp52c_SetEventMask(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal mask As Int32) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' Only bits 0 to 17 may be set, because &HFFFC0000 covers bits 18 to 31. So &H3FFFF is
        ' accepted, &H40000 is refused, and any negative mask is refused because its sign bit is
        ' set. The whole mask replaces the previous one.
        If (mask And &HFFFC0000) Then
            Return 256
        End If

        iErr = cp52c_wReg(hDevID, axis, 172, mask)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set initial (bottom) speed
    '*

    Function hcp52c_SetFLSpd(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal spd As Int32) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' Speeds must lie in 1 to 65535, the same bounds that hcp52c_SetAuxSpd and
        ' hcp52c_WritFHSpd apply.
        If spd <= 0 Or spd > 65535 Then
            Return 256
        End If

        ' Register 129 is the one hcp52c_DevOpen sets to 200.
        iErr = cp52c_wReg(hDevID, axis, 129, spd)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set auxiliary speed
    '*

    Function hcp52c_SetAuxSpd(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal spd As Int32) As Int32

        Dim iErr As Int32

        '
        ' Verify the input parameters
        '
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        If spd <= 0 Or spd > 65535 Then
            Return 256
        End If

        ' Register 155 is set to 200 by hcp52c_DevOpen.
        iErr = cp52c_wReg(hDevID, axis, 155, spd)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set acceleration rate
    '*

    Function hcp52c_SetAccRate(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal accrate As Int32) As Int32

        Dim iErr As Int32

        '
        ' Verify the input parameters
        '
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' Zero and values above 65535 are refused. A rate that hcp52c_CalAccRate returns with code
        ' 0 always lies in 1 to 65535.
        If accrate = 0 Or accrate > 65535 Then
            Return 256
        End If

        iErr = cp52c_wReg(hDevID, axis, 131, accrate)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set deceleration rate
    '*

    Function hcp52c_SetDecRate(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal decrate As Int32) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' Only the upper bound is checked here, so zero is written unchanged. The value goes to
        ' register 132, next to the acceleration register 131.
        If decrate > 65535 Then
            Return 256
        End If

        iErr = cp52c_wReg(hDevID, axis, 132, decrate)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set the decimal multiple of speed
    '*

    Function hcp52c_SetMult(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal rmg As Int32) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        '
        ' You can not specify 1
        '
        If rmg < 2 Then
            Return 256
        End If

        ' No upper bound is applied here, only the minimum of 2 checked above.
        iErr = cp52c_wReg(hDevID, axis, 133, rmg)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set the decimal point of speed
    '*


    Function hcp52c_SetDecPoint(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal dstnc As Int32) As Int32

        Dim iErr As Int32

        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' dstnc is written to register 134 without any range check.
        iErr = cp52c_wReg(hDevID, axis, 134, dstnc)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set operating mode
    '*

    Function hcp52c_WritOpeMode(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal mode As Int16) As Int32

        Dim iRegVal As Int32
        Dim iError As Int32

        '
        ' Verify the input parameters
        '
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' The mask &HFFFFFF80 refuses any bit above bit 6 and any negative value. That leaves
        ' modes 0 to 127, one per MOD_TBL character.
        If (mode And &HFFFFFF80) Then
            Return 256
        End If

        ' Mid is 1-based, so mode m reads character m+1. Mode 0 reads the first character, 1
        ' (valid), and mode 3 reads the fourth, 0 (refused).
        iRegVal = CInt(Val(Mid(MOD_TBL, mode + 1, 1)))

        If iRegVal = 0 Then
            Return 256
        End If

        ' iRegVal is reused: after the table check it is overwritten with the value read from
        ' register 199, whose edited form goes to register 135.
        iError = cp52c_rReg(hDevID, axis, 199, iRegVal)
        If iError Then Return iError

        ' &HFFFFBF00 clears the low byte and bit 14, the two fields set below.
        iRegVal = iRegVal And &HFFFFBF00

        ' Mode 66 is written as &H41 in the low byte plus bit 14 (&H4000), giving &H4041. Every
        ' other mode goes into the low byte unchanged, so mode 8 gives &H08.
        If mode = 66 Then
            iRegVal = iRegVal Or &H4041
        Else
            iRegVal = iRegVal Or mode
        End If

        iError = cp52c_wReg(hDevID, axis, 135, iRegVal)

        Return iError

    End Function

    '**************************************************************************
    '*
    '* Work functions
    '*
    '* Set the definite operating speed
    '*

    Function hcp52c_WritFHSpd(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal spd As Int32) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        If spd <= 0 Or spd > 65535 Then
            Return 256
        End If

        ' Register 130 is the one hcp52c_DevOpen sets to 2000.
        iErr = cp52c_wReg(hDevID, axis, 130, spd)

        Return iErr

    End Function

    Function hcp52c_WritPos(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal dstnc As Int32) As Int32

        Dim iErr As Int32

        '
        ' Verify the input parameters
        '
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        ' The range -134217728 to 134217727 is -2^27 to 2^27-1, a signed 28-bit value. The same
        ' bounds guard hcp52c_WritLine, hcp52c_WritCircl and hcp52c_WritCtr.
        If dstnc < -134217728 Or dstnc > 134217727 Then
            Return 256
        End If

        iErr = cp52c_wReg(hDevID, axis, 128, dstnc)

        Return iErr

    End Function

    ''' <summary>
    ''' Does the same as hcp52c_WritPos: the same range check and the same register 128 on the one
    ''' axis.
    ''' </summary>
    Function hcp52c_WritLine(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal dstnc As Int32) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        If dstnc < -134217728 Or dstnc > 134217727 Then
            Return 256
        End If

        iErr = cp52c_wReg(hDevID, axis, 128, dstnc)

        Return iErr

    End Function


    '**************************************************************************
    '*
    '* Set circle's center
    '*

    Function hcp52c_WritCircl(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal dstnc1 As Int32, ByVal dstnc2 As Int32, ByVal center1 As Int32, ByVal center2 As Int32) As Int32

        Dim iErr As Int32
        Dim ax1 As Short
        Dim ax2 As Short

        ' Verify the input parameters
        If axis < 0 Or axis > 17 Then
            Return 256
        End If

        If dstnc1 < -134217728 Or dstnc1 > 134217727 Then
            Return 256
        End If

        If dstnc2 < -134217728 Or dstnc2 > 134217727 Then
            Return 256
        End If

        If center1 < -134217728 Or center1 > 134217727 Then
            Return 256
        End If

        If center2 < -134217728 Or center2 > 134217727 Then
            Return 256
        End If

        ' Here axis is a pair code from 0 to 17, not an axis number. Each group of four axes
        ' yields six pairs in the order (0,1), (0,2), (0,3), (1,2), (1,3), (2,3); codes 6 to 11
        ' and 12 to 17 repeat this for the second and third groups. For example, code 7 selects
        ' axes 4 and 6.
        Select Case axis
            Case 0
                ax1 = 0
                ax2 = 1
            Case 1
                ax1 = 0
                ax2 = 2
            Case 2
                ax1 = 0
                ax2 = 3
            Case 3
                ax1 = 1
                ax2 = 2
            Case 4
                ax1 = 1
                ax2 = 3
            Case 5
                ax1 = 2
                ax2 = 3
            Case 6
                ax1 = 4
                ax2 = 5
            Case 7
                ax1 = 4
                ax2 = 6
            Case 8
                ax1 = 4
                ax2 = 7
            Case 9
                ax1 = 5
                ax2 = 6
            Case 10
                ax1 = 5
                ax2 = 7
            Case 11
                ax1 = 6
                ax2 = 7
            Case 12
                ax1 = 8
                ax2 = 9
            Case 13
                ax1 = 8
                ax2 = 10
            Case 14
                ax1 = 8
                ax2 = 11
            Case 15
                ax1 = 9
                ax2 = 10
            Case 16
                ax1 = 9
                ax2 = 11
            Case 17
                ax1 = 10
                ax2 = 11
        End Select

        ' Both end points are written before both centres: dstnc1 and center1 go to ax1, and
        ' dstnc2 and center2 go to ax2, in registers 128 and 136. The first error stops the
        ' sequence and leaves the registers already written changed.
        iErr = cp52c_wReg(hDevID, ax1, 128, dstnc1)
        If iErr Then Return iErr

        iErr = cp52c_wReg(hDevID, ax2, 128, dstnc2)
        If iErr Then Return iErr

        iErr = cp52c_wReg(hDevID, ax1, 136, center1)
        If iErr Then Return iErr

        iErr = cp52c_wReg(hDevID, ax2, 136, center2)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Set preset value of CTR.
    '*

    Function hcp52c_WritCtr(ByVal hDevID As Int32, ByVal axis As Int16, _
        ByVal preset As Int32, ByVal selctr As Int32) As Int32

        Dim iErr As Int32
        Dim cmd As Byte

        ' Verify the input parameters
        If axis < 0 Or axis > 11 Then
            Return 256
        End If

        If selctr < 1 Or selctr > 4 Then
            Return 256
        End If

        If preset < -134217728 Or preset > 134217727 Then
            Return 256
        End If

        ' Selectors 1 to 4 map to registers 163 to 166. Selector 4 gives 166, which still fits in
        ' the Byte cmd.
        cmd = 162 + selctr
        iErr = cp52c_wReg(hDevID, axis, cmd, preset)

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Decelerate stop
    '*

    Function hcp52c_DecStop(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If


        ' Group 1 bits 0 to 3 are multiplied by &H100 to land in bits 8 to 11. Group 2 bits 4 to 7
        ' need only *&H10, and group 3 bits 8 to 11 are already in place. With axis &H231 the
        ' words are &H014A, &H034A and &H024A, where 74 is &H4A.
        If (axis And &HF) Then
            iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 74))
        End If
        ' Later groups are sent only while iErr is still 0, so the first failure stops the
        ' remaining groups. A group with no bits set is skipped, and iErr keeps its initial 0.
        If (axis And &HF0) <> 0 And iErr = 0 Then
            iErr = cp52c_wCmdW(hDevID, X2_AX, CShort((axis And &HF0) * &H10 Or 74))
        End If
        If (axis And &HF00) <> 0 And iErr = 0 Then
            iErr = cp52c_wCmdW(hDevID, X3_AX, CShort((axis And &HF00) Or 74))
        End If

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Quick stop
    '*

    Function hcp52c_QuickStop(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iErr As Int32

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If

        ' Uses the same group split as hcp52c_DecStop, with low byte 73 (&H49). For example, axis
        ' &H010 sends only &H0149 to X2_AX.
        If (axis And &HF) Then
            iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 73))
        End If
        If (axis And &HF0) <> 0 And iErr = 0 Then
            iErr = cp52c_wCmdW(hDevID, X2_AX, CShort((axis And &HF0) * &H10 Or 73))
        End If
        If (axis And &HF00) <> 0 And iErr = 0 Then
            iErr = cp52c_wCmdW(hDevID, X3_AX, CShort((axis And &HF00) Or 73))
        End If

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Emergency stop
    '*

    ' 11/20
    Function hcp52c_EmgStop(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iErr As Int32
        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If


        ' Uses the same split with low byte 5. Axis &HFFF sends &H0F05 to each of the three group
        ' heads.
        If (axis And &HF) Then
            iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 5))
        End If
        If (axis And &HF0) <> 0 And iErr = 0 Then
            iErr = cp52c_wCmdW(hDevID, X2_AX, CShort((axis And &HF0) * &H10 Or 5))
        End If
        If (axis And &HF00) <> 0 And iErr = 0 Then
            iErr = cp52c_wCmdW(hDevID, X3_AX, CShort((axis And &HF00) Or 5))
        End If

        Return iErr

    End Function

    '**************************************************************************
    '*
    '* Synchronous decelerate stop
    '*

    ' 11/20
    Function hcp52c_SyDecStop(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iError As Int32
        Dim iRegVal As Int32
        Dim ax_code(12) As Int16
        Dim i As Int16

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If

        ''' The following settings must be done during initial setup part ''

        ax_code(0) = &H1
        ' ax_code(i) is the mask bit of axis i, so axis And ax_code(i) tests whether axis i is
        ' selected. ax_code(12) keeps its default of 0 and matches nothing.
        ax_code(1) = &H2
        ax_code(2) = &H4
        ax_code(3) = &H8
        ax_code(4) = &H10
        ax_code(5) = &H20
        ax_code(6) = &H40
        ax_code(7) = &H80
        ax_code(8) = &H100
        ax_code(9) = &H200
        ax_code(10) = &H400
        ax_code(11) = &H800

        ' Disable SYNC output to linear

        For i = 0 To 11

            ' Every axis is visited. A selected axis gets bit 19 (&H80000) set in the 220/156 pair
            ' and bit 24 (&H1000000) set in the 215/151 pair. An unselected axis gets bit 24
            ' cleared, so no axis keeps that bit from an earlier call.
            If (axis And ax_code(i)) Then
                ' Set SYNC polarity to negative logic
                iError = cp52c_rReg(hDevID, i, 220, iRegVal)
                If iError Then Return iError

                iRegVal = iRegVal Or &H80000
                iError = cp52c_wReg(hDevID, i, 156, iRegVal)
                If iError Then Return iError

                ' Set LTC output enable
                iError = cp52c_rReg(hDevID, i, 215, iRegVal)
                If iError Then Return iError

                iRegVal = iRegVal Or &H1000000
                iError = cp52c_wReg(hDevID, i, 151, iRegVal)
                If iError Then Return iError

            Else
                ' Disable LTC output
                iError = cp52c_rReg(hDevID, i, 215, iRegVal)
                If iError Then Return iError
                iRegVal = iRegVal And Not &H1000000
                iError = cp52c_wReg(hDevID, i, 151, iRegVal)
                If iError Then Return iError
            End If
        Next i

        ' Command 7 is issued once through X1_AX, after all twelve axes are prepared and before
        ' bit 24 is cleared again.
        iError = cp52c_wCmdW(hDevID, X1_AX, 7)
        If iError Then Return iError

        For i = 0 To 12

            ' This pass reads register 215 and writes register 135 with bit 24 cleared, for
            ' selected axes only. Its last pass, i = 12, tests the zero ax_code(12) and does
            ' nothing.
            If (axis And ax_code(i)) Then
                iError = cp52c_rReg(hDevID, i, 215, iRegVal)
                If iError Then Return iError
                iRegVal = iRegVal And Not &H1000000
                iError = cp52c_wReg(hDevID, i, 135, iRegVal)
                If iError Then Return iError

            End If

        Next i

        ' iError is 0 here, because every failure has already returned.
        Return iError

    End Function

    '**************************************************************************
    '*
    '* Synchronous quick stop
    '*

    ' 11/20
    Function hcp52c_SyQuickStop(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iError As Int32
        Dim iRegVal As Int32
        Dim ax_code(12) As Int16
        Dim i As Int16

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If

        ''' The following settings must be done during initial setup part ''

        ax_code(0) = &H1
        ax_code(1) = &H2
        ax_code(2) = &H4
        ax_code(3) = &H8
        ax_code(4) = &H10
        ax_code(5) = &H20
        ax_code(6) = &H40
        ax_code(7) = &H80
        ax_code(8) = &H100
        ax_code(9) = &H200
        ax_code(10) = &H400
        ax_code(11) = &H800

        ' Disable SYNC output to linear

        For i = 0 To 11

            ' Follows the same sequence as hcp52c_SyDecStop, except that bit 19 (&H80000) of the
            ' 220/156 pair is cleared instead of set on each selected axis.
            If (axis And ax_code(i)) Then
                ' Set SYNC polarity to positive logic
                iError = cp52c_rReg(hDevID, i, 220, iRegVal)
                If iError Then Return iError

                iRegVal = iRegVal And Not &H80000
                iError = cp52c_wReg(hDevID, i, 156, iRegVal)
                If iError Then Return iError

                ' Set LTC output enable
                iError = cp52c_rReg(hDevID, i, 215, iRegVal)
                If iError Then Return iError

                iRegVal = iRegVal Or &H1000000
                iError = cp52c_wReg(hDevID, i, 151, iRegVal)
                If iError Then Return iError

            Else
                ' Disable LTC output
                iError = cp52c_rReg(hDevID, i, 215, iRegVal)
                If iError Then Return iError
                iRegVal = iRegVal And Not &H1000000
                iError = cp52c_wReg(hDevID, i, 151, iRegVal)
                If iError Then Return iError
            End If
        Next i

        ' As in hcp52c_SyDecStop, command 7 goes once through X1_AX, between preparing the axes
        ' and clearing bit 24 on the selected ones.
        iError = cp52c_wCmdW(hDevID, X1_AX, 7)
        If iError Then Return iError

        For i = 0 To 12

            If (axis And ax_code(i)) Then
                iError = cp52c_rReg(hDevID, i, 215, iRegVal)
                If iError Then Return iError
                iRegVal = iRegVal And Not &H1000000
                iError = cp52c_wReg(hDevID, i, 135, iRegVal)
                If iError Then Return iError
            End If
        Next i
        Return iError

    End Function

    ''' <summary>
    ''' Starts the selected axes with command code 83. axis is the same 12-bit mask as in the stop
    ''' functions, and the path taken depends on whether the mask stays within one group.
    ''' </summary>
    Function hcp52c_AccStart(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iErr As Int32
        Dim iRegVal As Int32
        Dim tmp(12) As Int32
        Dim ax_code(12) As Int16
        Dim cmd As Int16
        Dim i As Int16

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If


        ' ax_code(i) holds the mask bit of axis i, so each loop below tests axis And ax_code(i).
        ax_code(0) = &H1
        ax_code(1) = &H2
        ax_code(2) = &H4
        ax_code(3) = &H8
        ax_code(4) = &H10
        ax_code(5) = &H20
        ax_code(6) = &H40
        ax_code(7) = &H80
        ax_code(8) = &H100
        ax_code(9) = &H200
        ax_code(10) = &H400
        ax_code(11) = &H800

        ' If the axes select the same buffer memory,
        ' the operation is performed at the same time.
        ' Otherwise, they must be performed individually

        If (axis And &HFF0) = 0 Then
            ' Select buf_x, use shift command
            cmd = CShort(axis * &H100 Or 83)
            ' This branch runs only when bits 0 to 3 alone are set. Multiplying by &H100 moves
            ' them to bits 8 to 11, so axis 5 gives &H0553. The next two tests, &HF0F and &HFF,
            ' catch masks confined to group 2 or to group 3.
            iErr = cp52c_wCmdW(hDevID, X1_AX, cmd)
        ElseIf (axis And &HF0F) = 0 Then
            ' Select buf_y, use shift command
            cmd = CShort(axis * &H10 Or 83)
            ' For group 2 alone, *&H10 moves bits 4 to 7 to bits 8 to 11, so axis &H030 gives
            ' &H0353.
            iErr = cp52c_wCmdW(hDevID, X2_AX, cmd)
        ElseIf (axis And &HFF) = 0 Then
            ' Select buf_z, direct command
            cmd = axis Or 83
            ' For group 3 alone, bits 8 to 11 are already in place, so axis &H400 gives &H0453.
            iErr = cp52c_wCmdW(hDevID, X3_AX, cmd)
        Else

            ' Check how many axis is specified
            For i = 0 To 11

                ' Masks that span groups take this path. For example, &H011 (axes 0 and 4) fails
                ' all three tests above. Each selected axis saves its register 215 value in
                ' tmp(i), gets bit 18 (&H40000) set through register 151, and receives code 83 on
                ' its own. Each unselected axis has bits 18 and 19 (&HC0000) cleared through
                ' register 151.
                If (axis And ax_code(i)) Then
                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) Or &H40000

                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr
                    iErr = cp52c_wCmdW(hDevID, i, 83)
                    If iErr Then Return iErr
                Else

                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) And Not &HC0000
                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr

                End If

            Next i

            ' Command 6 goes once through X1_AX, after every axis has been prepared.
            iErr = cp52c_wCmdW(hDevID, X1_AX, 6)
            If iErr Then Return iErr

            ' The values saved in tmp are then written to register 135 for the selected axes, in
            ' axis order. A failure stops the loop and leaves the later axes unwritten.
            For i = 0 To 11
                If axis And ax_code(i) Then
                    iErr = cp52c_wReg(hDevID, i, 135, tmp(i))
                    If iErr Then Return iErr
                End If
            Next i

        End If

        ' In the single-group branches, this is the result of the one command write.
        Return iErr

    End Function

    ''' <summary>
    ''' Has the same structure as hcp52c_AccStart, with code 81 (&amp;H51). For example, axis 3
    ''' alone sends &amp;H0351 to X1_AX.
    ''' </summary>
    Function hcp52c_CnstStartFH(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iErr As Int32
        Dim iRegVal As Int32
        Dim tmp(12) As Int32
        Dim ax_code(12) As Int16
        Dim cmd As Int16
        Dim i As Int16

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If


        ax_code(0) = &H1
        ax_code(1) = &H2
        ax_code(2) = &H4
        ax_code(3) = &H8
        ax_code(4) = &H10
        ax_code(5) = &H20
        ax_code(6) = &H40
        ax_code(7) = &H80
        ax_code(8) = &H100
        ax_code(9) = &H200
        ax_code(10) = &H400
        ax_code(11) = &H800

        ' If the axes select the same buffer memory,
        ' the operation is performed at the same time.
        ' Otherwise, they must be performed individually

        If (axis And &HFF0) = 0 Then
            ' Select buf_x, use shift command
            cmd = CShort(axis * &H100 Or 81)
            iErr = cp52c_wCmdW(hDevID, X1_AX, cmd)
        ElseIf (axis And &HF0F) = 0 Then
            ' Select buf_y, use shift command
            cmd = CShort(axis * &H10 Or 81)
            iErr = cp52c_wCmdW(hDevID, X2_AX, cmd)
        ElseIf (axis And &HFF) = 0 Then
            ' Select buf_z, direct command
            cmd = axis Or 81
            iErr = cp52c_wCmdW(hDevID, X3_AX, cmd)
        Else

            ' Check how many axis is specified
            For i = 0 To 11

                ' The cross-group path matches hcp52c_AccStart, with each selected axis receiving
                ' code 81 individually before command 6.
                If (axis And ax_code(i)) Then
                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) Or &H40000

                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr
                    iErr = cp52c_wCmdW(hDevID, i, 81)
                    If iErr Then Return iErr
                Else

                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) And Not &HC0000
                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr

                End If

            Next i

            iErr = cp52c_wCmdW(hDevID, X1_AX, 6)
            If iErr Then Return iErr

            For i = 0 To 11
                If axis And ax_code(i) Then
                    iErr = cp52c_wReg(hDevID, i, 135, tmp(i))
                    If iErr Then Return iErr
                End If
            Next i

        End If

        Return iErr

    End Function

    ''' <summary>
    ''' Has the same structure as hcp52c_AccStart, with code 80 (&amp;H50). For example, axis
    ''' &amp;H800 alone sends &amp;H0850 to X3_AX.
    ''' </summary>
    Function hcp52c_CnstStartFL(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iErr As Int32
        Dim iRegVal As Int32
        Dim tmp(12) As Int32
        Dim ax_code(12) As Int16
        Dim cmd As Int16
        Dim i As Int16

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If


        ax_code(0) = &H1
        ax_code(1) = &H2
        ax_code(2) = &H4
        ax_code(3) = &H8
        ax_code(4) = &H10
        ax_code(5) = &H20
        ax_code(6) = &H40
        ax_code(7) = &H80
        ax_code(8) = &H100
        ax_code(9) = &H200
        ax_code(10) = &H400
        ax_code(11) = &H800

        ' If the axes select the same buffer memory,
        ' the operation is performed at the same time.
        ' Otherwise, they must be performed individually

        If (axis And &HFF0) = 0 Then
            ' Select buf_x, use shift command
            cmd = CShort(axis * &H100 Or 80)
            iErr = cp52c_wCmdW(hDevID, X1_AX, cmd)
        ElseIf (axis And &HF0F) = 0 Then
            ' Select buf_y, use shift command
            cmd = CShort(axis * &H10 Or 80)
            iErr = cp52c_wCmdW(hDevID, X2_AX, cmd)
        ElseIf (axis And &HFF) = 0 Then
            ' Select buf_z, direct command
            cmd = axis Or 80
            iErr = cp52c_wCmdW(hDevID, X3_AX, cmd)
        Else

            ' Check how many axis is specified
            For i = 0 To 11

                ' The cross-group path matches hcp52c_AccStart, with each selected axis receiving
                ' code 80 individually before command 6.
                If (axis And ax_code(i)) Then
                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) Or &H40000

                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr
                    iErr = cp52c_wCmdW(hDevID, i, 80)
                    If iErr Then Return iErr
                Else

                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) And Not &HC0000
                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr

                End If

            Next i

            iErr = cp52c_wCmdW(hDevID, X1_AX, 6)
            If iErr Then Return iErr

            For i = 0 To 11
                If axis And ax_code(i) Then
                    iErr = cp52c_wReg(hDevID, i, 135, tmp(i))
                    If iErr Then Return iErr
                End If
            Next i

        End If

        Return iErr

    End Function

    ''' <summary>
    ''' Has the same structure as hcp52c_AccStart, with code 82 (&amp;H52). For example, axis
    ''' &amp;H0C0 sends &amp;H0C52 to X2_AX.
    ''' </summary>
    Function hcp52c_CnstStartByDec(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        Dim iErr As Int32
        Dim iRegVal As Int32
        Dim tmp(12) As Int32
        Dim ax_code(12) As Int16
        Dim cmd As Int16
        Dim i As Int16

        ' Verify the input parameters
        If axis <= 0 Or axis > &HFFF Then
            Return 256
        End If


        ax_code(0) = &H1
        ax_code(1) = &H2
        ax_code(2) = &H4
        ax_code(3) = &H8
        ax_code(4) = &H10
        ax_code(5) = &H20
        ax_code(6) = &H40
        ax_code(7) = &H80
        ax_code(8) = &H100
        ax_code(9) = &H200
        ax_code(10) = &H400
        ax_code(11) = &H800

        ' If the axes select the same buffer memory,
        ' the operation is performed at the same time.
        ' Otherwise, they must be performed individually

        If (axis And &HFF0) = 0 Then
            ' Select buf_x, use shift command
            cmd = CShort(axis * &H100 Or 82)
            iErr = cp52c_wCmdW(hDevID, X1_AX, cmd)
        ElseIf (axis And &HF0F) = 0 Then
            ' Select buf_y, use shift command
            cmd = CShort(axis * &H10 Or 82)
            iErr = cp52c_wCmdW(hDevID, X2_AX, cmd)
        ElseIf (axis And &HFF) = 0 Then
            ' Select buf_z, direct command
            cmd = axis Or 82
            iErr = cp52c_wCmdW(hDevID, X3_AX, cmd)
        Else

            ' Check how many axis is specified
            For i = 0 To 11

                ' The cross-group path matches hcp52c_AccStart, with each selected axis receiving
                ' code 82 individually before command 6.
                If (axis And ax_code(i)) Then
                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) Or &H40000

                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr
                    iErr = cp52c_wCmdW(hDevID, i, 82)
                    If iErr Then Return iErr
                Else

                    iErr = cp52c_rReg(hDevID, i, 215, tmp(i))
                    If iErr Then Return iErr

                    iRegVal = tmp(i) And Not &HC0000
                    iErr = cp52c_wReg(hDevID, i, 151, iRegVal)
                    If iErr Then Return iErr

                End If

            Next i

            iErr = cp52c_wCmdW(hDevID, X1_AX, 6)
            If iErr Then Return iErr

            For i = 0 To 11
                If axis And ax_code(i) Then
                    iErr = cp52c_wReg(hDevID, i, 135, tmp(i))
                    If iErr Then Return iErr
                End If
            Next i

        End If

        Return iErr

    End Function

    ''' <summary>
    ''' Only group 1 (axes 0 to 3) can be addressed: axis must be 1 to 15. The nibble moves to bits
    ''' 8 to 11 with code 24 (&amp;H18), so axis 2 sends &amp;H0218 to X1_AX.
    ''' </summary>
    Function hcp52c_SvOn(ByVal hDevID As Int32, ByVal axis As Int16) As Int32
        If axis <= 0 Or axis > &HF Then
            Return 256
        End If
        Dim iErr As Int32
        iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 24))
        Return iErr
    End Function

    ''' <summary>
    ''' Sends code 16 (&amp;H10), so axis &amp;HF sends &amp;H0F10. hcp52c_DevOpen sends the same
    ''' code to each axis directly.
    ''' </summary>
    Function hcp52c_SvOff(ByVal hDevID As Int32, ByVal axis As Int16) As Int32
        If axis <= 0 Or axis > &HF Then
            Return 256
        End If
        Dim iErr As Int32
        iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 16))
        Return iErr
    End Function

    ''' <summary>
    ''' Sends code 25 (&amp;H19) with the group 1 nibble, so axis 1 sends &amp;H0119 to X1_AX.
    ''' </summary>
    Function hcp52c_SvResetOn(ByVal hDevID As Int32, ByVal axis As Int16) As Int32
        If axis <= 0 Or axis > &HF Then
            Return 256
        End If
        Dim iErr As Int32
        iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 25))
        Return iErr
    End Function

    ''' <summary>
    ''' Sends code 17 (&amp;H11), the same low byte that hcp52c_DevOpen sends to each axis directly.
    ''' </summary>
    Function hcp52c_SvResetOff(ByVal hDevID As Int32, ByVal axis As Int16) As Int32
        If axis <= 0 Or axis > &HF Then
            Return 256
        End If
        Dim iErr As Int32
        iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 17))
        Return iErr
    End Function

    ''' <summary>
    ''' Sends code 16 with the axis nibble, which is the same command word hcp52c_SvOff builds for
    ''' the same axis.
    ''' </summary>
    Function hcp52c_PMOn(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        If axis <= 0 Or axis > &HF Then
            Return 256
        End If

        Dim iErr As Int32
        iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 16))

        Return iErr

    End Function

    ''' <summary>
    ''' Sends code 24 with the axis nibble, which is the same command word hcp52c_SvOn builds for
    ''' the same axis.
    ''' </summary>
    Function hcp52c_PMOff(ByVal hDevID As Int32, ByVal axis As Int16) As Int32

        If axis <= 0 Or axis > &HF Then
            Return 256
        End If

        Dim iErr As Int32
        iErr = cp52c_wCmdW(hDevID, X1_AX, CShort((axis And &HF) * &H100 Or 24))

        Return iErr

    End Function

    ''' <summary>
    ''' Computes a value for hcp52c_SetAccRate from a time and the FH/FL speeds. It touches no
    ''' hardware, and its result goes only to rate.
    ''' </summary>
    Function hcp52c_CalAccRate(ByRef rate As Int32, ByVal dwtime As Int32, ByVal fh As Int32, _
        ByVal fl As Int32, ByVal pro As Short, ByVal s As Short) As Int32

        Dim value As Double ' result number
        Dim time As Double

        ' fh and fl must be non-zero, fh must exceed fl, and dwtime must be non-zero. Each failure
        ' returns 256 before rate is assigned, so rate keeps the caller's value in those cases.
        If fh = 0 Then        ' Error handling added 8/23
            Return 256
        End If
        If fl = 0 Then
            Return 256
        End If
        If fh <= fl Then
            Return 256
        End If
        If dwtime = 0 Then
            Return 256
        End If

        ' dwtime is divided by 1000 in floating point, so 100 becomes 0.1. A negative dwtime
        ' yields a negative rate and ends in 256.
        time = dwtime / 1000.0

        ' A non-zero s widens the speed span by 2*s and uses 4915200. For example, with s 100,
        ' dwtime 100, fh 2000 and fl 200: 0.1/2000 = 0.00005, times 4915200 is 245.76, minus 1 is
        ' 244.76, which rounds to 245.
        If Not (s = 0) Then
            value = time / Math.Abs(fh - fl + 2 * s)
            value = 4915200.0 * value - 1
            ' CInt rounds to nearest with ties to even. It throws OverflowException when the value
            ' exceeds the Int32 range, for example a huge dwtime over a small span, and this
            ' happens before the check below. A zero divisor, when s equals (fl-fh)/2, gives
            ' infinity and the same exception.
            rate = CInt(value)
        Else
            ' With s 0, dwtime 100, fh 2000 and fl 200: 0.1/1800 times 2457600 is about 136.53,
            ' and minus 1 it rounds to 136 when pro is non-zero. With pro 0, the 4915200 factor
            ' gives about 273.07 and a rate of 272.
            If Not (pro = 0) Then
                value = time / Math.Abs(fh - fl)
                value = 2457600.0 * value - 1
                rate = CInt(value)
            Else
                value = time / Math.Abs(fh - fl)
                value = 4915200.0 * value - 1
                rate = CInt(value)
            End If
        End If

        ' rate has already been assigned, so the caller's variable holds the out-of-range
        ' value even when 256 is returned.
        If rate > 65535 Or rate <= 0 Then
            Return 256
        End If

        ' A zero return means rate lies in 1 to 65535, the range that hcp52c_SetAccRate accepts.
        Return 0

    End Function

End Module
