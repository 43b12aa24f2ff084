/*
 * Runs each format's text through StringToFormatData and checks the raw bytes written. It then
 * reads them back with both ptr_to_string and DshPtrToFmtDataString, and checks that a null
 * pointer comes back for text out of range, not a number, empty, or for the list format.
 */
using System;
using System.Runtime.InteropServices;
using DshEngClass;
using Xunit;

/// <summary>The value conversions of the variable windows, text to each format and back.</summary>
public class VariableTests
{
    /// <summary>
    /// Numbers are stored little-endian, so -2 as I2 is FE-FF. B takes commas as separators, and
    /// BOOLEAN turns any nonzero value into True.
    /// </summary>
    [Theory]
    [InlineData(DshMsgConst.U1, "255", "255", "FF")]
    [InlineData(DshMsgConst.I1, "-128", "-128", "80")]
    [InlineData(DshMsgConst.U2, "65535", "65535", "FF-FF")]
    [InlineData(DshMsgConst.I2, "-2", "-2", "FE-FF")]
    [InlineData(DshMsgConst.U4, "4294967295", "4294967295", "FF-FF-FF-FF")]
    [InlineData(DshMsgConst.I4, "-2147483648", "-2147483648", "00-00-00-80")]
    [InlineData(DshMsgConst.U8, "18446744073709551615", "18446744073709551615", "FF-FF-FF-FF-FF-FF-FF-FF")]
    [InlineData(DshMsgConst.I8, "-1", "-1", "FF-FF-FF-FF-FF-FF-FF-FF")]
    [InlineData(DshMsgConst.F4, "1.5", "1.5", "00-00-C0-3F")]
    [InlineData(DshMsgConst.F8, "-2.25", "-2.25", "00-00-00-00-00-00-02-C0")]
    [InlineData(DshMsgConst.B, "1, 2 3", "1 2 3", "01-02-03")]
    [InlineData(DshMsgConst.BOOLEAN, "True 0 5", "True False True", "01-00-01")]
    [InlineData(DshMsgConst.A, "ab c", "ab c", "61-62-20-63")]
    public void A_text_becomes_the_raw_data_of_its_format_and_reads_back(int fmt, string text, string back, string bytes)
    {
        IntPtr p = DshLib.StringToFormatData(text, fmt);
        // Each byte takes three characters of the dash form, less the last dash, so "FF-FF" gives
        // (5 + 1) / 3 = 2 bytes.
        byte[] b = new byte[(bytes.Length + 1) / 3];
        Marshal.Copy(p, b, 0, b.Length);
        Assert.Equal(bytes, BitConverter.ToString(b));
        Assert.Equal(back, DshLib.ptr_to_string(p, fmt));
        // The count is the number of characters for A and the number of values otherwise, three
        // for "1 2 3".
        Assert.Equal(back, DshLib.DshPtrToFmtDataString(p, fmt, fmt == DshMsgConst.A ? back.Length : back.Split(' ').Length));
        Marshal.FreeCoTaskMem(p);
    }

    [Theory]
    [InlineData(DshMsgConst.U1, "256")]
    [InlineData(DshMsgConst.U1, "-1")]
    [InlineData(DshMsgConst.I1, "128")]
    [InlineData(DshMsgConst.U4, "1 x")]
    [InlineData(DshMsgConst.F4, "")]
    [InlineData(DshMsgConst.L, "1")]
    public void A_text_that_does_not_fit_the_format_gives_no_data(int fmt, string text)
    {
        Assert.Equal(IntPtr.Zero, DshLib.StringToFormatData(text, fmt));
    }
}
