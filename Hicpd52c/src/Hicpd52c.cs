/*
 * Declares P/Invoke bindings into Hicpd52c.dll and the HCP52CINFO record that several of them
 * exchange. The class holds no state. cp52c_OpenDevice writes a UInt32 handle through its ref
 * argument, and the other per-device calls take that handle by value. Each entry point returns a
 * UInt32 that this class passes back without inspecting it.
 */
using System;
using System.Runtime.InteropServices;
public class Hicpd52c
{
    /// <summary>
    /// The struct uses C#'s default sequential layout, so its eight UInt32 fields (32 bytes)
    /// marshal in declared order. Reordering or adding fields would misalign the data shared with
    /// the native side.
    /// </summary>
    public struct HCP52CINFO
    {
        public UInt32 dwBusNumber;
        public UInt32 dwDeviceNumber;
        public UInt32 dwBaseAddress2;
        public UInt32 dwBaseAddress3;
        public UInt32 dwBaseAddress4;
        public UInt32 dwIrqNo;
        public UInt32 dwNumber;
        public UInt32 dwBoardID;
    }
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_GetDeviceCount")]
    public static extern UInt32 cp52c_GetDeviceCount(ref UInt32 pDevNum);
    /// <summary>
    /// The caller allocates the array before the call. [In, Out] makes the marshaler copy the array
    /// contents back afterward, so entries written by the native code reach the caller.
    /// </summary>
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_GetDeviceInfo")]
    public static extern UInt32 cp52c_GetDeviceInfo(ref UInt32 pDevNum, [In, Out] [MarshalAs(UnmanagedType.LPArray)] HCP52CINFO[] pHpcDevInfo);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_OpenDevice")]
    public static extern UInt32 cp52c_OpenDevice(ref UInt32 hDevID, ref HCP52CINFO pHpcDevInfo);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_CloseDevice")]
    public static extern UInt32 cp52c_CloseDevice(UInt32 hDevID);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_rMstsW")]
    public static extern UInt32 cp52c_rMstsW(UInt32 hDevID, UInt16 usAxis, ref UInt16 usData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_rSstsW")]
    public static extern UInt32 cp52c_rSstsW(UInt32 hDevID, UInt16 usAxis, ref UInt16 usData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_wCmdW")]
    public static extern UInt32 cp52c_wCmdW(UInt32 hDevID, UInt16 usAxis, UInt16 usCmd);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_rReg")]
    public static extern UInt32 cp52c_rReg(UInt32 hDevID, UInt16 usAxis, byte byCmd, ref UInt32 unData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_wReg")]
    public static extern UInt32 cp52c_wReg(UInt32 hDevID, UInt16 usAxis, byte byCmd, UInt32 unData);
    /// <summary>
    /// Port accessors come in byte and UInt16 forms that match their data types. Reads return data
    /// through ref, and writes pass it by value.
    /// </summary>
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_rPortB")]
    public static extern UInt32 cp52c_rPortB(UInt32 hDevID, byte byCmd, ref byte byData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_rPortW")]
    public static extern UInt32 cp52c_rPortW(UInt32 hDevID, byte byCmd, ref UInt16 usData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_wPortB")]
    public static extern UInt32 cp52c_wPortB(UInt32 hDevID, byte byCmd, byte byData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_wPortW")]
    public static extern UInt32 cp52c_wPortW(UInt32 hDevID, byte byCmd, UInt16 usData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_rBufDW")]
    public static extern UInt32 cp52c_rBufDW(UInt32 hDevID, UInt16 usAxis, ref UInt32 unData);
    [DllImport("Hicpd52c.dll", EntryPoint = "cp52c_wBufDW")]
    public static extern UInt32 cp52c_wBufDW(UInt32 hDevID, UInt16 usAxis, UInt32 unData);
}
