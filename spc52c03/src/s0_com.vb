''' <summary>
''' The state that the screens share, and the device open that s0_inx runs before each motion
''' screen. The motion screens close the device when they close.
''' </summary>
Module s0_com

    Public gCnt As Integer 'ボード枚数
    Public gHpcDevInfo(15) As HCP52CINFO 'ボード毎のデバイス情報
    Public gHpcDevInfo2 As HCP52CINFO '使用するボードのデバイス情報
    Public hDeviceID As Integer 'デバイスハンドル

    Function IniDev() As Integer
        Dim Ret As Integer

        ' ボード未選択時は1枚目のボードを使用する (バス番号とデバイス番号がともに0のボードはない)
        If gHpcDevInfo2.dwBusNumber = 0 And gHpcDevInfo2.dwDeviceNumber = 0 Then
            gHpcDevInfo2 = gHpcDevInfo(0)
        End If

        Ret = hcp52c_DevOpen(hDeviceID, gHpcDevInfo2)
        If Ret Then
            MsgBox("デバイスオープンできません" & vbCrLf & "戻り値：" & Hex(Ret))
        End If

        Return Ret
    End Function

    ' 軸の位置 (カウンタ1) とメインステータスを表示用の文字列にする
    Function AxSts(ByVal axis As Short) As String
        Dim count As Integer
        Dim msts As Short

        hcp52c_ReadCtr(hDeviceID, axis, 1, count)
        hcp52c_ReadMainSts(hDeviceID, axis, msts)

        Return New String() {"X1", "Y1", "Z1", "U1"}(axis) & "　位置：" & count & "　状態：" & Hex(msts) & "h"
    End Function

    ' 動作画面を閉じるとき：軸を停止してデバイスをクローズし、メニューに戻る
    Sub EndOpr()
        Dim ipForm As New spc52c03.s0_inx

        hcp52c_QuickStop(hDeviceID, 15)
        hcp52c_DevClose(hDeviceID)

        ipForm.Show()
    End Sub

End Module
