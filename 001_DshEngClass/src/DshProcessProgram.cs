namespace DshEngClass
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Threading;

    // Process programs, formatted process programs and recipes (S7, S15)

    // ----- structs the engine fills or reads -----

    /// <summary>A process program: PPID and PPBODY as ANSI texts.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPP_INFO
    {
        public IntPtr ppid;
        public IntPtr ppbody;
    }

    /// <summary>S7F1: the PPID and the length the host asks room for.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPPINQ_INFO
    {
        public IntPtr ppid;
        public uint length;
    }

    /// <summary>S7F27: the PPID and count entries of TPP_PVS at list (built by the engine).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPP_PVS_LIST
    {
        public IntPtr ppid;
        public int count;
        public IntPtr list;
    }

    /// <summary>A formatted process program: ccode_count entries of TFPP_CCODE at ccode_list.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TFPP_INFO
    {
        public IntPtr ppid;
        public IntPtr mdln;
        public IntPtr softrev;
        public int ccode_count;
        public IntPtr ccode_list;
    }

    /// <summary>One command code (ccode_size elements of ccode_fmt) and its ppara_count parameters.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TFPP_CCODE
    {
        public int ccode_fmt;
        public int ccode_size;
        public IntPtr ccode;
        public int ppara_count;
        public IntPtr ppara_list;
    }

    /// <summary>One process parameter: size elements of format fmt at value.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TFPP_PPARA
    {
        public int fmt;
        public int size;
        public IntPtr value;
    }

    /// <summary>A recipe: id, body and para_count entries of TRCP_PARA at para_list.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_INFO
    {
        public IntPtr rcpid;
        public IntPtr rcpbody;
        public int para_count;
        public IntPtr para_list;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_PARA
    {
        public IntPtr name;
        public int format;
        public int size;
        public IntPtr value;
    }

    /// <summary>One error of a recipe reply.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_ERR
    {
        public int errcode;
        public IntPtr errtext;
    }

    /// <summary>RMACK and count entries of TRCP_ERR at list.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_ERR_INFO
    {
        public int rmack;
        public int count;
        public IntPtr list;
    }

    /// <summary>S15F3: RMNSSPEC and RMNSCMD.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_ACT_INFO
    {
        public IntPtr rcpid;
        public int cmd;
    }

    /// <summary>S15F5: the recipe and its new id.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_RENAME_INFO
    {
        public IntPtr rcpid;
        public IntPtr new_rcpid;
    }

    /// <summary>S15F17: the recipe and the section code.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_RETRIEVE_INFO
    {
        public IntPtr rcpid;
        public int seccode;
    }

    /// <summary>S15F8: RMSPACE, RMACK and errors.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_S15F8_INFO
    {
        public uint rmspace;
        public TRCP_ERR_INFO err;
    }

    /// <summary>S15F10: RCPSTATE, RCPVERS, RMACK and errors.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_S15F10_INFO
    {
        public int rcpstate;
        public IntPtr rcpver;
        public TRCP_ERR_INFO err;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_ATTR
    {
        public IntPtr attrid;
        public int format;
        public int size;
        public IntPtr value;
    }

    /// <summary>A recipe section: its name and attr_count entries of TRCP_ATTR at attr_list.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_SECNM
    {
        public IntPtr secnm;
        public int attr_count;
        public IntPtr attr_list;
    }

    /// <summary>
    /// S15F18: q_count (0 or 1) tells whether the recipe data is there; then m_secnm (one
    /// TRCP_SECNM), rcpbody and s_count sections; RMACK and err_count entries of TRCP_ERR.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCP_S15F18_INFO
    {
        public int q_count;
        public IntPtr m_secnm;
        public IntPtr rcpbody;
        public int s_count;
        public IntPtr secnm_list;
        public int rmack;
        public int err_count;
        public IntPtr err_list;
    }

    // ----- helpers -----

    /// <summary>Shared code of the PP, FPP and recipe classes.</summary>
    internal static class DshPpLib
    {
        /// <summary>The text at p ("" for none).</summary>
        internal static string str(IntPtr p)
        {
            return p == IntPtr.Zero ? "" : Marshal.PtrToStringAnsi(p);
        }

        /// <summary>The i-th struct of an engine array.</summary>
        internal static T item<T>(IntPtr list, int i)
        {
            return (T)Marshal.PtrToStructure(list + i * Marshal.SizeOf(typeof(T)), typeof(T));
        }

        /// <summary>Copies count text ids of the engine's array into ids (and names).</summary>
        internal static int id_list(int count, int ret, IntPtr list, string[] ids, string[] names, int max)
        {
            if (ret < 0) return ret;
            if (count <= 0 || list == IntPtr.Zero) return 0;
            int n = Math.Min(count, Math.Min(max, ids.Length));
            for (int i = 0; i < n; i++)
            {
                ids[i] = str(Marshal.ReadIntPtr(list, i * IntPtr.Size));
                if (names != null && i < names.Length) names[i] = ids[i];
            }
            return n;
        }

        /// <summary>The bytes of size elements of the format at p.</summary>
        internal static byte[] bytes(IntPtr p, int fmt, int size)
        {
            int n = size * HSMS.item_size(fmt);
            byte[] b = new byte[n > 0 ? n : 0];
            if (b.Length > 0 && p != IntPtr.Zero) Marshal.Copy(p, b, 0, b.Length);
            return b;
        }

        /// <summary>The ANSI bytes of s, without NUL.</summary>
        internal static byte[] text(string s)
        {
            return System.Text.Encoding.Default.GetBytes(s ?? "");
        }

        internal static List<DshRcpErr> errors(TRCP_ERR_INFO e)
        {
            List<DshRcpErr> l = new List<DshRcpErr>();
            for (int i = 0; i < e.count && e.list != IntPtr.Zero; i++)
            {
                TRCP_ERR r = item<TRCP_ERR>(e.list, i);
                l.Add(new DshRcpErr(r.errcode, str(r.errtext)));
            }
            return l;
        }
    }

    /// <summary>
    /// Value buffers a class hands out as IntPtr (raw bytes of the format, plus a NUL); all are
    /// released together.
    /// </summary>
    internal sealed class DshValueBlocks
    {
        private readonly List<IntPtr> blocks = new List<IntPtr>();

        internal IntPtr add(byte[] data)
        {
            IntPtr p = Marshal.AllocHGlobal(data.Length + 1);
            Marshal.Copy(data, 0, p, data.Length);
            Marshal.WriteByte(p, data.Length, 0);
            lock (blocks) blocks.Add(p);
            return p;
        }

        internal void clear()
        {
            lock (blocks)
            {
                foreach (IntPtr p in blocks) Marshal.FreeHGlobal(p);
                blocks.Clear();
            }
        }
    }

    /// <summary>
    /// The sends of S7 and S15 in flight: the engine calls back with the request number as upara;
    /// the delegates given to the engine are these static ones.
    /// </summary>
    internal static class DshPpRequest
    {
        internal delegate int Done(int end_status, IntPtr info);

        internal const int WAIT_MS = 60000;
        /// <summary>send_wait's result when no callback came within WAIT_MS.</summary>
        internal const int WAIT_TIMEOUT = -1;

        private static readonly Dictionary<uint, Done> table = new Dictionary<uint, Done>();
        private static uint last;

        internal static readonly eng_api.CallbackS7F1 s7f1 = end;
        internal static readonly eng_api.CallbackS7F3 s7f3 = end;
        internal static readonly eng_api.CallbackS7F5 s7f5 = end;
        internal static readonly eng_api.CallbackS7F23 s7f23 = end;
        internal static readonly eng_api.CallbackS7F25 s7f25 = end;
        internal static readonly eng_api.CallbackS7F27 s7f27 = end;
        internal static readonly eng_api.CallbackS7F29 s7f29 = end;
        internal static readonly eng_api.CallbackS15F3 s15f3 = end;
        internal static readonly eng_api.CallbackS15F5 s15f5 = end;
        internal static readonly eng_api.CallbackS15F7 s15f7 = end;
        internal static readonly eng_api.CallbackS15F9 s15f9 = end;
        internal static readonly eng_api.CallbackS15F13 s15f13 = end;
        internal static readonly eng_api.CallbackS15F17 s15f17 = end;

        internal static uint add(Done done)
        {
            lock (table)
            {
                uint no = ++last;
                table[no] = done;
                return no;
            }
        }

        /// <summary>Drops the request when the send failed (ret &lt; 0); returns ret.</summary>
        internal static int sent(uint no, int ret)
        {
            if (ret < 0)
                lock (table) table.Remove(no);
            return ret;
        }

        private static int end(int end_status, IntPtr info, uint no)
        {
            Done done;
            lock (table)
            {
                if (!table.TryGetValue(no, out done)) return 0;
                table.Remove(no);
            }
            return done(end_status, info);
        }

        /// <summary>Waits for the callback of request no; returns its end_status.</summary>
        internal static int wait(uint no, int ret, ManualResetEvent ev, ref int end_status)
        {
            if (sent(no, ret) < 0) return ret;
            if (!ev.WaitOne(WAIT_MS))
            {
                lock (table) table.Remove(no);
                return WAIT_TIMEOUT;
            }
            return end_status;
        }

        /// <summary>The int the engine's info points to (an ack or grant code).</summary>
        internal static int code(IntPtr info)
        {
            return info == IntPtr.Zero ? 0 : Marshal.ReadInt32(info);
        }
    }

    // ----- process programs (S7F1, S7F3, S7F5) -----

    /// <summary>A process program: PPID and PPBODY, stored in the engine by set and read by get.</summary>
    public class DshPP : DshBase
    {
        public string ppid { get; private set; } = "";
        public string ppbody { get; set; } = "";

        public DshPP()
        {
        }

        public DshPP(string id)
        {
            ppid = id;
        }

        public int get_id_list(string[] id_list, string[] name_list, int max)
        {
            IntPtr list = IntPtr.Zero;
            int count = eng_api.EngGetPpCount();
            int ret = eng_api.EngGetPpList(ref list);
            return DshPpLib.id_list(count, ret, list, id_list, name_list, max);
        }

        public int alloc_id(string id)
        {
            int index = 0;
            return eng_api.EngAllocPpInfo(DshLib.ansi(id), ref index);
        }

        /// <summary>Selects the PP id: its stored body is read when there is one.</summary>
        public int set_id(string id)
        {
            ppid = id;
            ppbody = "";
            return get(id);
        }

        public int set()
        {
            byte[] id = DshLib.ansi(ppid);
            byte[] body = DshLib.ansi(ppbody);
            TPP_INFO info = new TPP_INFO();
            eng_lib.DshInitPpInfo(ref info, DshMsgConst.A, id.Length - 1, id, DshMsgConst.A, body.Length - 1, body);
            try
            {
                int ret = eng_api.EngSetPpInfo(ref info);
                trace("set(" + ppid + ") = " + ret);
                return ret;
            }
            finally
            {
                eng_lib.DshFreeTPP_INFO(ref info);
            }
        }

        public int get(string id)
        {
            TPP_INFO info = new TPP_INFO();
            int ret = eng_api.EngGetPpInfo(DshLib.ansi(id), ref info);
            if (ret < 0) return ret;
            copy(info);
            eng_lib.DshFreeTPP_INFO(ref info);
            return ret;
        }

        public int delete(string id)
        {
            return eng_api.EngDelPpInfo(DshLib.ansi(id));
        }

        /// <summary>The state of the PP ppid (a negative value is an engine error).</summary>
        public int state
        {
            get
            {
                int st = 0;
                int ret = eng_api.EngGetPpState(DshLib.ansi(ppid), ref st);
                return ret < 0 ? ret : st;
            }
            set { eng_api.EngSetPpState(DshLib.ansi(ppid), value); }
        }

        /// <summary>S7F3 from the host: PPID and PPBODY. 0, or &lt; 0 for a body of another shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TPP_INFO info = new TPP_INFO();
            int ret = eng_lib.DshDecodeS7F3(ref msg, ref info);
            if (ret < 0) return ret;
            copy(info);
            eng_lib.DshFreeTPP_INFO(ref info);
            return 0;
        }

        internal void copy(TPP_INFO info)
        {
            ppid = DshPpLib.str(info.ppid);
            ppbody = DshPpLib.str(info.ppbody);
        }
    }

    /// <summary>S7F1 from the host: the PPID and the length it wants to send.</summary>
    public class DshPPI : DshBase
    {
        public string id { get; private set; } = "";
        public uint length { get; private set; }

        public int decode(ref DSHMSG msg)
        {
            TPPINQ_INFO info = new TPPINQ_INFO();
            int ret = eng_lib.DshDecodeS7F1(ref msg, ref info);
            if (ret < 0) return ret;
            id = DshPpLib.str(info.ppid);
            length = info.length;
            eng_lib.DshFreePpInqInfo(ref info);
            return 0;
        }
    }

    /// <summary>A list of texts.</summary>
    public class DshStrList : DshBase
    {
        public string[] list = new string[0];

        public int count
        {
            get { return list.Length; }
        }
    }

    /// <summary>S7F27: the verification results of one PP, kept in the engine's TPP_PVS_LIST.</summary>
    public class DshPVSList : DshBase
    {
        internal TPP_PVS_LIST info;

        public DshPVSList(string ppid)
        {
            eng_lib.DshInitTPP_PVS_LIST(ref info, DshLib.ansi(ppid), 0);
        }

        public int add(int ackc7a, int seqnum, string errw7)
        {
            return eng_lib.DshAddTPP_PVS_LIST(ref info, ackc7a, seqnum, DshLib.ansi(errw7));
        }

        protected override void free()
        {
            eng_lib.DshFreeTPP_PVS_LIST(ref info);
        }
    }

    /// <summary>S7F1 Process Program Load Inquire; the callback gets PPGNT.</summary>
    public class DshS7F1Send : DshBase
    {
        public int send_S7F1(string ppid, uint length, ref int ackc7, DshCallback.callback_s7f1 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) =>
            {
                int ack = DshPpRequest.code(info);
                return callback(st, ref ack, upara);
            });
            return DshPpRequest.sent(no, eng_api.EngSendS7F1(DshLib.ansi(ppid), length, ref ackc7, DshPpRequest.s7f1, no));
        }
    }

    /// <summary>S7F3 Process Program Send of the PP the engine holds under pp.ppid; the callback gets ACKC7.</summary>
    public class DshS7F3Send : DshBase
    {
        private readonly DshPP pp;

        public DshS7F3Send(DshPP pp)
        {
            this.pp = pp;
        }

        public int send_S7F3(ref int ackc7, DshCallback.callback_s7f3 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) =>
            {
                int ack = DshPpRequest.code(info);
                return callback(st, ref ack, upara);
            });
            return DshPpRequest.sent(no, eng_api.EngSendS7F3(DshLib.ansi(pp.ppid), ref ackc7, DshPpRequest.s7f3, no));
        }
    }

    /// <summary>S7F5 Process Program Request; the host's PP (S7F6) is copied into reply for the callback.</summary>
    public class DshS7F5Send : DshBase
    {
        public int send_S7F5(string ppid, DshPP reply, DshCallback.callback_s7f5 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) =>
            {
                if (st == 0 && info != IntPtr.Zero)
                    reply.copy((TPP_INFO)Marshal.PtrToStructure(info, typeof(TPP_INFO)));
                DshPP r = reply;
                return callback(st, ref r, upara);
            });
            TPP_INFO dummy = new TPP_INFO();
            return DshPpRequest.sent(no, eng_api.EngSendS7F5(DshLib.ansi(ppid), ref dummy, DshPpRequest.s7f5, no));
        }
    }

    /// <summary>S7F27 Process Program Verification Send.</summary>
    public class DshS7F27Send : DshBase
    {
        /// <summary>The reply S7F28 has no body; dummy is not written.</summary>
        public int send_s7f27(DshPVSList list, ref int dummy, DshCallback.callback_s7f27 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) => callback(st, upara));
            return DshPpRequest.sent(no, eng_api.EngSendS7F27(ref list.info, DshPpRequest.s7f27, no));
        }
    }

    /// <summary>S7F29 Process Program Verification Inquire; the callback gets PPGNT.</summary>
    public class DshS7F29Send : DshBase
    {
        public int send_S7F29(uint length, ref int ppgnt, DshCallback.callback_s7f29 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) =>
            {
                int g = DshPpRequest.code(info);
                return callback(st, ref g, upara);
            });
            return DshPpRequest.sent(no, eng_api.EngSendS7F29(length, ref ppgnt, DshPpRequest.s7f29, no));
        }
    }

    /// <summary>S7F2 PPGNT</summary>
    public class DshS7F2Response : DshResponse
    {
        public int response(uint trid, int ppgnt)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS7F1Response((byte)ppgnt, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S7F4 ACKC7</summary>
    public class DshS7F4Response : DshResponse
    {
        public int response(uint trid, int ackc7)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS7F3Response((byte)ackc7, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    // ----- formatted process programs (S7F23, S7F25) -----

    /// <summary>One process parameter of an FPP: size elements of format at value.</summary>
    public class DshFppPara
    {
        public IntPtr value;
        public int format;
        public int size;
        internal byte[] data;
    }

    /// <summary>One command code of an FPP and its parameters.</summary>
    public class DshFppCCode
    {
        public IntPtr ccode;
        public int ccode_format;
        public int ccode_size;
        internal byte[] data;
        internal readonly List<DshFppPara> paras = new List<DshFppPara>();

        public int para_count
        {
            get { return paras.Count; }
        }

        public DshFppPara para_list(int j)
        {
            return paras[j];
        }
    }

    /// <summary>
    /// A formatted process program: PPID, MDLN, SOFTREV and command codes with their parameters.
    /// Setting id starts a new, empty record of that id.
    /// </summary>
    public class DshFPP : DshBase
    {
        private readonly List<DshFppCCode> ccodes = new List<DshFppCCode>();
        private readonly DshValueBlocks blocks = new DshValueBlocks();

        public string fppid { get; private set; } = "";
        public string mdln { get; set; } = "";
        public string softrev { get; set; } = "";

        public DshFPP()
        {
        }

        public DshFPP(string id)
        {
            fppid = id;
        }

        public string id
        {
            get { return fppid; }
            set
            {
                clear();
                fppid = value;
            }
        }

        public string name
        {
            get { return fppid; }
        }

        public int ccode_count
        {
            get { return ccodes.Count; }
        }

        public DshFppCCode ccode_list(int i)
        {
            return ccodes[i];
        }

        /// <summary>Adds a command code (text); returns its index.</summary>
        public int add_ccode(string ccode)
        {
            byte[] b = DshPpLib.text(ccode);
            ccodes.Add(new DshFppCCode { ccode = blocks.add(b), ccode_format = DshMsgConst.A, ccode_size = b.Length, data = b });
            return ccodes.Count - 1;
        }

        /// <summary>Adds a text parameter (A) to command code index.</summary>
        public int add_para(int index, string value)
        {
            byte[] b = DshPpLib.text(value);
            return add_para(index, DshMsgConst.A, b.Length, b);
        }

        /// <summary>Adds an I4 parameter to command code index.</summary>
        public int add_para(int index, int value)
        {
            return add_para(index, DshMsgConst.I4, 1, BitConverter.GetBytes(value));
        }

        /// <summary>Adds a U4 parameter to command code index.</summary>
        public int add_para(int index, uint value)
        {
            return add_para(index, DshMsgConst.U4, 1, BitConverter.GetBytes(value));
        }

        private int add_para(int index, int fmt, int size, byte[] b)
        {
            if (index < 0 || index >= ccodes.Count) return -1;
            ccodes[index].paras.Add(new DshFppPara { value = blocks.add(b), format = fmt, size = size, data = b });
            return ccodes[index].paras.Count - 1;
        }

        public int get_id_list(string[] id_list, string[] name_list, int max)
        {
            IntPtr list = IntPtr.Zero;
            int count = eng_api.EngGetFppCount();
            int ret = eng_api.EngGetFppList(ref list);
            return DshPpLib.id_list(count, ret, list, id_list, name_list, max);
        }

        public int alloc_id(string id)
        {
            int index = 0;
            return eng_api.EngAllocFppInfo(DshLib.ansi(id), ref index);
        }

        public int set()
        {
            TFPP_INFO info = new TFPP_INFO();
            int ret = make(ref info);
            try
            {
                if (ret >= 0) ret = eng_api.EngSetFppInfo(ref info);
                trace("set(" + fppid + ") = " + ret);
                return ret;
            }
            finally
            {
                eng_lib.DshFreeTFPP_INFO(ref info);
            }
        }

        public int get(string id)
        {
            TFPP_INFO info = new TFPP_INFO();
            int ret = eng_api.EngGetFppInfo(DshLib.ansi(id), ref info);
            if (ret < 0) return ret;
            copy(info);
            eng_lib.DshFreeTFPP_INFO(ref info);
            return ret;
        }

        public int delete(string id)
        {
            return eng_api.EngDelFppInfo(DshLib.ansi(id));
        }

        /// <summary>The state of the FPP fppid (a negative value is an engine error).</summary>
        public int state
        {
            get
            {
                int st = 0;
                int ret = eng_api.EngGetFppState(DshLib.ansi(fppid), ref st);
                return ret < 0 ? ret : st;
            }
            set { eng_api.EngSetFppState(DshLib.ansi(fppid), value); }
        }

        /// <summary>S7F23 from the host. 0, or &lt; 0 for a body of another shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TFPP_INFO info = new TFPP_INFO();
            int ret = eng_lib.DshDecodeS7F23(ref msg, ref info);
            if (ret < 0) return ret;
            copy(info);
            eng_lib.DshFreeTFPP_INFO(ref info);
            return 0;
        }

        /// <summary>Builds the engine's TFPP_INFO of this record; release it with DshFreeTFPP_INFO.</summary>
        internal int make(ref TFPP_INFO info)
        {
            eng_lib.DshInitFppInfo(ref info, DshLib.ansi(fppid), DshLib.ansi(mdln), DshLib.ansi(softrev), ccodes.Count);
            for (int i = 0; i < ccodes.Count; i++)
            {
                DshFppCCode c = ccodes[i];
                int ret = eng_lib.DshPutFppCCode(ref info, c.ccode_format, c.ccode_size, c.ccode_size, c.data, c.paras.Count);
                if (ret < 0) return ret;
                foreach (DshFppPara p in c.paras)
                {
                    ret = eng_lib.DshPutFppPParaInfo(ref info, i, p.format, p.size, p.size, p.data);
                    if (ret < 0) return ret;
                }
            }
            return 0;
        }

        internal void copy(TFPP_INFO info)
        {
            clear();
            fppid = DshPpLib.str(info.ppid);
            mdln = DshPpLib.str(info.mdln);
            softrev = DshPpLib.str(info.softrev);
            for (int i = 0; i < info.ccode_count && info.ccode_list != IntPtr.Zero; i++)
            {
                TFPP_CCODE c = DshPpLib.item<TFPP_CCODE>(info.ccode_list, i);
                byte[] b = DshPpLib.bytes(c.ccode, c.ccode_fmt, c.ccode_size);
                DshFppCCode cc = new DshFppCCode { ccode = blocks.add(b), ccode_format = c.ccode_fmt, ccode_size = c.ccode_size, data = b };
                for (int j = 0; j < c.ppara_count && c.ppara_list != IntPtr.Zero; j++)
                {
                    TFPP_PPARA p = DshPpLib.item<TFPP_PPARA>(c.ppara_list, j);
                    byte[] v = DshPpLib.bytes(p.value, p.fmt, p.size);
                    cc.paras.Add(new DshFppPara { value = blocks.add(v), format = p.fmt, size = p.size, data = v });
                }
                ccodes.Add(cc);
            }
        }

        private void clear()
        {
            ccodes.Clear();
            blocks.clear();
            mdln = "";
            softrev = "";
        }

        protected override void free()
        {
            ccodes.Clear();
            blocks.clear();
        }
    }

    /// <summary>S7F23 Formatted Process Program Send of fpp; the callback (or send_wait) gets ACKC7.</summary>
    public class DshS7F23Send : DshBase
    {
        private readonly DshFPP fpp;

        public DshS7F23Send(DshFPP fpp)
        {
            this.fpp = fpp;
        }

        public int send(ref int ackc7, DshCallback.callback_s7f23 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) =>
            {
                int ack = DshPpRequest.code(info);
                return callback(st, ref ack, upara);
            });
            return DshPpRequest.sent(no, send(no, ref ackc7));
        }

        /// <summary>Sends and waits for the reply: returns its end_status and sets ackc7.</summary>
        public int send_wait(ref int ackc7)
        {
            int end_status = 0, ack = 0;
            using (ManualResetEvent ev = new ManualResetEvent(false))
            {
                uint no = DshPpRequest.add((st, info) =>
                {
                    end_status = st;
                    ack = DshPpRequest.code(info);
                    ev.Set();
                    return 0;
                });
                int ret = DshPpRequest.wait(no, send(no, ref ackc7), ev, ref end_status);
                if (ret == 0) ackc7 = ack;
                return ret;
            }
        }

        private int send(uint no, ref int ackc7)
        {
            TFPP_INFO info = new TFPP_INFO();
            int ret = fpp.make(ref info);
            try
            {
                if (ret >= 0) ret = eng_api.EngSendS7F23(ref info, ref ackc7, DshPpRequest.s7f23, no);
                return ret;
            }
            finally
            {
                eng_lib.DshFreeTFPP_INFO(ref info);
            }
        }
    }

    /// <summary>S7F25 Formatted Process Program Request; the host's FPP (S7F26) is copied into reply.</summary>
    public class DshS7F25Send : DshBase
    {
        private readonly string ppid;

        public DshS7F25Send(string ppid)
        {
            this.ppid = ppid;
        }

        public int send(DshFPP reply, DshCallback.callback_s7f25 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) =>
            {
                if (st == 0) copy(reply, info);
                DshFPP r = reply;
                return callback(st, ref r, upara);
            });
            TFPP_INFO dummy = new TFPP_INFO();
            return DshPpRequest.sent(no, eng_api.EngSendS7F25(DshLib.ansi(ppid), ref dummy, DshPpRequest.s7f25, no));
        }

        /// <summary>Sends and waits for the reply: returns its end_status; reply holds the FPP when 0.</summary>
        public int send_wait(DshFPP reply)
        {
            int end_status = 0;
            using (ManualResetEvent ev = new ManualResetEvent(false))
            {
                uint no = DshPpRequest.add((st, info) =>
                {
                    end_status = st;
                    if (st == 0) copy(reply, info);
                    ev.Set();
                    return 0;
                });
                TFPP_INFO dummy = new TFPP_INFO();
                return DshPpRequest.wait(no, eng_api.EngSendS7F25(DshLib.ansi(ppid), ref dummy, DshPpRequest.s7f25, no), ev, ref end_status);
            }
        }

        private static void copy(DshFPP reply, IntPtr info)
        {
            if (info != IntPtr.Zero)
                reply.copy((TFPP_INFO)Marshal.PtrToStructure(info, typeof(TFPP_INFO)));
        }
    }

    /// <summary>S7F24 ACKC7</summary>
    public class DshS7F24Response : DshResponse
    {
        public int response(uint trid, int ackc7)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            TFPP_INFO info = new TFPP_INFO();
            int ret = eng_lib.DshMakeS7F23Response(ackc7, ref info, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    // ----- recipes (S15) -----

    /// <summary>One recipe attribute: name and size elements of format at value.</summary>
    public class DshRcpPara
    {
        public string name;
        public IntPtr value;
        public int format;
        public int size;
        internal byte[] data;
    }

    /// <summary>One error of a recipe reply.</summary>
    public class DshRcpErr
    {
        public int errcode;
        public string errtext;

        public DshRcpErr(int errcode, string errtext)
        {
            this.errcode = errcode;
            this.errtext = errtext;
        }
    }

    /// <summary>
    /// A recipe: id, body and attributes, stored in the engine by set and read by get. Setting
    /// id starts a new, empty record of that id.
    /// </summary>
    public class DshRecipe : DshBase
    {
        private readonly List<DshRcpPara> attrs = new List<DshRcpPara>();
        private readonly DshValueBlocks blocks = new DshValueBlocks();

        public string rcpid { get; private set; } = "";
        public string rcpbody { get; set; } = "";

        public DshRecipe()
        {
        }

        public DshRecipe(string id)
        {
            rcpid = id;
        }

        public string id
        {
            get { return rcpid; }
            set
            {
                clear();
                rcpid = value;
            }
        }

        public string name
        {
            get { return rcpid; }
        }

        public int attr_count
        {
            get { return attrs.Count; }
        }

        public DshRcpPara attr_list(int i)
        {
            return attrs[i];
        }

        /// <summary>Adds a text (A) attribute.</summary>
        public void add_attr(string name, string value)
        {
            byte[] b = DshPpLib.text(value);
            attrs.Add(new DshRcpPara { name = name, value = blocks.add(b), format = DshMsgConst.A, size = b.Length, data = b });
        }

        public int get_id_list(string[] id_list, string[] name_list, int max)
        {
            IntPtr list = IntPtr.Zero;
            int count = eng_api.EngGetRcpCount();
            int ret = eng_api.EngGetRcpList(ref list);
            return DshPpLib.id_list(count, ret, list, id_list, name_list, max);
        }

        public int alloc_id(string id)
        {
            int index = 0;
            return eng_api.EngAllocRcpInfo(DshLib.ansi(id), ref index);
        }

        public int set()
        {
            TRCP_INFO info = new TRCP_INFO();
            int ret = make(ref info);
            try
            {
                if (ret >= 0) ret = eng_api.EngSetRcpInfo(ref info);
                trace("set(" + rcpid + ") = " + ret);
                return ret;
            }
            finally
            {
                eng_lib.DshFreeTRCP_INFO(ref info);
            }
        }

        /// <summary>Reads the recipe of this object's id.</summary>
        public int get()
        {
            return get(rcpid);
        }

        public int get(string id)
        {
            TRCP_INFO info = new TRCP_INFO();
            int ret = eng_api.EngGetRcpInfo(DshLib.ansi(id), ref info);
            if (ret < 0) return ret;
            copy(info);
            eng_lib.DshFreeTRCP_INFO(ref info);
            return ret;
        }

        public int delete(string id)
        {
            return eng_api.EngDelRcpInfo(DshLib.ansi(id));
        }

        /// <summary>The state of the recipe rcpid (a negative value is an engine error).</summary>
        public int state
        {
            get
            {
                int st = 0;
                int ret = eng_api.EngGetRcpState(DshLib.ansi(rcpid), ref st);
                return ret < 0 ? ret : st;
            }
            set { eng_api.EngSetRcpState(DshLib.ansi(rcpid), value); }
        }

        /// <summary>S15F13 from the host. 0, or &lt; 0 for a body of another shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TRCP_INFO info = new TRCP_INFO();
            int updt_flag = 0;
            int ret = eng_lib.DshDecodeS15F13(ref msg, ref info, ref updt_flag);
            if (ret < 0) return ret;
            copy(info);
            eng_lib.DshFreeTRCP_INFO(ref info);
            return 0;
        }

        /// <summary>Builds the engine's TRCP_INFO of this recipe; release it with DshFreeTRCP_INFO.</summary>
        internal int make(ref TRCP_INFO info)
        {
            eng_lib.DshInitRcpInfo(ref info, DshLib.ansi(rcpid), DshLib.ansi(rcpbody), attrs.Count);
            foreach (DshRcpPara a in attrs)
            {
                int ret = eng_lib.DshPutRcpPara(ref info, DshLib.ansi(a.name), a.format, a.size, a.data);
                if (ret < 0) return ret;
            }
            return 0;
        }

        private void copy(TRCP_INFO info)
        {
            clear();
            rcpid = DshPpLib.str(info.rcpid);
            rcpbody = DshPpLib.str(info.rcpbody);
            for (int i = 0; i < info.para_count && info.para_list != IntPtr.Zero; i++)
            {
                TRCP_PARA p = DshPpLib.item<TRCP_PARA>(info.para_list, i);
                byte[] b = DshPpLib.bytes(p.value, p.format, p.size);
                attrs.Add(new DshRcpPara { name = DshPpLib.str(p.name), value = blocks.add(b), format = p.format, size = p.size, data = b });
            }
        }

        private void clear()
        {
            attrs.Clear();
            blocks.clear();
            rcpbody = "";
        }

        protected override void free()
        {
            attrs.Clear();
            blocks.clear();
        }
    }

    /// <summary>S15F3 from the host: the recipe and the action (RMNSCMD).</summary>
    public class DshRecipeNameAction : DshBase
    {
        public string rcpid { get; private set; } = "";
        public int cmd { get; private set; }

        public int decode(ref DSHMSG msg)
        {
            TRCP_ACT_INFO info = new TRCP_ACT_INFO();
            int ret = eng_lib.DshDecodeS15F3(ref msg, ref info);
            if (ret < 0) return ret;
            rcpid = DshPpLib.str(info.rcpid);
            cmd = info.cmd;
            eng_lib.DshFreeTRCP_ACT_INFO(ref info);
            return 0;
        }
    }

    /// <summary>S15F5 from the host: the recipe and its new id; do_rename renames it in the engine.</summary>
    public class DshRecipeRename : DshBase
    {
        public string rcpid { get; private set; } = "";
        public string new_rcpid { get; private set; } = "";

        public int decode(ref DSHMSG msg)
        {
            TRCP_RENAME_INFO info = new TRCP_RENAME_INFO();
            int ret = eng_lib.DshDecodeS15F5(ref msg, ref info);
            if (ret < 0) return ret;
            rcpid = DshPpLib.str(info.rcpid);
            new_rcpid = DshPpLib.str(info.new_rcpid);
            eng_lib.DshFreeTRCP_RENAME_INFO(ref info);
            return 0;
        }

        public int do_rename()
        {
            return eng_api.EngRenameRcpId(DshLib.ansi(rcpid), DshLib.ansi(new_rcpid));
        }
    }

    /// <summary>S15F17 from the host: the recipe and the section code.</summary>
    public class DshRecipeRetrieve : DshBase
    {
        public string rcpid { get; private set; } = "";
        public int seccode { get; private set; }

        public int decode(ref DSHMSG msg)
        {
            TRCP_RETRIEVE_INFO info = new TRCP_RETRIEVE_INFO();
            int ret = eng_lib.DshDecodeS15F17(ref msg, ref info);
            if (ret < 0) return ret;
            rcpid = DshPpLib.str(info.rcpid);
            seccode = info.seccode;
            eng_lib.DshFreeTRCP_RETRIEVE_INFO(ref info);
            return 0;
        }
    }

    /// <summary>
    /// RMACK and errors of a recipe reply. As a reply to the host it is built in the engine's
    /// TRCP_ERR_INFO (add_error); as the host's reply to a send it is filled from the engine's
    /// decoded reply (with RMSPACE for S15F8, RCPSTATE and RCPVERS for S15F10).
    /// </summary>
    public class DshS15Rsp : DshBase
    {
        internal TRCP_ERR_INFO info;
        private List<DshRcpErr> errs = new List<DshRcpErr>();

        public int rmack { get; private set; }
        public uint rmspace { get; private set; }
        public int rcpstate { get; private set; }
        public string rcpver { get; private set; } = "";

        public DshS15Rsp(int rmack)
        {
            this.rmack = rmack;
            eng_lib.DshInitTRCP_ERR_INFO(ref info, rmack, 0);
        }

        public int count
        {
            get { return errs.Count; }
        }

        public DshRcpErr list(int i)
        {
            return errs[i];
        }

        public int add_error(int errcode, string errtext)
        {
            errs.Add(new DshRcpErr(errcode, errtext));
            return eng_lib.DshPutTRCP_ERR_INFO(ref info, errcode, DshLib.ansi(errtext));
        }

        internal void copy(TRCP_ERR_INFO e)
        {
            rmack = e.rmack;
            errs = DshPpLib.errors(e);
        }

        internal void copy(IntPtr p, int function)
        {
            if (p == IntPtr.Zero) return;
            if (function == 8)
            {
                TRCP_S15F8_INFO s = (TRCP_S15F8_INFO)Marshal.PtrToStructure(p, typeof(TRCP_S15F8_INFO));
                rmspace = s.rmspace;
                copy(s.err);
            }
            else if (function == 10)
            {
                TRCP_S15F10_INFO s = (TRCP_S15F10_INFO)Marshal.PtrToStructure(p, typeof(TRCP_S15F10_INFO));
                rcpstate = s.rcpstate;
                rcpver = DshPpLib.str(s.rcpver);
                copy(s.err);
            }
            else
                copy((TRCP_ERR_INFO)Marshal.PtrToStructure(p, typeof(TRCP_ERR_INFO)));
        }

        /// <summary>A request entry that fills this object from the reply of S15F(function - 1)
        /// and hands end_status and this object to callback.</summary>
        internal uint request(int function, Func<int, DshS15Rsp, int> callback)
        {
            return DshPpRequest.add((st, info) =>
            {
                if (st == 0) copy(info, function);
                return callback(st, this);
            });
        }

        protected override void free()
        {
            eng_lib.DshFreeTRCP_ERR_INFO(ref info);
        }
    }

    /// <summary>A recipe section of S15F18: name and attributes.</summary>
    public class DshRcpSecnm
    {
        public string secnm;
        public DshObjPara[] attr_list = new DshObjPara[0];

        public int attr_count
        {
            get { return attr_list.Length; }
        }
    }

    /// <summary>
    /// S15F18 Recipe Retrieve Data. As a reply to the host it is built in the engine's
    /// TRCP_S15F18_INFO (set_init_info, add_err); as the host's reply to S15F17 it is filled
    /// from the engine's decoded reply.
    /// </summary>
    public class DshRcpS15F18Rsp : DshBase
    {
        internal TRCP_S15F18_INFO info;
        private List<DshRcpSecnm> sections = new List<DshRcpSecnm>();
        private List<DshRcpErr> errs = new List<DshRcpErr>();

        /// <summary>The first section; Nothing when the reply has no recipe data.</summary>
        public DshRcpSecnm m_secnm { get; private set; }
        public string rcpbody { get; private set; } = "";
        public int rmack { get; private set; }

        public int s_count
        {
            get { return sections.Count; }
        }

        public DshRcpSecnm secnm_list(int i)
        {
            return sections[i];
        }

        public int err_count
        {
            get { return errs.Count; }
        }

        public DshRcpErr err_list(int i)
        {
            return errs[i];
        }

        /// <summary>q_count 1 gives the recipe data (with the body rcpbody), 0 none.</summary>
        public int set_init_info(int q_count, string rcpbody, int rmack)
        {
            eng_lib.DshFreeTRCP_S15F18_INFO(ref info);
            int ret = eng_lib.DshInitTRCP_S15F18_INFO(ref info, q_count, 0, DshLib.ansi(rcpbody), 0, rmack, 0);
            clear();
            errs.Clear();
            m_secnm = q_count > 0 ? new DshRcpSecnm { secnm = "" } : null;
            this.rcpbody = rcpbody;
            this.rmack = rmack;
            return ret;
        }

        public int add_err(int errcode, string errtext)
        {
            errs.Add(new DshRcpErr(errcode, errtext));
            return eng_lib.DshPutTRCP_S15F18_ERR(ref info, errcode, errtext);
        }

        internal void copy(IntPtr p)
        {
            if (p == IntPtr.Zero) return;
            TRCP_S15F18_INFO s = (TRCP_S15F18_INFO)Marshal.PtrToStructure(p, typeof(TRCP_S15F18_INFO));
            clear();
            m_secnm = s.q_count > 0 && s.m_secnm != IntPtr.Zero ? section(DshPpLib.item<TRCP_SECNM>(s.m_secnm, 0)) : null;
            rcpbody = DshPpLib.str(s.rcpbody);
            for (int i = 0; i < s.s_count && s.secnm_list != IntPtr.Zero; i++)
                sections.Add(section(DshPpLib.item<TRCP_SECNM>(s.secnm_list, i)));
            rmack = s.rmack;
            errs = DshPpLib.errors(new TRCP_ERR_INFO { rmack = s.rmack, count = s.err_count, list = s.err_list });
        }

        private DshRcpSecnm section(TRCP_SECNM n)
        {
            DshRcpSecnm sec = new DshRcpSecnm { secnm = DshPpLib.str(n.secnm) };
            int count = n.attr_list == IntPtr.Zero ? 0 : Math.Max(n.attr_count, 0);
            sec.attr_list = new DshObjPara[count];
            for (int j = 0; j < count; j++)
            {
                TRCP_ATTR a = DshPpLib.item<TRCP_ATTR>(n.attr_list, j);
                sec.attr_list[j] = new DshObjPara(DshPpLib.str(a.attrid), a.format, a.size, a.value);
            }
            return sec;
        }

        private void clear()
        {
            List<DshRcpSecnm> all = new List<DshRcpSecnm>(sections);
            if (m_secnm != null) all.Add(m_secnm);
            foreach (DshRcpSecnm sec in all)
                foreach (DshObjPara a in sec.attr_list) a.Dispose();
            sections = new List<DshRcpSecnm>();
            m_secnm = null;
        }

        protected override void free()
        {
            eng_lib.DshFreeTRCP_S15F18_INFO(ref info);
            clear();
        }
    }

    /// <summary>S15F3 Recipe Namespace Action; the callback gets the host's S15F4 in rsp.</summary>
    public class DshS15F3Send : DshBase
    {
        public string rcpid { get; private set; } = "";

        public int send_S15F3(string rcpid, int rmnscmd, DshS15Rsp rsp, DshCallback.callback_s15f3 callback, uint upara)
        {
            this.rcpid = rcpid;
            uint no = rsp.request(4, (st, r) => callback(st, ref r, upara));
            TRCP_ERR_INFO e = new TRCP_ERR_INFO();
            return DshPpRequest.sent(no, eng_api.EngSendS15F3(DshLib.ansi(rcpid), rmnscmd, ref e, DshPpRequest.s15f3, no));
        }
    }

    /// <summary>S15F5 Recipe Namespace Rename; the callback gets the host's S15F6 in rsp.</summary>
    public class DshS15F5Send : DshBase
    {
        public string rcpid { get; private set; } = "";

        public int send_S15F5(string rcpid, string new_rcpid, DshS15Rsp rsp, DshCallback.callback_s15f5 callback, uint upara)
        {
            this.rcpid = rcpid;
            uint no = rsp.request(6, (st, r) => callback(st, ref r, upara));
            TRCP_ERR_INFO e = new TRCP_ERR_INFO();
            return DshPpRequest.sent(no, eng_api.EngSendS15F5(DshLib.ansi(rcpid), DshLib.ansi(new_rcpid), ref e, DshPpRequest.s15f5, no));
        }
    }

    /// <summary>S15F7 Recipe Object Space Inquire; the callback gets the host's S15F8 (RMSPACE) in rsp.</summary>
    public class DshS15F7Send : DshBase
    {
        public int send_S15F7(string rcpid, DshS15Rsp rsp, DshCallback.callback_s15f7 callback, uint upara)
        {
            uint no = rsp.request(8, (st, r) => callback(st, ref r, upara));
            TRCP_S15F8_INFO e = new TRCP_S15F8_INFO();
            return DshPpRequest.sent(no, eng_api.EngSendS15F7(DshLib.ansi(rcpid), ref e, DshPpRequest.s15f7, no));
        }
    }

    /// <summary>S15F9 Recipe Status Request; the callback gets the host's S15F10 (RCPSTATE, RCPVERS) in rsp.</summary>
    public class DshS15F9Send : DshBase
    {
        public int send_S15F9(string rcpid, DshS15Rsp rsp, DshCallback.callback_s15f9 callback, uint upara)
        {
            uint no = rsp.request(10, (st, r) => callback(st, ref r, upara));
            TRCP_S15F10_INFO e = new TRCP_S15F10_INFO();
            return DshPpRequest.sent(no, eng_api.EngSendS15F9(DshLib.ansi(rcpid), ref e, DshPpRequest.s15f9, no));
        }
    }

    /// <summary>S15F13 Recipe Create/Update of rcp; the callback gets the host's S15F14 in rsp.</summary>
    public class DshS15F13Send : DshBase
    {
        private readonly int updt_flag;
        private readonly DshRecipe rcp;

        public DshS15F13Send(int updt_flag, DshRecipe rcp)
        {
            this.updt_flag = updt_flag;
            this.rcp = rcp;
        }

        public int send_s15f13(DshS15Rsp rsp, DshCallback.callback_s15f13 callback, uint upara)
        {
            uint no = rsp.request(14, (st, r) => callback(st, ref r, upara));
            TRCP_INFO info = new TRCP_INFO();
            int ret = rcp.make(ref info);
            try
            {
                TRCP_ERR_INFO e = new TRCP_ERR_INFO();
                if (ret >= 0) ret = eng_api.EngSendS15F13(ref info, updt_flag, ref e, DshPpRequest.s15f13, no);
                return DshPpRequest.sent(no, ret);
            }
            finally
            {
                eng_lib.DshFreeTRCP_INFO(ref info);
            }
        }
    }

    /// <summary>S15F17 Recipe Retrieve; the host's S15F18 is copied into rsp for the callback.</summary>
    public class DshS15F17Send : DshBase
    {
        public int send_S15F17(string rcpid, int seccode, DshRcpS15F18Rsp rsp, DshCallback.callback_s15f17 callback, uint upara)
        {
            uint no = DshPpRequest.add((st, info) =>
            {
                if (st == 0) rsp.copy(info);
                DshRcpS15F18Rsp r = rsp;
                return callback(st, ref r, upara);
            });
            TRCP_S15F18_INFO e = new TRCP_S15F18_INFO();
            return DshPpRequest.sent(no, eng_api.EngSendS15F17(DshLib.ansi(rcpid), seccode, ref e, DshPpRequest.s15f17, no));
        }
    }

    /// <summary>S15F4 RMACK and errors</summary>
    public class DshS15F4Response : DshResponse
    {
        public int response(uint trid, DshS15Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS15F3Response(ref rsp.info, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S15F6 RMACK and errors</summary>
    public class DshS15F6Response : DshResponse
    {
        public int response(uint trid, DshS15Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS15F5Response(ref rsp.info, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S15F14 RMACK and errors</summary>
    public class DshS15F14Response : DshResponse
    {
        public int response(uint trid, DshS15Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS15F13Response(ref rsp.info, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S15F18 Recipe Retrieve Data</summary>
    public class DshS15F18Response : DshResponse
    {
        public int response(uint trid, DshRcpS15F18Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS15F17Response(ref rsp.info, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }
}
