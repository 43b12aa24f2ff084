/*
 * Exercises the item packer on an unmanaged buffer. D_InitItemPut makes the body's length the
 * count of bytes written, and D_InitItemGet starts reading from the front. The tests check each
 * item's byte count and the error codes for a wrong format, a short destination, an exhausted or
 * cut body, and a write past capacity.
 */
using System;
using System.Runtime.InteropServices;
using DshEngClass;
using Xunit;

public class HsmsItemTests
{
    /// <summary>
    /// The length starts at the buffer size so that it serves as the capacity for writing; each
    /// test frees the buffer with Marshal.FreeHGlobal.
    /// </summary>
    private static DSHMSG body(int size)
    {
        DSHMSG m = new DSHMSG();
        m.length = size;
        m.buffer = Marshal.AllocHGlobal(size);
        return m;
    }

    [Fact]
    public void Put_then_get_gives_the_same_items_and_the_length_written()
    {
        DSHMSG m = body(64);
        HSMS.D_InitItemPut(ref m);
        Assert.True(HSMS.D_PutItem(ref m, DshMsgConst.L, IntPtr.Zero, 3) >= 0);
        HSMS.D_PutItem(ref m, DshMsgConst.B, 0x81, 1);
        HSMS.D_PutItem(ref m, DshMsgConst.U4, 1001u, 1);
        HSMS.D_PutItem(ref m, DshMsgConst.A, "ALARM TEXT", 40);
        // The items add 2 for the list of three, 3 for one byte, 6 for one U4 and 12 for the ten
        // characters, 23 of the 64 in all, so the 40 passed with the text is a limit, not the
        // count written.
        Assert.Equal(2 + 3 + 6 + 12, m.length);

        HSMS.D_InitItemGet(ref m);
        int alcd = 0;
        uint alid = 0;
        byte[] text = new byte[40];
        Assert.Equal(3, HSMS.D_GetItem(ref m, DshMsgConst.L, IntPtr.Zero, 0));
        Assert.Equal(1, HSMS.D_GetItem(ref m, DshMsgConst.B, ref alcd, 1));
        Assert.Equal(1, HSMS.D_GetItem(ref m, DshMsgConst.U4, ref alid, 1));
        Assert.Equal(10, HSMS.D_GetItem(ref m, DshMsgConst.A, text, 40));
        Assert.Equal(0x81, alcd);
        Assert.Equal(1001u, alid);
        Assert.Equal("ALARM TEXT", System.Text.Encoding.ASCII.GetString(text, 0, 10));
        Marshal.FreeHGlobal(m.buffer);
    }

    [Fact]
    public void Reading_rejects_a_wrong_format_a_short_destination_and_a_cut_body()
    {
        DSHMSG m = body(32);
        HSMS.D_InitItemPut(ref m);
        HSMS.D_PutItem(ref m, DshMsgConst.A, "START", 5);
        HSMS.D_InitItemGet(ref m);
        int v = 0;
        // Neither the format mismatches nor the short destination move the read position, so the
        // text is still read in full afterwards.
        Assert.Equal(HSMS.ERR_FORMAT, HSMS.D_GetItem(ref m, DshMsgConst.L, IntPtr.Zero, 0));
        Assert.Equal(HSMS.ERR_FORMAT, HSMS.D_GetItem(ref m, DshMsgConst.U4, ref v, 1));
        Assert.Equal(HSMS.ERR_SIZE, HSMS.D_GetItem(ref m, DshMsgConst.A, new byte[4], 4));
        Assert.Equal(5, HSMS.D_GetItem(ref m, DshMsgConst.A, new byte[8], 8));
        Assert.Equal(HSMS.ERR_NO_DATA, HSMS.D_GetItem(ref m, DshMsgConst.A, new byte[8], 8));

        m.length = 4;                       // the header says 5 bytes of text
        HSMS.D_InitItemGet(ref m);
        Assert.Equal(HSMS.ERR_NO_DATA, HSMS.D_GetItem(ref m, DshMsgConst.A, new byte[8], 8));
        Marshal.FreeHGlobal(m.buffer);
    }

    [Fact]
    public void Writing_past_the_capacity_fails_and_keeps_the_length()
    {
        DSHMSG m = body(8);
        HSMS.D_InitItemPut(ref m);
        Assert.Equal(2, HSMS.D_PutItem(ref m, DshMsgConst.L, IntPtr.Zero, 2));
        // The text would need ten bytes, and only six of the eight are left.
        Assert.Equal(HSMS.ERR_OVERFLOW, HSMS.D_PutItem(ref m, DshMsgConst.A, "TOO LONG", 8));
        Assert.Equal(2, m.length);
        Marshal.FreeHGlobal(m.buffer);
    }
}
