' A form that lets the user list the boards, open one, show its details and close it, using the
' hcp52c driver calls and the shared globals gCnt, gHpcDevInfo, gHpcDevInfo2 and hDeviceID. The
' info button fills gHpcDevInfo and the ID combo, the combo copies the chosen record into
' gHpcDevInfo2, and the open button opens that record into hDeviceID. The buttons' Enabled states
' force the order: info, then open, then close. Closing the form stops and closes the device and
' shows a new s0_inx form.
Partial Public Class s1_dev

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub s1_dev_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CmbID.Text = ""

    End Sub

    Private Sub s1_dev_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Dispose() 'VB編集

    End Sub

    Private Sub s1_dev_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim ipForm As spc52c03.s0_inx

        ipForm = New spc52c03.s0_inx

        '何かバスを抜けてしまっているかも。特にループスリーブモード
        hcp52c_QuickStop(hDeviceID, 15)
        hcp52c_DevClose(hDeviceID)

        ipForm.Show()

    End Sub

    Private Sub BtnDevInf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDevInf.Click
        Dim Ret As Integer

        Ret = hcp52c_GetDevInfo(gCnt, gHpcDevInfo(0))
        ' Any nonzero return is treated as failure and shown in hex.
        If Ret Then

            MsgBox("デバイス情報が取得できません." & vbCrLf & "戻り値：" & Hex(Ret))
            Exit Sub
        End If

        ' Defaults the selection to the first board so open works without touching the combo.
        gHpcDevInfo2 = gHpcDevInfo(0)

        CmbID.Items.Clear()
        Dim i As Int16
        For i = 0 To (gCnt - 1)
            ' Items are added in array order, so a combo index equals its gHpcDevInfo index.
            CmbID.Items.Add(gHpcDevInfo(i).dwBoardID)
        Next
        CmbID.Text = CmbID.Items.Item(0)

        BtnDevOpn.Enabled = True
        BtnDevInf.Enabled = False
        CmbID.Enabled = True

    End Sub

    Private Sub BtnDevOpn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDevOpn.Click
        Dim Ret As Integer


        Ret = hcp52c_DevOpen(hDeviceID, gHpcDevInfo2)
        If Ret Then
            MsgBox("デバイスオープンできません" & vbCrLf & "戻り値：" & Hex(Ret))
            Exit Sub
        End If

        Dim hDeviceIDStr As String
        hDeviceIDStr = Hex(hDeviceID)

        ' Left-pads the hex handle to eight digits; for example "1A2B" has length 4, so case 4
        ' adds "0000" to give "00001A2B".
        Select Case 8 - Len(hDeviceIDStr)
            Case 1
                hDeviceIDStr = "0" & hDeviceIDStr
            Case 2
                hDeviceIDStr = "00" & hDeviceIDStr
            Case 3
                hDeviceIDStr = "000" & hDeviceIDStr
            Case 4
                hDeviceIDStr = "0000" & hDeviceIDStr
            Case 5
                hDeviceIDStr = "00000" & hDeviceIDStr
            Case 6
                hDeviceIDStr = "000000" & hDeviceIDStr
            Case 7
                hDeviceIDStr = "0000000" & hDeviceIDStr
        End Select

        LblHndl.Text = "デバイスハンドル：" & hDeviceIDStr & "h"
        LblDev.Text = _
        "＊＊＊　デバイス情報　＊＊＊" & vbCrLf & _
        "バス番号　　　　：" & gHpcDevInfo2.dwBusNumber & vbCrLf & _
        "デバイス番号　　：" & gHpcDevInfo2.dwDeviceNumber & vbCrLf & _
        "ベースアドレス２：" & Hex(gHpcDevInfo2.dwBaseAddress2) & vbCrLf & _
        "ベースアドレス３：" & Hex(gHpcDevInfo2.dwBaseAddress3) & vbCrLf & _
        "ベースアドレス４：" & Hex(gHpcDevInfo2.dwBaseAddress4) & vbCrLf & _
        "ＩＲＱ番号　　　：" & gHpcDevInfo2.dwIrqNo & vbCrLf & _
        "管理番号　　　　：" & gHpcDevInfo2.dwNumber & vbCrLf & _
        "ボードＩＤ　　　：" & gHpcDevInfo2.dwBoardID

        ' While a device is open only close is enabled, so the handle cannot be reopened or the
        ' selection changed.
        BtnDevOpn.Enabled = False
        BtnDevInf.Enabled = False
        CmbID.Enabled = False
        BtnDevCls.Enabled = True

    End Sub

    Private Sub BtnDevCls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDevCls.Click
        hcp52c_DevClose(hDeviceID)

        LblHndl.Text = ""
        LblDev.Text = ""

        ' Info is enabled again so the list can be refreshed before the next open.
        BtnDevOpn.Enabled = True
        BtnDevInf.Enabled = True
        CmbID.Enabled = True
        BtnDevCls.Enabled = False

    End Sub

    Private Sub CmbID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbID.SelectedIndexChanged
        gHpcDevInfo2 = gHpcDevInfo(CmbID.SelectedIndex)

    End Sub

End Class
