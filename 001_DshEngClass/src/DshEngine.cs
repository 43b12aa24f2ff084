namespace DshEngClass
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Threading;

    /// <summary>
    /// The engine: start and stop, HSMS state, GEM communication enable / disable, the host
    /// primaries the program handles (set_pri_msg, start_poll) and the program's own sends.
    /// </summary>
    public class DshEngine : DshBase
    {
        private const int ERR_STR_SIZE = 1024;

        private readonly string comm_file;
        private readonly string sysconf;
        private Thread poll_thd;
        private volatile bool poll_run;

        // The delegates handed to the engine stay referenced here while the engine may call them.
        private static eng_api.CallbackDefault enable_cb;
        private static eng_api.CallbackDefault disable_cb;
        private static readonly eng_api.CallbackSendPrimary send_cb = end_send_request;
        private static readonly Dictionary<uint, DshCallback.callback_send_request> requests =
            new Dictionary<uint, DshCallback.callback_send_request>();
        private static uint request_no;
        private static int debug_mode;

        /// <summary>When True, the program frees no engine message itself.</summary>
        public static bool msg_free_mode = false;

        /// <summary>The engine's error text of the last start.</summary>
        public string err_str = "";

        public DshEngine(string comm_file, string sysconf)
        {
            this.comm_file = comm_file;
            this.sysconf = sysconf;
        }

        /// <summary>restore 1 restores the saved engine information, 0 starts from the files.</summary>
        public int start(int restore)
        {
            IntPtr buf = Marshal.AllocHGlobal(ERR_STR_SIZE);
            try
            {
                Marshal.WriteByte(buf, 0);
                int ret = eng_api.EngStart(comm_file, sysconf, restore, buf);
                err_str = Marshal.PtrToStringAnsi(buf);
                trace("start(" + restore + ") = " + ret);
                return ret;
            }
            finally
            {
                Marshal.FreeHGlobal(buf);
            }
        }

        public int stop()
        {
            poll_run = false;
            if (poll_thd != null) poll_thd.Join();
            poll_thd = null;
            return eng_api.EngStop();
        }

        public static int mdln_len_free(int f)
        {
            return eng_api.EngSetMdlnLenFree(f);
        }

        /// <summary>The engine's serial number text.</summary>
        public static string SN
        {
            get
            {
                byte[] b = new byte[256];
                eng_lib.DshGetSerialNo(b);
                return DshLib.ansi(b);
            }
        }

        /// <summary>Bit 1 logs the receive queue, bit 2 the send queue.</summary>
        public static int engine_debug_mode
        {
            get { return debug_mode; }
            set { debug_mode = value; eng_api.EngSetDebug(value); }
        }

        public int set_data_format(int kind, int fmt)
        {
            return eng_api.EngSetDataFormat(kind, fmt);
        }

        public int get_data_format(int kind)
        {
            return eng_api.EngGetDataFormat(kind);
        }

        public int set_reserved_ceid(int index, uint id)
        {
            return eng_api.EngSetReservedCeid(index, id);
        }

        public int set_reserved_ecid(int index, uint id)
        {
            return eng_api.EngSetReservedEcid(index, id);
        }

        public int set_reserved_svid(int index, uint id)
        {
            return eng_api.EngSetReservedSvid(index, id);
        }

        /// <summary>Host primaries of this stream and function are handed to the poll handler.</summary>
        public int set_pri_msg(int stream, int function)
        {
            return eng_api.EngRegMsgFunc(stream, function);
        }

        /// <summary>
        /// Hands each registered host primary to handler, on a thread of its own, one at a time,
        /// until stop. The message stays the engine's: the handler frees it (DshLib.DshFreeMessage).
        /// </summary>
        public void start_poll(DshCallback.DshMsgPollEventHandler handler)
        {
            eng_api.EngInitSecsMsgReq(0, IntPtr.Zero);
            poll_run = true;
            poll_thd = new Thread(() =>
            {
                TMSG_QUEUE_INFO info = new TMSG_QUEUE_INFO();
                while (poll_run)
                {
                    if (eng_api.EngGetSecsMsgReq(ref info) == 0)
                        handler(info.trid, ref info.msg);
                }
            });
            poll_thd.IsBackground = true;
            poll_thd.Start();
        }

        /// <summary>Starts GEM communication (S1F13); the callback tells when it is established.</summary>
        public int enable(DshCallback.callback_enable callback, uint upara)
        {
            enable_cb = (st, up) => callback(st, up);
            return eng_api.EngEnable(enable_cb, upara);
        }

        /// <summary>Stops the enable that waits for the host.</summary>
        public int cancel()
        {
            return eng_api.EngCancelEnable();
        }

        /// <summary>Ends GEM communication, reporting the event ceid.</summary>
        public int disable(uint ceid, DshCallback.callback_disable callback, uint upara)
        {
            disable_cb = (st, up) => callback(st, up);
            return eng_api.EngDisable(ceid, disable_cb, upara);
        }

        /// <summary>0 while a host is selected.</summary>
        public int HSMS_selection_state
        {
            get { return eng_api.EngGetCommDeviceStatus(0); }
        }

        /// <summary>
        /// Sends the primary smsg (its body is copied at once); callback gets the reply, or an
        /// error status, later. rmsg is not written.
        /// </summary>
        public static int send_request(ref DSHMSG smsg, ref DSHMSG rmsg,
            DshCallback.callback_send_request callback, uint upara)
        {
            uint no;
            lock (requests)
            {
                no = ++request_no;
                requests[no] = (int st, ref DSHMSG r, uint up) => callback(st, ref r, upara);
            }
            int ret = eng_api.EngSendPrimary(ref smsg, ref rmsg, send_cb, no);
            if (ret < 0)
                lock (requests) requests.Remove(no);
            return ret;
        }

        private static int end_send_request(int end_status, ref DSHMSG rmsg, uint no)
        {
            DshCallback.callback_send_request cb;
            lock (requests)
            {
                if (!requests.TryGetValue(no, out cb)) return 0;
                requests.Remove(no);
            }
            return cb(end_status, ref rmsg, no);
        }

        protected override void free()
        {
            poll_run = false;
        }
    }

    public partial class DshCallback
    {
        public delegate int callback_enable(int end_status, uint upara);
        public delegate int callback_disable(int end_status, uint upara);
        public delegate void DshMsgPollEventHandler(uint trid, ref DSHMSG mmsg);
        public delegate int callback_send_request(int end_status, ref DSHMSG rmsg, uint upara);
        public delegate int callback_s6f11(int end_status, uint ceid, uint upara);
        public delegate int callback_s5f1(int end_status, uint alid, uint upara);
        public delegate int callback_s7f1(int end_status, ref int ackc7, uint upara);
        public delegate int callback_s7f3(int end_status, ref int ackc7, uint upara);
        public delegate int callback_s7f5(int end_status, ref DshPP info, uint upara);
        public delegate int callback_s7f23(int end_status, ref int ackc7, uint upara);
        public delegate int callback_s7f25(int end_status, ref DshFPP info, uint upara);
        public delegate int callback_s7f27(int end_status, uint upara);
        public delegate int callback_s7f29(int end_status, ref int ppgnt, uint upara);
        public delegate int callback_s10f1(int end_status, ref int ackc10, uint upara);
        public delegate int callback_s15f3(int end_status, ref DshS15Rsp errinfo, uint upara);
        public delegate int callback_s15f5(int end_status, ref DshS15Rsp errinfo, uint upara);
        public delegate int callback_s15f7(int end_status, ref DshS15Rsp errinfo, uint upara);
        public delegate int callback_s15f9(int end_status, ref DshS15Rsp errinfo, uint upara);
        public delegate int callback_s15f13(int end_status, ref DshS15Rsp errinfo, uint upara);
        public delegate int callback_s15f17(int end_status, ref DshRcpS15F18Rsp errinfo, uint upara);
    }

    /// <summary>Library helpers the program calls directly.</summary>
    public static partial class DshLib
    {
        /// <summary>Frees what the engine allocated for a message it handed over; a copy the
        /// program made is left alone.</summary>
        public static void DshFreeMessage(ref DSHMSG msg)
        {
            eng_lib.DshFreeMsg(ref msg);
        }

        public static void BeepAccept()
        {
            eng_lib.DshBeepAccept();
        }

        public static void SetMemLeakCkFlag(int flag)
        {
            eng_lib.DshSetMemLeakCkFlag(flag);
        }

        public static void StartPerformanceTimer(int index)
        {
            eng_lib.DshStartPerformanceTimer(index);
        }

        /// <summary>Seconds since StartPerformanceTimer of the same index.</summary>
        public static float StopPerformanceTimer(int index)
        {
            return eng_lib.DshStopPerformanceTimer(index);
        }

        /// <summary>n ANSI characters at p (at most max).</summary>
        public static string DshPtrToString(IntPtr p, int max, int n)
        {
            if (p == IntPtr.Zero || n <= 0) return "";
            return Marshal.PtrToStringAnsi(p, Math.Min(n, max));
        }

        /// <summary>The text of a NUL-terminated ANSI buffer.</summary>
        internal static string ansi(byte[] b)
        {
            int n = Array.IndexOf(b, (byte)0);
            return System.Text.Encoding.Default.GetString(b, 0, n < 0 ? b.Length : n);
        }

        /// <summary>A NUL-terminated ANSI copy of s, for the engine's byte[] parameters.</summary>
        internal static byte[] ansi(string s)
        {
            byte[] t = System.Text.Encoding.Default.GetBytes(s ?? "");
            Array.Resize(ref t, t.Length + 1);
            return t;
        }
    }

    /// <summary>SECS-II item format codes.</summary>
    public static class DshMsgConst
    {
        public const int L = 0;
        public const int B = 8;
        public const int BOOLEAN = 9;
        public const int A = 16;
        public const int I8 = 24;
        public const int I1 = 25;
        public const int I2 = 26;
        public const int I4 = 28;
        public const int F8 = 32;
        public const int F4 = 36;
        public const int U8 = 40;
        public const int U1 = 41;
        public const int U2 = 42;
        public const int U4 = 44;
    }

    /// <summary>
    /// The SECS-II item reader and writer over a DSHMSG's body. D_InitItemPut starts writing at
    /// buffer, with length as its capacity; each D_PutItem sets length to the bytes written.
    /// D_InitItemGet starts reading; each D_GetItem reads the next item. Errors are negative.
    /// </summary>
    public static class HSMS
    {
        public enum ic_type
        {
            List_ic = 0, Binary_ic = 8, Boolean_ic = 9, Ascii_ic = 16,
            I8_ic = 24, I1_ic = 25, I2_ic = 26, I4_ic = 28, F8_ic = 32, F4_ic = 36,
            U8_ic = 40, U1_ic = 41, U2_ic = 42, U4_ic = 44
        }

        public const int ERR_NO_DATA = -1;      // no item left, or a body cut short
        public const int ERR_FORMAT = -2;       // the item is not of the asked format
        public const int ERR_SIZE = -3;         // the item does not fit the destination
        public const int ERR_OVERFLOW = -4;     // the body has no room for the item
        public const int ERR_PARAM = -5;        // unknown format or bad count

        private class Cursor
        {
            public IntPtr buffer;
            public int size;
            public int pos;
        }

        [ThreadStatic] private static Cursor put_cur;
        [ThreadStatic] private static Cursor get_cur;
        private static int debug_mode;

        public static void D_SetDebugMode(int mode)
        {
            debug_mode = mode;
        }

        public static string get_ic_name(int fmt)
        {
            switch (fmt)
            {
                case DshMsgConst.L: return "L";
                case DshMsgConst.B: return "B";
                case DshMsgConst.BOOLEAN: return "BOOLEAN";
                case DshMsgConst.A: return "A";
                case DshMsgConst.I8: return "I8";
                case DshMsgConst.I1: return "I1";
                case DshMsgConst.I2: return "I2";
                case DshMsgConst.I4: return "I4";
                case DshMsgConst.F8: return "F8";
                case DshMsgConst.F4: return "F4";
                case DshMsgConst.U8: return "U8";
                case DshMsgConst.U1: return "U1";
                case DshMsgConst.U2: return "U2";
                case DshMsgConst.U4: return "U4";
            }
            return "??";
        }

        /// <summary>Bytes of one element of the format; 0 for a list or an unknown format.</summary>
        public static int item_size(int fmt)
        {
            switch (fmt)
            {
                case DshMsgConst.B: case DshMsgConst.BOOLEAN: case DshMsgConst.A: case DshMsgConst.I1: case DshMsgConst.U1: return 1;
                case DshMsgConst.I2: case DshMsgConst.U2: return 2;
                case DshMsgConst.I4: case DshMsgConst.F4: case DshMsgConst.U4: return 4;
                case DshMsgConst.I8: case DshMsgConst.F8: case DshMsgConst.U8: return 8;
            }
            return 0;
        }

        public static void D_InitItemPut(ref DSHMSG msg)
        {
            put_cur = new Cursor { buffer = msg.buffer, size = msg.length, pos = 0 };
            msg.length = 0;
        }

        public static void D_InitItemGet(ref DSHMSG msg)
        {
            get_cur = new Cursor { buffer = msg.buffer, size = msg.length, pos = 0 };
        }

        /// <summary>A list header of count items (value unused), or count elements from value.</summary>
        public static int D_PutItem(ref DSHMSG msg, int fmt, IntPtr value, int count)
        {
            if (count < 0) return ERR_PARAM;
            if (fmt == DshMsgConst.L) return put(ref msg, DshMsgConst.L, null, count);
            int n = item_size(fmt);
            if (n == 0) return ERR_PARAM;
            byte[] data = new byte[n * count];
            if (count > 0) Marshal.Copy(value, data, 0, data.Length);
            if (n > 1 && BitConverter.IsLittleEndian)
                for (int i = 0; i < count; i++) Array.Reverse(data, i * n, n);
            return put(ref msg, fmt, data, count);
        }

        public static int D_PutItem(ref DSHMSG msg, int fmt, int value, int count)
        {
            return put_number(ref msg, fmt, value, count);
        }

        public static int D_PutItem(ref DSHMSG msg, int fmt, uint value, int count)
        {
            return put_number(ref msg, fmt, value, count);
        }

        /// <summary>Text of at most count characters (A), or its bytes (B).</summary>
        public static int D_PutItem(ref DSHMSG msg, int fmt, string value, int count)
        {
            if (fmt != DshMsgConst.A && fmt != DshMsgConst.B) return ERR_FORMAT;
            byte[] t = System.Text.Encoding.Default.GetBytes(value ?? "");
            if (count < t.Length) Array.Resize(ref t, Math.Max(count, 0));
            return put(ref msg, fmt, t, t.Length);
        }

        public static int D_PutItem(ref DSHMSG msg, int fmt, byte[] value, int count)
        {
            if (fmt != DshMsgConst.A && fmt != DshMsgConst.B && fmt != DshMsgConst.BOOLEAN && fmt != DshMsgConst.I1 && fmt != DshMsgConst.U1) return ERR_FORMAT;
            if (count < 0 || count > value.Length) return ERR_PARAM;
            byte[] t = new byte[count];
            Array.Copy(value, t, count);
            return put(ref msg, fmt, t, count);
        }

        private static int put_number(ref DSHMSG msg, int fmt, long value, int count)
        {
            int n = item_size(fmt);
            if (n == 0 || fmt == DshMsgConst.A) return ERR_FORMAT;
            if (count != 1) return ERR_PARAM;
            byte[] data = new byte[n];
            if (fmt == DshMsgConst.F4)
                value = BitConverter.ToInt32(BitConverter.GetBytes((float)value), 0);
            else if (fmt == DshMsgConst.F8)
                value = BitConverter.DoubleToInt64Bits(value);
            for (int i = 0; i < n; i++) data[i] = (byte)(value >> (8 * (n - 1 - i)));
            return put(ref msg, fmt, data, 1);
        }

        /// <summary>Writes the item header and data; returns the bytes written so far.</summary>
        private static int put(ref DSHMSG msg, int fmt, byte[] data, int count)
        {
            Cursor c = put_cur;
            if (c == null || c.buffer == IntPtr.Zero) return ERR_PARAM;
            int len = fmt == DshMsgConst.L ? count : data.Length;
            int nlen = len > 0xFFFF ? 3 : len > 0xFF ? 2 : 1;
            if (len > 0xFFFFFF) return ERR_PARAM;
            if (c.pos + 1 + nlen + (fmt == DshMsgConst.L ? 0 : len) > c.size) return ERR_OVERFLOW;
            Marshal.WriteByte(c.buffer, c.pos++, (byte)((fmt << 2) | nlen));
            for (int i = nlen - 1; i >= 0; i--) Marshal.WriteByte(c.buffer, c.pos++, (byte)(len >> (8 * i)));
            if (fmt != DshMsgConst.L && len > 0)
            {
                Marshal.Copy(data, 0, c.buffer + c.pos, len);
                c.pos += len;
            }
            msg.length = c.pos;
            if (debug_mode != 0) DshDebug.hsms_log("put " + get_ic_name(fmt) + "[" + count + "]");
            return c.pos;
        }

        /// <summary>Reads the next item header: its format and its length in bytes (items for a list).</summary>
        private static int header(Cursor c, out int fmt, out int len)
        {
            fmt = 0; len = 0;
            if (c == null || c.pos >= c.size) return ERR_NO_DATA;
            byte h = Marshal.ReadByte(c.buffer, c.pos);
            int nlen = h & 3;
            if (nlen == 0 || c.pos + 1 + nlen > c.size) return ERR_NO_DATA;
            for (int i = 0; i < nlen; i++) len = (len << 8) | Marshal.ReadByte(c.buffer, c.pos + 1 + i);
            fmt = h >> 2;
            if (fmt != DshMsgConst.L && c.pos + 1 + nlen + len > c.size) return ERR_NO_DATA;
            return 1 + nlen;
        }

        /// <summary>
        /// Reads the next item as fmt: a list returns its item count; otherwise the item data
        /// (at most max bytes) is copied to dest and the data length in bytes is returned.
        /// </summary>
        public static int D_GetItem(ref DSHMSG msg, int fmt, IntPtr dest, int max)
        {
            byte[] data;
            int ret = get(fmt, max, out data);
            if (ret >= 0 && data != null && data.Length > 0) Marshal.Copy(data, 0, dest, data.Length);
            return ret;
        }

        public static int D_GetItem(ref DSHMSG msg, int fmt, byte[] dest, int max)
        {
            byte[] data;
            int ret = get(fmt, dest == null ? 0 : Math.Min(max, dest.Length), out data);
            if (ret >= 0 && data != null) Array.Copy(data, dest, data.Length);
            return ret;
        }

        /// <summary>One number of the format fmt into value; returns the element count.</summary>
        public static int D_GetItem(ref DSHMSG msg, int fmt, ref int value, int max)
        {
            long v;
            int ret = get_number(fmt, out v);
            if (ret > 0) value = (int)v;
            return ret;
        }

        public static int D_GetItem(ref DSHMSG msg, int fmt, ref uint value, int max)
        {
            long v;
            int ret = get_number(fmt, out v);
            if (ret > 0) value = (uint)v;
            return ret;
        }

        private static int get_number(int fmt, out long value)
        {
            value = 0;
            int n = item_size(fmt);
            if (n == 0 || fmt == DshMsgConst.A) return ERR_FORMAT;
            byte[] data;
            int ret = get(fmt, int.MaxValue, out data);
            if (ret < 0) return ret;
            if (data.Length < n) return 0;
            ulong u = 0;
            for (int i = 0; i < n; i++) u = (u << 8) | data[i];
            switch (fmt)
            {
                case DshMsgConst.I1: value = (sbyte)u; break;
                case DshMsgConst.I2: value = (short)u; break;
                case DshMsgConst.I4: value = (int)u; break;
                case DshMsgConst.F4: value = (long)BitConverter.ToSingle(BitConverter.GetBytes((uint)u), 0); break;
                case DshMsgConst.F8: value = (long)BitConverter.Int64BitsToDouble((long)u); break;
                default: value = (long)u; break;
            }
            return data.Length / n;
        }

        private static int get(int fmt, int max, out byte[] data)
        {
            data = null;
            Cursor c = get_cur;
            int ifmt, len;
            int h = header(c, out ifmt, out len);
            if (h < 0) return h;
            if (ifmt != fmt) return ERR_FORMAT;
            if (fmt == DshMsgConst.L)
            {
                c.pos += h;
                if (debug_mode != 0) DshDebug.hsms_log("get L[" + len + "]");
                return len;
            }
            if (len > max) return ERR_SIZE;
            data = new byte[len];
            Marshal.Copy(c.buffer + c.pos + h, data, 0, len);
            c.pos += h + len;
            if (debug_mode != 0) DshDebug.hsms_log("get " + get_ic_name(fmt) + " " + len + " bytes");
            return len;
        }
    }

    /// <summary>
    /// Base of the reply classes: sends a secondary message for the transaction trid.
    /// </summary>
    public abstract class DshResponse : DshBase
    {
        protected const int BUFF_SIZE = 65536;

        /// <summary>Sends msg (stream, function, length) with the body in buff.</summary>
        protected static int send(uint trid, ref DSHMSG msg, byte[] buff)
        {
            msg.wbit = 0;
            return eng_api.EngSendResponse(ref msg, buff, trid, null, 0);
        }

        /// <summary>Sends a reply whose body is one binary item, the ack code.</summary>
        protected static int send_ack(uint trid, int stream, int function, int ack)
        {
            DSHMSG msg = new DSHMSG();
            msg.stream = stream;
            msg.function = function;
            msg.length = 16;
            msg.buffer = Marshal.AllocHGlobal(msg.length);
            try
            {
                HSMS.D_InitItemPut(ref msg);
                int ret = HSMS.D_PutItem(ref msg, DshMsgConst.B, ack, 1);
                if (ret < 0) return ret;
                byte[] b = new byte[msg.length];
                Marshal.Copy(msg.buffer, b, 0, msg.length);
                return send(trid, ref msg, b);
            }
            finally
            {
                Marshal.FreeHGlobal(msg.buffer);
            }
        }
    }

    /// <summary>S1F16 OFLACK</summary>
    public class DshS1F16Response : DshResponse
    {
        public int response(uint trid, int oflack)
        {
            return send_ack(trid, 1, 16, oflack);
        }
    }

    /// <summary>S1F18 ONLACK</summary>
    public class DshS1F18Response : DshResponse
    {
        public int response(uint trid, int onlack)
        {
            return send_ack(trid, 1, 18, onlack);
        }
    }

    public enum eEqControlStates
    {
        OffLine = 0,
        OnLine_Local = 1,
        OnLine_Remote = 2
    }

    public enum eEqAccessModes
    {
        Manual = 0,
        Auto = 1
    }
}
