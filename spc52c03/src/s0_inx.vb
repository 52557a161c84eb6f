''' <summary>
''' Main menu form and program entry point. On load it reads device information for all boards into
''' shared globals. If two boards share a board ID, it copies the first board's details into
''' gHpcDevInfo2. It then attaches one click handler to seven radio buttons. That handler uses the
''' clicked button's TabIndex to pick a screen. Motion screens open only after IniDev returns zero,
''' and closing this form ends the process.
''' </summary>
Public Class s0_inx

#Region "設定部"

    'スタートアップオブジェクトの設定
    Public Shared Sub Main()

        ' The form's default instance is passed, so the message loop runs until that form closes.
        Application.Run(s0_inx)

    End Sub

#End Region

#Region "処理部"

    ''' <summary>
    ''' Bounds of (7) give eight slots, 0 to 7, but only slots 0 to 6 are filled and wired below.
    ''' </summary>
    Dim rbtnArray(7) As RadioButton

    Private Sub s0_inx_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ret As Integer
        ' Any non-zero return counts as failure. The code is shown in hex, and the method returns
        ' before the handler wiring below.
        ret = cp52cl1a.hcp52c_GetDevInfo(gCnt, gHpcDevInfo(0))
        If ret Then
            MsgBox("デバイス情報が取得できません" & vbCrLf & _
            "戻り値：" & Hex(ret), , "")
            Exit Sub
        End If

        ' 2枚以上の基板を使用する場合、ボードIDのチェックを行う
        Dim i As Short
        Dim j As Short
        ' Every ordered pair with i ≠ j is compared. For example, with gCnt = 3 and IDs 0, 1, 0,
        ' the pair (0, 2) matches. With gCnt of 0 or 1, no pair is ever compared.
        For i = 0 To gCnt - 1 Step 1
            For j = 0 To gCnt - 1 Step 1
                If i <> j Then
                    If gHpcDevInfo(i).dwBoardID = gHpcDevInfo(j).dwBoardID Then
                        MsgBox("ボードIDが重複しています．" & vbCrLf & "1枚目のボードが動作します.", , "")
                        ' ボードID重複時は1枚目のデバイス情報のみを使用する
                        gHpcDevInfo2.dwBusNumber = gHpcDevInfo(0).dwBusNumber
                        gHpcDevInfo2.dwDeviceNumber = gHpcDevInfo(0).dwDeviceNumber
                        gHpcDevInfo2.dwBaseAddress2 = gHpcDevInfo(0).dwBaseAddress2
                        gHpcDevInfo2.dwBaseAddress3 = gHpcDevInfo(0).dwBaseAddress3
                        gHpcDevInfo2.dwBaseAddress4 = gHpcDevInfo(0).dwBaseAddress4
                        gHpcDevInfo2.dwIrqNo = gHpcDevInfo(0).dwIrqNo
                        gHpcDevInfo2.dwNumber = gHpcDevInfo(0).dwNumber
                        ' The jump leaves both loops at the first match, so the message appears
                        ' only once.
                        GoTo SetHandler
                    End If
                End If
            Next
        Next

SetHandler:
        'イベントプロシージャの設定
        rbtnArray(0) = OprMode1
        rbtnArray(1) = OprMode2
        rbtnArray(2) = OprMode3
        rbtnArray(3) = OprMode4
        rbtnArray(4) = OprMode5
        rbtnArray(5) = OprMode6
        rbtnArray(6) = OprMode7

        Dim cl As Integer
        ' The loop covers exactly the seven filled slots, 0 to 6.
        For cl = 0 To 6
            AddHandler rbtnArray(cl).Click, AddressOf OprMode_Click
        Next

    End Sub

    Private Sub s0_inx_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dispose()

    End Sub

    ''' <summary>
    ''' End stops the whole process, including any screen opened from this menu.
    ''' </summary>
    Private Sub s0_inx_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        End
    End Sub

    Private Sub OprMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OprMode.Click
        Dim devOpn As New s1_dev 'デバイスオープン画面
        Dim rltOrg As New s2_org '原点復帰動作画面
        Dim cntFed As New s3_cnt '連続送り動作画面
        Dim stpMov As New s4_pos '位置決め動作画面
        Dim linMov As New s5_lin '直線補間動作画面
        Dim circMov As New s6_cir '円弧補間動作画面

        ' The choice depends on designer TabIndex values 1 to 7, so changing the tab order changes
        ' which screen opens.
        Select Case DirectCast(sender, RadioButton).TabIndex
            Case 1 'デバイスオ－プン/クローズ
                Me.Hide()
                devOpn.Show()
            Case 2 '原点復帰動作
                ' A non-zero (True) result from IniDev aborts, and the menu stays visible.
                If IniDev() Then Exit Sub
                Me.Hide()
                rltOrg.Show()
            Case 3 '連続送り動作
                If IniDev() Then Exit Sub
                Me.Hide()
                cntFed.Show()
            Case 4 '位置決め動作
                If IniDev() Then Exit Sub
                Me.Hide()
                stpMov.Show()
            Case 5 '直線補間動作
                If IniDev() Then Exit Sub
                Me.Hide()
                linMov.Show()
            Case 6 '円弧補間動作
                If IniDev() Then Exit Sub
                Me.Hide()
                circMov.Show()
            Case 7 'プログラム終了
                ' Closing raises Closing and then Closed, and Closed ends the program.
                Me.Close()
        End Select
    End Sub

#End Region
End Class
