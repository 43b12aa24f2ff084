namespace DshEngClass
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;

    // Terminal messages, remote commands and spooling (S10, S2F41, S2F49, S2F43)

    //---------------------------------------------------------------------------------------------
    // Structs the engine fills or builds
    //---------------------------------------------------------------------------------------------

    /// <summary>S10F5: tid and count lines (list = char*[count]).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TTERMTEXT_INFO
    {
        public int tid;
        public int count;
        public IntPtr list;
    }

    /// <summary>One named value: name (char*, may be NULL), SECS-II format, element count, value bytes.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCP_VALUE
    {
        public IntPtr name;
        public int format;
        public int size;
        public IntPtr value;
    }

    /// <summary>S2F41 parameter; a list value (format 0) has size entries in sub_list (TCP_VALUE[]).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCMD_PARA
    {
        public IntPtr cp_name;
        public int format;
        public int size;
        public IntPtr value;
        public IntPtr sub_list;
    }

    /// <summary>S2F41: rcmd and count parameters (list = TRCMD_PARA[count]).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCMD_INFO
    {
        public IntPtr rcmd;
        public int count;
        public IntPtr list;
    }

    /// <summary>S2F42: hcack and count (cp_name, cpack) pairs, built by the engine.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCMD_HERR_INFO
    {
        public int hcack;
        public int count;
        public IntPtr list;
    }

    /// <summary>
    /// S2F49 parameter: para_list (TCP_VALUE[max(count,1)]) holds the value or the named sub
    /// parameters (multi_flag 1); data_list (TCP_VALUE[data_count]) the values of a value list.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TERCMD_PARA
    {
        public IntPtr cp_name;
        public int multi_flag;
        public int count;
        public IntPtr para_list;
        public int data_count;
        public IntPtr data_list;
    }

    /// <summary>S2F49: dataid, objspec, rcmd and count parameters (list = TERCMD_PARA[count]).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TERCMD_INFO
    {
        public uint dataid;
        public IntPtr objspec;
        public IntPtr rcmd;
        public int count;
        public IntPtr list;
    }

    /// <summary>S2F50: hcack and count (cp_name, cepack) pairs, built by the engine.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TERCMD_HERR_INFO
    {
        public int hcack;
        public int count;
        public IntPtr list;
    }

    /// <summary>One spooled stream: count functions (func_list = int[count]).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSTRE_INFO
    {
        public int stream;
        public int count;
        public IntPtr func_list;
    }

    /// <summary>S2F43: count streams (list = TSTRE_INFO[count]).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSPOOL_INFO
    {
        public int count;
        public IntPtr list;
    }

    /// <summary>S2F44 stream entry: strack, stream and count (f_code, func_err) pairs.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSTRE_ERR_INFO
    {
        public int strack;
        public int stream;
        public int count;
        public IntPtr list;
    }

    /// <summary>S2F44: rsack and count stream entries (list = TSTRE_ERR_INFO[count]).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSPOOL_ERR_INFO
    {
        public int rsack;
        public int count;
        public IntPtr list;
    }

    public static partial class DshLib
    {
        /// <summary>The ANSI text at p; "" for NULL.</summary>
        internal static string ptr_str(IntPtr p)
        {
            return p == IntPtr.Zero ? "" : Marshal.PtrToStringAnsi(p);
        }

        /// <summary>Element i of a native array of T at list.</summary>
        internal static T ptr_elem<T>(IntPtr list, int i) where T : struct
        {
            return Marshal.PtrToStructure<T>(IntPtr.Add(list, i * Marshal.SizeOf(typeof(T))));
        }
    }

    //---------------------------------------------------------------------------------------------
    // Terminal messages (S10)
    //---------------------------------------------------------------------------------------------

    /// <summary>One terminal text: sent with S10F1 (set_info) or received with S10F3 (decode).</summary>
    public class DshTermMsg : DshBase
    {
        public int tid { get; private set; }
        public string text { get; private set; }

        public DshTermMsg()
        {
            text = "";
        }

        public void set_info(int tid, string text)
        {
            this.tid = tid;
            this.text = text;
        }

        /// <summary>S10F3 body; 0, or &lt; 0 on a body of the wrong shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            int t = 0;
            byte[] buf = new byte[msg.length + 1];
            int ret = eng_lib.DshDecodeS10F3(ref msg, ref t, buf);
            trace("decode() = " + ret);
            if (ret < 0) return ret;
            tid = t;
            text = DshLib.ansi(buf);
            return 0;
        }
    }

    /// <summary>A multi-block terminal message received with S10F5.</summary>
    public class DshTermMultiMsg : DshBase
    {
        public int tid { get; private set; }
        public int count { get; private set; }
        public string[] list { get; private set; }

        public DshTermMultiMsg()
        {
            list = new string[0];
        }

        /// <summary>S10F5 body; 0, or &lt; 0 on a body of the wrong shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TTERMTEXT_INFO info = new TTERMTEXT_INFO();
            int ret = eng_lib.DshDecodeS10F5(ref msg, ref info);
            trace("decode() = " + ret);
            try
            {
                if (ret < 0) return ret;
                tid = info.tid;
                list = new string[info.count];
                for (int i = 0; i < info.count; i++)
                    list[i] = DshLib.ptr_str(Marshal.ReadIntPtr(info.list, i * IntPtr.Size));
                count = info.count;
                return 0;
            }
            finally
            {
                eng_lib.DshFreeTTERMTEXT_INFO(ref info);
            }
        }
    }

    /// <summary>Sends a terminal text to the host (S10F1); the callback gets ACKC10 of S10F2.</summary>
    public class DshS10F1Send : DshBase
    {
        private static readonly eng_api.CallbackS10F1 end_cb = end_s10f1;
        private static readonly Dictionary<uint, KeyValuePair<DshCallback.callback_s10f1, uint>> pending =
            new Dictionary<uint, KeyValuePair<DshCallback.callback_s10f1, uint>>();
        private static uint send_no;

        private readonly DshTermMsg info;

        public DshS10F1Send(DshTermMsg info)
        {
            this.info = info;
        }

        public int send_s10f1(ref int ackc10, DshCallback.callback_s10f1 callback, uint upara)
        {
            uint no;
            lock (pending)
            {
                no = ++send_no;
                pending[no] = new KeyValuePair<DshCallback.callback_s10f1, uint>(callback, upara);
            }
            int ret = eng_api.EngSendS10F1(info.tid, DshLib.ansi(info.text), ref ackc10, end_cb, no);
            trace("send_s10f1() = " + ret);
            if (ret < 0)
                lock (pending) pending.Remove(no);
            return ret;
        }

        /// <summary>info points to the int ACKC10 of the reply (end_status 0).</summary>
        private static int end_s10f1(int end_status, IntPtr info, uint no)
        {
            KeyValuePair<DshCallback.callback_s10f1, uint> p;
            lock (pending)
            {
                if (!pending.TryGetValue(no, out p)) return 0;
                pending.Remove(no);
            }
            int ackc10 = (end_status == 0 && info != IntPtr.Zero) ? Marshal.ReadInt32(info) : 0;
            return p.Key == null ? 0 : p.Key(end_status, ref ackc10, p.Value);
        }
    }

    /// <summary>S10F4 ACKC10</summary>
    public class DshS10F4Response : DshResponse
    {
        public int response(uint trid, int ackc10)
        {
            return send_ack(trid, 10, 4, ackc10);
        }
    }

    /// <summary>S10F6 ACKC10</summary>
    public class DshS10F6Response : DshResponse
    {
        public int response(uint trid, int ackc10)
        {
            return send_ack(trid, 10, 6, ackc10);
        }
    }

    //---------------------------------------------------------------------------------------------
    // Remote commands (S2F41, S2F49)
    //---------------------------------------------------------------------------------------------

    /// <summary>
    /// A named value (parameter, attribute); value holds a copy of size elements of format
    /// (a text is NUL-terminated), released on Dispose.
    /// </summary>
    public partial class DshObjPara : DshBase
    {
        public string name { get; private set; }
        public IntPtr value { get; private set; }
        public int format { get; private set; }
        public int size { get; private set; }

        internal DshObjPara(string name, int format, int size, IntPtr src)
        {
            this.name = name;
            this.format = format;
            this.size = size;
            if (src == IntPtr.Zero) return;
            int n = HSMS.item_size(format) * size;
            byte[] b = new byte[n + 1];
            Marshal.Copy(src, b, 0, n);
            value = Marshal.AllocHGlobal(n + 1);
            Marshal.Copy(b, 0, value, n + 1);
        }

        internal DshObjPara(TCP_VALUE v)
            : this(DshLib.ptr_str(v.name), v.format, v.size, v.value)
        {
        }

        protected override void free()
        {
            if (value != IntPtr.Zero) Marshal.FreeHGlobal(value);
            value = IntPtr.Zero;
        }
    }

    /// <summary>The values of one S2F41 list parameter.</summary>
    public class DshRCmdSub : DshBase
    {
        public int count { get; private set; }
        public DshObjPara[] list { get; private set; }

        internal DshRCmdSub(IntPtr sub, int n)
        {
            count = n;
            list = new DshObjPara[n];
            for (int j = 0; j < n; j++)
                list[j] = new DshObjPara(DshLib.ptr_elem<TCP_VALUE>(sub, j));
        }

        protected override void free()
        {
            foreach (DshObjPara p in list) p.Dispose();
        }
    }

    /// <summary>A remote command from the host (S2F41).</summary>
    public class DshRCmd : DshBase
    {
        public string cmd { get; private set; }
        public int count { get; private set; }
        public DshObjPara[] list { get; private set; }
        /// <summary>sub_list(i): the values of list(i) when its format is 0 (list), else Nothing.</summary>
        public DshRCmdSub[] sub_list { get; private set; }

        public DshRCmd()
        {
            list = new DshObjPara[0];
            sub_list = new DshRCmdSub[0];
        }

        /// <summary>S2F41 body; 0, or &lt; 0 on a body of the wrong shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TRCMD_INFO info = new TRCMD_INFO();
            int ret = eng_lib.DshDecodeS2F41(ref msg, ref info);
            trace("decode() = " + ret);
            try
            {
                if (ret < 0) return ret;
                cmd = DshLib.ptr_str(info.rcmd);
                list = new DshObjPara[info.count];
                sub_list = new DshRCmdSub[info.count];
                for (int i = 0; i < info.count; i++)
                {
                    TRCMD_PARA p = DshLib.ptr_elem<TRCMD_PARA>(info.list, i);
                    list[i] = new DshObjPara(DshLib.ptr_str(p.cp_name), p.format, p.size, p.value);
                    if (p.format == DshMsgConst.L)
                        sub_list[i] = new DshRCmdSub(p.sub_list, p.size);
                }
                count = info.count;
                return 0;
            }
            finally
            {
                eng_lib.DshFreeTRCMD_INFO(ref info);
            }
        }

        protected override void free()
        {
            foreach (DshObjPara p in list) p.Dispose();
            foreach (DshRCmdSub s in sub_list) if (s != null) s.Dispose();
        }
    }

    /// <summary>One parameter of an enhanced remote command (S2F49).</summary>
    public class DshERCmdPara : DshBase
    {
        public string cp_name { get; private set; }
        public int multi_flag { get; private set; }
        public int count { get; private set; }
        /// <summary>The value (para_list(0)) or, with multi_flag 1, the named sub parameters.</summary>
        public DshObjPara[] para_list { get; private set; }

        internal DshERCmdPara(TERCMD_PARA p)
        {
            cp_name = DshLib.ptr_str(p.cp_name);
            multi_flag = p.multi_flag;
            count = p.count;
            para_list = new DshObjPara[Math.Max(p.count, 1)];
            for (int j = 0; j < para_list.Length; j++)
                para_list[j] = new DshObjPara(DshLib.ptr_elem<TCP_VALUE>(p.para_list, j));
        }

        protected override void free()
        {
            foreach (DshObjPara o in para_list) o.Dispose();
        }
    }

    /// <summary>The values of an S2F49 parameter whose value is a list of values.</summary>
    public class DshERCmdData : DshBase
    {
        public int count { get; private set; }
        public DshObjPara[] data_list { get; private set; }

        internal DshERCmdData(TERCMD_PARA p)
        {
            count = p.data_count;
            data_list = new DshObjPara[p.data_count];
            for (int j = 0; j < p.data_count; j++)
                data_list[j] = new DshObjPara(DshLib.ptr_elem<TCP_VALUE>(p.data_list, j));
        }

        protected override void free()
        {
            foreach (DshObjPara o in data_list) o.Dispose();
        }
    }

    /// <summary>An enhanced remote command from the host (S2F49).</summary>
    public class DshERCmd : DshBase
    {
        public uint dataid { get; private set; }
        public string objspec { get; private set; }
        public string cmd { get; private set; }
        public int count { get; private set; }
        public DshERCmdPara[] list { get; private set; }
        /// <summary>sub_list(i): the value list of list(i), or Nothing.</summary>
        public DshERCmdData[] sub_list { get; private set; }

        public DshERCmd()
        {
            list = new DshERCmdPara[0];
            sub_list = new DshERCmdData[0];
        }

        /// <summary>S2F49 body; 0, or &lt; 0 on a body of the wrong shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TERCMD_INFO info = new TERCMD_INFO();
            int ret = eng_lib.DshDecodeS2F49(ref msg, ref info);
            trace("decode() = " + ret);
            try
            {
                if (ret < 0) return ret;
                dataid = info.dataid;
                objspec = DshLib.ptr_str(info.objspec);
                cmd = DshLib.ptr_str(info.rcmd);
                list = new DshERCmdPara[info.count];
                sub_list = new DshERCmdData[info.count];
                for (int i = 0; i < info.count; i++)
                {
                    TERCMD_PARA p = DshLib.ptr_elem<TERCMD_PARA>(info.list, i);
                    list[i] = new DshERCmdPara(p);
                    if (p.data_count > 0)
                        sub_list[i] = new DshERCmdData(p);
                }
                count = info.count;
                return 0;
            }
            finally
            {
                eng_lib.DshFreeTERCMD_INFO(ref info);
            }
        }

        protected override void free()
        {
            foreach (DshERCmdPara p in list) p.Dispose();
            foreach (DshERCmdData d in sub_list) if (d != null) d.Dispose();
        }
    }

    /// <summary>One parameter error of a remote command reply.</summary>
    public class DshRCmdAck : DshBase
    {
        public string cp_name { get; private set; }
        public int cp_ack { get; private set; }

        internal DshRCmdAck(string cp_name, int cp_ack)
        {
            this.cp_name = cp_name;
            this.cp_ack = cp_ack;
        }
    }

    /// <summary>The reply data of S2F42 and S2F50: HCACK and the parameter errors.</summary>
    public class DshRCmdRsp : DshBase
    {
        public int hcack { get; private set; }
        public int count { get { return list.Length; } }
        public DshRCmdAck[] list { get; private set; }

        public DshRCmdRsp(int hcack)
        {
            this.hcack = hcack;
            list = new DshRCmdAck[0];
        }

        public void add_ack(string cpname, int cpack)
        {
            DshRCmdAck[] l = list;
            Array.Resize(ref l, l.Length + 1);
            l[l.Length - 1] = new DshRCmdAck(cpname, cpack);
            list = l;
        }

        protected override void free()
        {
            foreach (DshRCmdAck a in list) a.Dispose();
        }
    }

    /// <summary>S2F42 HCACK and CPACKs</summary>
    public class DshS2F42Response : DshResponse
    {
        public int response(uint trid, DshRCmdRsp rsp)
        {
            TRCMD_HERR_INFO info = new TRCMD_HERR_INFO();
            eng_lib.DshInitTRCMD_HERR_INFO(ref info, rsp.hcack, rsp.count);
            try
            {
                for (int i = 0; i < rsp.count; i++)
                    eng_lib.DshPutTRCMD_HERR_PARA(ref info, i, rsp.list[i].cp_name, rsp.list[i].cp_ack);
                DSHMSG msg = new DSHMSG();
                byte[] buff = new byte[BUFF_SIZE];
                int ret = eng_lib.DshMakeS2F41HResponse(ref info, ref msg, buff, BUFF_SIZE);
                if (ret < 0) return ret;
                return send(trid, ref msg, buff);
            }
            finally
            {
                eng_lib.DshFreeTRCMD_HERR_INFO(ref info);
            }
        }
    }

    /// <summary>S2F50 HCACK and CEPACKs</summary>
    public class DshS2F50Response : DshResponse
    {
        public int response(uint trid, DshRCmdRsp rsp)
        {
            TERCMD_HERR_INFO info = new TERCMD_HERR_INFO();
            eng_lib.DshInitTERCMD_HERR_INFO(ref info, rsp.hcack, rsp.count);
            try
            {
                for (int i = 0; i < rsp.count; i++)
                    eng_lib.DshPutTERCMD_HERR_PARA(ref info, i, DshLib.ansi(rsp.list[i].cp_name), rsp.list[i].cp_ack);
                DSHMSG msg = new DSHMSG();
                byte[] buff = new byte[BUFF_SIZE];
                int ret = eng_lib.DshMakeS2F49Response(ref info, ref msg, buff, BUFF_SIZE);
                if (ret < 0) return ret;
                return send(trid, ref msg, buff);
            }
            finally
            {
                eng_lib.DshFreeTERCMD_HERR_INFO(ref info);
            }
        }
    }

    //---------------------------------------------------------------------------------------------
    // Spooling (S2F43, SPOOL window)
    //---------------------------------------------------------------------------------------------

    /// <summary>One stream and its functions.</summary>
    public class DshSpoolUnit : DshBase
    {
        public int stream { get; set; }
        public int count { get; private set; }
        public int[] func_list { get; private set; }

        public DshSpoolUnit()
        {
            func_list = new int[0];
        }

        internal void add(int f)
        {
            int[] l = func_list;
            if (count == l.Length) Array.Resize(ref l, l.Length + 16);
            l[count] = f;
            func_list = l;
            count++;
        }

        internal void clear()
        {
            count = 0;
        }
    }

    /// <summary>
    /// The spool settings the program gives the engine: list(s) collects the functions of stream s
    /// (add_func, clear_stream) until set(s) hands them over.
    /// </summary>
    public class DshSpool : DshBase
    {
        public DshSpoolUnit[] list { get; private set; }

        public DshSpool()
        {
            list = new DshSpoolUnit[128];
        }

        /// <summary>Writes the spooled functions of stream into func_list; their count, or &lt; 0.</summary>
        public int get(int stream, int[] func_list)
        {
            return eng_api.EngGetSpoolInfo(stream, func_list);
        }

        public void add_func(int stream, int func)
        {
            if (list[stream] == null) list[stream] = new DshSpoolUnit { stream = stream };
            list[stream].add(func);
        }

        public void clear_stream(int stream)
        {
            if (list[stream] != null) list[stream].clear();
        }

        /// <summary>Makes the collected functions of stream the engine's spool setting.</summary>
        public int set(int stream)
        {
            DshSpoolUnit u = list[stream];
            int ret = u == null ? eng_api.EngSetSpoolInfo(stream, 0, new int[0])
                                : eng_api.EngSetSpoolInfo(stream, u.count, u.func_list);
            trace("set(" + stream + ") = " + ret);
            return ret;
        }

        public int reset(int stream)
        {
            return eng_api.EngResetSpoolInfo(stream);
        }

        public int reset()
        {
            return eng_api.EngResetAllSpoolInfo();
        }

        protected override void free()
        {
            foreach (DshSpoolUnit u in list) if (u != null) u.Dispose();
        }
    }

    /// <summary>The streams and functions of a host spool request (S2F43).</summary>
    public class DshSpoolList : DshBase
    {
        public int count { get; private set; }
        public DshSpoolUnit[] list { get; private set; }

        public DshSpoolList()
        {
            list = new DshSpoolUnit[0];
        }

        /// <summary>S2F43 body; 0, or &lt; 0 on a body of the wrong shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TSPOOL_INFO info = new TSPOOL_INFO();
            int ret = eng_lib.DshDecodeS2F43(ref msg, ref info);
            trace("decode() = " + ret);
            try
            {
                if (ret < 0) return ret;
                list = new DshSpoolUnit[info.count];
                for (int i = 0; i < info.count; i++)
                {
                    TSTRE_INFO s = DshLib.ptr_elem<TSTRE_INFO>(info.list, i);
                    list[i] = new DshSpoolUnit { stream = s.stream };
                    for (int j = 0; j < s.count; j++)
                        list[i].add(Marshal.ReadInt32(s.func_list, j * 4));
                }
                count = info.count;
                return 0;
            }
            finally
            {
                eng_lib.DshFreeTSPOOL_INFO(ref info);
            }
        }

        protected override void free()
        {
            foreach (DshSpoolUnit u in list) u.Dispose();
        }
    }

    /// <summary>One stream entry of the S2F44 reply; func is kept by the program, not sent.</summary>
    public class DshSpoolRspUnit : DshSpoolUnit
    {
        public int strack { get; set; }
        public int func { get; set; }
    }

    /// <summary>The reply data of S2F44: RSPACK and the stream entries.</summary>
    public class DshSpoolRsp : DshBase
    {
        public int rsack { get; private set; }
        public int count { get { return list.Length; } }
        public DshSpoolRspUnit[] list { get; private set; }

        public DshSpoolRsp(int rsack)
        {
            this.rsack = rsack;
            list = new DshSpoolRspUnit[0];
        }

        public void add(DshSpoolRspUnit unit)
        {
            DshSpoolRspUnit[] l = list;
            Array.Resize(ref l, l.Length + 1);
            l[l.Length - 1] = unit;
            list = l;
        }

        protected override void free()
        {
            foreach (DshSpoolRspUnit u in list) u.Dispose();
        }
    }

    /// <summary>S2F44 RSPACK and stream errors</summary>
    public class DshS2F44Response : DshResponse
    {
        public int response(uint trid, DshSpoolRsp rsp)
        {
            TSPOOL_ERR_INFO info = new TSPOOL_ERR_INFO();
            eng_lib.DshInitTSPOOL_ERR_INFO(ref info, rsp.rsack, rsp.count);
            try
            {
                foreach (DshSpoolRspUnit u in rsp.list)
                {
                    TSTRE_ERR_INFO s = new TSTRE_ERR_INFO();
                    eng_lib.DshInitTSTRE_ERR_INFO(ref s, u.strack, u.stream, u.count);
                    for (int j = 0; j < u.count; j++)
                        eng_lib.DshPutTSTRE_ERR_INFO(ref s, u.func_list[j], u.strack);
                    eng_lib.DshPutTSPOOL_ERR_INFO(ref info, ref s);
                    eng_lib.DshFreeTSTRE_ERR_INFO(ref s);
                }
                DSHMSG msg = new DSHMSG();
                byte[] buff = new byte[BUFF_SIZE];
                int ret = eng_lib.DshMakeS2F43Response(ref info, ref msg, buff, BUFF_SIZE);
                if (ret < 0) return ret;
                return send(trid, ref msg, buff);
            }
            finally
            {
                eng_lib.DshFreeTSPOOL_ERR_INFO(ref info);
            }
        }
    }
}
