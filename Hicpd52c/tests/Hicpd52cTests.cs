/*
 * Sets HICPD52C_BOARDS to "3,5" and expects two boards with IDs 3 and 5 in that order. It then
 * opens the second board and writes 0xFFFFFFFE to register 163 of axis 7.
 */
using System;
using Xunit;

public class Hicpd52cTests
{
    [Fact]
    public void ListsBothBoardsAndReadsBackARegister()
    {
        Environment.SetEnvironmentVariable("HICPD52C_BOARDS", "3,5");
        uint count = 0;
        Assert.Equal(0u, Hicpd52c.cp52c_GetDeviceCount(ref count));
        var info = new Hicpd52c.HCP52CINFO[count];
        Assert.Equal(0u, Hicpd52c.cp52c_GetDeviceInfo(ref count, info));
        Assert.Equal(new uint[] { 3, 5 }, Array.ConvertAll(info, board => board.dwBoardID));

        uint h = 0, value = 0;
        Assert.Equal(0u, Hicpd52c.cp52c_OpenDevice(ref h, ref info[1]));
        Assert.Equal(0u, Hicpd52c.cp52c_wReg(h, 7, 163, 0xFFFFFFFE));
        // Reads at 227, which is 163 + 64, the same offset the example uses with 130.
        Assert.Equal(0u, Hicpd52c.cp52c_rReg(h, 7, 227, ref value));
        Assert.Equal(0xFFFFFFFE, value);
        Assert.Equal(0u, Hicpd52c.cp52c_CloseDevice(h));
    }
}
