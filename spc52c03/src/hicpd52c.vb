''' <summary>
''' Declares the native entry points of hicpd52c.dll, a board-information structure and a set of
''' invalid-value constants. A caller first gets device counts and board details into HCP52CINFO,
''' then calls cp52c_OpenDevice, which writes a handle back through hDevID. Every register, status,
''' command, port and buffer function takes that handle by value as its first argument, and
''' cp52c_CloseDevice releases it. Each function returns an Integer result code.
''' </summary>
Module hicpd52c

#Region "定数定義"
    ''' <summary>
    ''' All six invalid markers share the value -1, so a field holding -1 matches whichever constant
    ''' applies to it.
    ''' </summary>
    Public Const INVALID_BUS_NUMBER As Integer = (-1)
    Public Const INVALID_DEV_NUMBER As Integer = (-1)
    Public Const INVALID_IO_ADDRESS As Integer = (-1)
    Public Const INVALID_IRQ_NUMBER As Integer = (-1)
    Public Const INVALID_HPC_NUMBER As Integer = (-1)
    Public Const INVALID_BOARD_ID As Integer = (-1)
#End Region

#Region "構造体"
    ''' <summary>
    ''' The native code receives this structure ByRef as eight consecutive 32-bit Integers, so
    ''' reordering or retyping fields changes what the DLL reads and writes.
    ''' </summary>
    Public Structure HCP52CINFO
        Dim dwBusNumber As Integer   'PCIバス番号
        Dim dwDeviceNumber As Integer  'デバイス番号
        Dim dwBaseAddress2 As Integer 'I/Oアドレス2
        Dim dwBaseAddress3 As Integer 'I/Oアドレス3
        Dim dwBaseAddress4 As Integer 'I/Oアドレス4
        Dim dwIrqNo As Integer    '割込み番号
        Dim dwNumber As Integer   '枚数
        Dim dwBoardID As Integer  'ボードID
    End Structure
#End Region

#Region "DLL関数参照"

    '---------- 制御用 --------------------------------------
    ' オープン関連
    Declare Function cp52c_GetDeviceCount Lib "hicpd52c.dll" (ByRef pDevNum As Integer) As Integer
    Declare Function cp52c_GetDeviceInfo Lib "hicpd52c.dll" (ByRef pDevNum As Integer, ByRef pHpcDevInfo As HCP52CINFO) As Integer
    ''' <summary>
    ''' hDevID is ByRef so the DLL can store the new handle in the caller's variable; later calls
    ''' take that value ByVal.
    ''' </summary>
    Declare Function cp52c_OpenDevice Lib "hicpd52c.dll" (ByRef hDevID As Integer, ByRef pHpcDevInfo As HCP52CINFO) As Integer
    Declare Function cp52c_CloseDevice Lib "hicpd52c.dll" (ByVal hDevID As Integer) As Integer
    ' レジスタ関連 (動作設定やステータスチェックをする際に使用）	
    Declare Function cp52c_rMstsW Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAx As Short, ByRef nData As Short) As Integer
    Declare Function cp52c_rSstsW Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAx As Short, ByRef nData As Short) As Integer
    Declare Function cp52c_wCmdW Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAx As Short, ByVal nCmd As Short) As Integer
    ' レジスタアクセス	
    Declare Function cp52c_rReg Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAx As Short, ByVal nCmd As Short, ByRef lData As Integer) As Integer
    Declare Function cp52c_wReg Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAx As Short, ByVal nCmd As Short, ByVal lData As Integer) As Integer
    ' ポートアクセス	
    Declare Function cp52c_rPortB Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAdr As Short, ByRef byData As Byte) As Integer
    Declare Function cp52c_wPortB Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAdr As Short, ByVal byData As Byte) As Integer
    Declare Function cp52c_rPortW Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAdr As Short, ByRef nData As Short) As Integer
    Declare Function cp52c_wPortW Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAdr As Short, ByVal nData As Short) As Integer
    ' DPRアクセス	
    Declare Function cp52c_rBufDW Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAx As Short, ByRef lData As Integer) As Integer
    Declare Function cp52c_wBufDW Lib "hicpd52c.dll" (ByVal hDevID As Integer, ByVal nAx As Short, ByVal lData As Integer) As Integer

#End Region

End Module
