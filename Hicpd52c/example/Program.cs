// Lists the boards, opens the first, writes a register of its X1 axis, reads it back and closes it.
using System;

static class Program
{
    static int Main()
    {
        uint count = 0;
        Hicpd52c.cp52c_GetDeviceCount(ref count);
        var info = new Hicpd52c.HCP52CINFO[count];
        Hicpd52c.cp52c_GetDeviceInfo(ref count, info);
        Console.WriteLine("{0} board(s)", count);
        foreach (var board in info)
            Console.WriteLine("board ID {0}: bus {1}, device {2}", board.dwBoardID, board.dwBusNumber, board.dwDeviceNumber);
        if (count == 0)
            return 1;

        uint h = 0;
        uint ret = Hicpd52c.cp52c_OpenDevice(ref h, ref info[0]);
        if (ret != 0)
        {
            Console.WriteLine("cp52c_OpenDevice returned {0:X}", ret);
            return 1;
        }
        uint value = 0;
        Hicpd52c.cp52c_wReg(h, 0, 130, 1500);       // X1's speed register
        Hicpd52c.cp52c_rReg(h, 0, 130 + 64, ref value);
        Console.WriteLine("board ID {0}, X1 register 130: wrote 1500, read back {1}", info[0].dwBoardID, value);
        Hicpd52c.cp52c_CloseDevice(h);
        return 0;
    }
}
