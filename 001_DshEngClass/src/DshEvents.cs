namespace DshEngClass
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Threading;

    // Collection events, reports and alarms (S6F11, S5F1)

    /// <summary>
    /// One alarm as EngGetAlInfo fills it; name and altx are the engine's ANSI texts, released
    /// with DshFreeTAL_INFO.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TAL_INFO
    {
        public uint alid;
        public int alcd;
        public int aled;
        public int on_off;
        public uint ceid_on;
        public uint ceid_off;
        public IntPtr name;
        public IntPtr altx;
    }

    /// <summary>Id lists and names shared by the CE, RP and alarm classes.</summary>
    internal static class DshEvLib
    {
        internal const int NAME_SIZE = 1024;

        /// <summary>
        /// Copies at most max ids of the engine's list (count entries of uint) into ids and their
        /// names into names; returns how many were copied.
        /// </summary>
        internal static int copy_ids(int count, IntPtr list, uint[] ids, string[] names, int max,
            Func<uint, byte[], int> get_name)
        {
            if (count <= 0 || list == IntPtr.Zero) return 0;
            int n = Math.Min(count, max);
            for (int i = 0; i < n; i++)
            {
                ids[i] = (uint)Marshal.ReadInt32(list, i * 4);
                names[i] = text(ids[i], get_name);
            }
            return n;
        }

        /// <summary>The text the engine writes for id ("" when it fails).</summary>
        internal static string text(uint id, Func<uint, byte[], int> get)
        {
            byte[] b = new byte[NAME_SIZE];
            if (get(id, b) < 0) return "";
            return DshLib.ansi(b);
        }
    }

    public class DshCE : DshBase
    {
        public uint ceid;
        public bool valid;

        public DshCE()
        {
        }

        public DshCE(uint ceid)
        {
            set_ceid(ceid);
        }

        public void set_ceid(uint id)
        {
            ceid = id;
            valid = eng_api.EngGetCeName(id, new byte[DshEvLib.NAME_SIZE]) >= 0;
        }

        public int id_count
        {
            get { return eng_api.EngGetCeCount(); }
        }

        public int get_id_list(uint[] ids, string[] names, int max)
        {
            IntPtr list = IntPtr.Zero;
            if (eng_api.EngGetCeList(ref list) < 0) return 0;
            return DshEvLib.copy_ids(eng_api.EngGetCeCount(), list, ids, names, max,
                eng_api.EngGetCeName);
        }

        public string name
        {
            get { return DshEvLib.text(ceid, eng_api.EngGetCeName); }
        }

        /// <summary>A method, not a property: set_enabled is the setter's name.</summary>
        public bool enabled()
        {
            return eng_api.EngGetCeEnabled(ceid) > 0;
        }

        public int set_enabled(bool on)
        {
            return eng_api.EngSetCeEnabled(ceid, on ? 1 : 0);
        }

        public int rp_count
        {
            get { return eng_api.EngGetCeRpCount(ceid); }
        }

        /// <summary>The rpid linked at order (0 = first).</summary>
        public uint rpid_list(int order)
        {
            uint rpid = 0;
            eng_api.EngGetCeRpid(ceid, order, ref rpid);
            return rpid;
        }

        public string rpname_list(int order)
        {
            return DshEvLib.text(ceid, (id, b) => eng_api.EngGetCeRpName(id, order, b));
        }

        /// <summary>
        /// Fills info with what an S6F11 of this event carries now: each linked report with its
        /// variables' current values. 0 = OK.
        /// </summary>
        public int get_content(DshCeContent info)
        {
            int n = eng_api.EngGetCeRpCount(ceid);
            if (n < 0) return n;
            uint[] ids = new uint[n];
            if (n > 0)
            {
                int ret = eng_api.EngGetCeAllRpid(ceid, ref ids[0]);
                if (ret < 0) return ret;
            }
            info.ceid = ceid;
            info.rp_list = new DshRpContent[n];
            for (int i = 0; i < n; i++)
            {
                info.rp_list[i] = new DshRpContent(ids[i]);
                int ret = info.rp_list[i].fill();
                if (ret < 0) return ret;
            }
            info.count = n;
            return 0;
        }
    }

    public class DshReport : DshBase
    {
        public uint rpid;
        public bool valid;

        public DshReport()
        {
        }

        public DshReport(uint rpid)
        {
            set_rpid(rpid);
        }

        public void set_rpid(uint id)
        {
            rpid = id;
            valid = eng_api.EngGetRpName(id, new byte[DshEvLib.NAME_SIZE]) >= 0;
        }

        public int id_count
        {
            get { return eng_api.EngGetRpCount(); }
        }

        public int get_id_list(uint[] ids, string[] names, int max)
        {
            IntPtr list = IntPtr.Zero;
            if (eng_api.EngGetRpList(ref list) < 0) return 0;
            return DshEvLib.copy_ids(eng_api.EngGetRpCount(), list, ids, names, max,
                eng_api.EngGetRpName);
        }

        public string name
        {
            get { return DshEvLib.text(rpid, eng_api.EngGetRpName); }
        }

        public int v_count
        {
            get { return eng_api.EngGetRpVCount(rpid); }
        }

        /// <summary>The vid linked at order (0 = first).</summary>
        public uint vid_list(int order)
        {
            uint vid = 0;
            eng_api.EngGetRpVid(rpid, order, ref vid);
            return vid;
        }

        public string vname_list(int order)
        {
            return DshEvLib.text(rpid, (id, b) => eng_api.EngGetRpVName(id, order, b));
        }

        /// <summary>Fills info (made for its own rpid) with the current values. >= 0 = OK.</summary>
        public int get_content(DshRpContent info)
        {
            return info.fill();
        }
    }

    /// <summary>An event's content: its linked reports in order.</summary>
    public class DshCeContent : DshBase
    {
        public uint ceid;
        public int count;
        public DshRpContent[] rp_list = new DshRpContent[0];

        protected override void free()
        {
            foreach (DshRpContent rp in rp_list)
                if (rp != null) rp.Dispose();
        }
    }

    /// <summary>
    /// A report's content: its variables with their current values. The value buffers belong
    /// to this object and are released with it.
    /// </summary>
    public class DshRpContent : DshBase
    {
        public uint rpid;
        public int count;
        public DshV_Value[] v_list = new DshV_Value[0];

        private readonly List<IntPtr> buffers = new List<IntPtr>();
        private readonly List<DshV_Value> values = new List<DshV_Value>();

        public DshRpContent(uint rpid)
        {
            this.rpid = rpid;
        }

        internal int fill()
        {
            int n = eng_api.EngGetRpVCount(rpid);
            if (n < 0) return n;
            uint[] vids = new uint[n];
            if (n > 0)
            {
                int ret = eng_api.EngGetRpAllVid(rpid, ref vids[0]);
                if (ret < 0) return ret;
            }
            v_list = new DshV_Value[n];
            for (int i = 0; i < n; i++)
                v_list[i] = make_value(vids[i]);
            count = n;
            return 0;
        }

        /// <summary>
        /// The variable's format, element count and raw value bytes; a list (L) holds its
        /// member variables in v_L_list instead of a value.
        /// </summary>
        private DshV_Value make_value(uint vid)
        {
            int fmt = 0, size = 0;
            eng_api.EngGetVFormat(vid, ref fmt);
            eng_api.EngGetVArraySize(vid, ref size);
            DshV_Value v;
            if (fmt == DshMsgConst.L)
            {
                uint[] ids = new uint[Math.Max(eng_api.EngGetVListVid(vid, new uint[1], 0), 0)];
                int n = Math.Min(eng_api.EngGetVListVid(vid, ids, ids.Length), ids.Length);
                n = Math.Max(n, 0);
                v = new DshV_Value(vid, fmt, n, IntPtr.Zero, n);
                for (int j = 0; j < n; j++)
                    v.v_L_list.list[j] = make_value(ids[j]);
            }
            else
            {
                int bytes = Math.Max(size, 0) * elem_size(fmt) + 1;
                IntPtr p = Marshal.AllocHGlobal(bytes);
                buffers.Add(p);
                for (int k = 0; k < bytes; k++) Marshal.WriteByte(p, k, 0);
                eng_api.EngGetVVal(vid, p, ref size);
                v = new DshV_Value(vid, fmt, size, p, 0);
            }
            values.Add(v);
            return v;
        }

        private static int elem_size(int fmt)
        {
            switch (fmt)
            {
                case DshMsgConst.I2:
                case DshMsgConst.U2: return 2;
                case DshMsgConst.I4:
                case DshMsgConst.U4:
                case DshMsgConst.F4: return 4;
                case DshMsgConst.I8:
                case DshMsgConst.U8:
                case DshMsgConst.F8: return 8;
                default: return 1;
            }
        }

        protected override void free()
        {
            foreach (DshV_Value v in values) v.Dispose();
            foreach (IntPtr p in buffers) Marshal.FreeHGlobal(p);
            buffers.Clear();
        }
    }

    public class DshAlarm : DshBase
    {
        public uint alid;
        public bool valid;

        public DshAlarm()
        {
        }

        public DshAlarm(uint alid)
        {
            set_alid(alid);
        }

        public void set_alid(uint id)
        {
            alid = id;
            valid = eng_api.EngGetAlName(id, new byte[DshEvLib.NAME_SIZE]) >= 0;
        }

        public int id_count
        {
            get { return eng_api.EngGetAlCount(); }
        }

        public int get_id_list(uint[] ids, string[] names, int max)
        {
            IntPtr list = IntPtr.Zero;
            if (eng_api.EngGetAlList(ref list) < 0) return 0;
            return DshEvLib.copy_ids(eng_api.EngGetAlCount(), list, ids, names, max,
                eng_api.EngGetAlName);
        }

        public string name
        {
            get { return DshEvLib.text(alid, eng_api.EngGetAlName); }
        }

        /// <summary>A method, not a property: set_enabled is the setter's name.</summary>
        public bool enabled()
        {
            return eng_api.EngGetAlEnabled(alid) > 0;
        }

        public int set_enabled(bool on)
        {
            return eng_api.EngSetAlEnabled(alid, on ? 1 : 0);
        }

        /// <summary>The alarm category code (bit 8 clear).</summary>
        public byte alcd
        {
            get { return eng_api.EngGetAlcd(alid); }
        }

        public string altx
        {
            get { return DshEvLib.text(alid, eng_api.EngGetAltx); }
        }

        /// <summary>The CEID reported when the alarm occurs (UInteger.MaxValue = none).</summary>
        public uint ce_on
        {
            get { return eng_api.EngGetAlCeOn(alid); }
        }

        /// <summary>The CEID reported when the alarm is cleared (UInteger.MaxValue = none).</summary>
        public uint ce_off
        {
            get { return eng_api.EngGetAlCeOff(alid); }
        }

        /// <summary>1 while the alarm is set, 0 when cleared (the last S5F1 sent).</summary>
        public int on_off
        {
            get
            {
                TAL_INFO info = new TAL_INFO();
                if (eng_api.EngGetAlInfo(alid, ref info) < 0) return 0;
                int v = info.on_off;
                eng_lib.DshFreeTAL_INFO(ref info);
                return v;
            }
        }
    }

    /// <summary>
    /// The sends that end in an engine callback: each send gets a number, passed to the engine
    /// as upara, under which the caller's end action waits until the engine calls back.
    /// </summary>
    internal static class DshNotify
    {
        /// <summary>send_wait's status when no end came within WAIT_MS (the engine's T3 code).</summary>
        internal const int ERR_WAIT_TIMEOUT = -3;
        private const int WAIT_MS = 60000;

        private static readonly Dictionary<uint, Func<int, uint, int>> pending =
            new Dictionary<uint, Func<int, uint, int>>();
        private static uint last_no;

        internal static readonly eng_api.CallbackNotifyEvent event_cb = end;
        internal static readonly eng_api.CallbackNotifyAlarm alarm_cb = end;

        /// <summary>send(no) calls the engine; done runs on the engine's end callback.</summary>
        internal static int start(Func<uint, int> send, Func<int, uint, int> done)
        {
            uint no = add(done);
            int ret = send(no);
            if (ret < 0) remove(no);
            return ret;
        }

        /// <summary>As start, and waits for the end: returns its end_status.</summary>
        internal static int wait(Func<uint, int> send)
        {
            int status = ERR_WAIT_TIMEOUT;
            ManualResetEvent ended = new ManualResetEvent(false);
            uint no = add((st, id) => { status = st; ended.Set(); return 0; });
            int ret = send(no);
            if (ret < 0)
            {
                remove(no);
                return ret;
            }
            if (!ended.WaitOne(WAIT_MS)) remove(no);
            return status;
        }

        private static uint add(Func<int, uint, int> done)
        {
            lock (pending)
            {
                uint no = ++last_no;
                pending[no] = done;
                return no;
            }
        }

        private static void remove(uint no)
        {
            lock (pending) pending.Remove(no);
        }

        private static int end(int end_status, uint id, uint no)
        {
            Func<int, uint, int> done;
            lock (pending)
            {
                if (!pending.TryGetValue(no, out done)) return 0;
                pending.Remove(no);
            }
            return done(end_status, id);
        }
    }

    /// <summary>S6F11 event report: the engine builds it from the event's linked reports.</summary>
    public class DshS6F11Send : DshBase
    {
        public uint ceid;

        public DshS6F11Send()
        {
        }

        public DshS6F11Send(uint ceid)
        {
            this.ceid = ceid;
        }

        /// <summary>Returns at once (&lt; 0: not sent); callback gets the end with upara.</summary>
        public int send(DshCallback.callback_s6f11 callback, uint upara)
        {
            trace("send ceid=" + ceid);
            return DshNotify.start(no => eng_api.EngNotifyEvent(ceid, DshNotify.event_cb, no),
                (st, id) => callback(st, id, upara));
        }

        /// <summary>Sends event ceid and waits for the end: 0 = the host acknowledged.</summary>
        public int send_wait(uint ceid)
        {
            this.ceid = ceid;
            trace("send_wait ceid=" + ceid);
            return DshNotify.wait(no => eng_api.EngNotifyEvent(ceid, DshNotify.event_cb, no));
        }
    }

    /// <summary>S5F1 alarm report; on_off 1 = occurred (ALCD bit 8 set), 0 = cleared.</summary>
    public class DshS5F1Send : DshBase
    {
        public uint alid;

        public DshS5F1Send()
        {
        }

        public DshS5F1Send(uint alid)
        {
            this.alid = alid;
        }

        /// <summary>Returns at once (&lt; 0: not sent); callback gets the end with upara.</summary>
        public int send(int on_off, DshCallback.callback_s5f1 callback, uint upara)
        {
            trace("send alid=" + alid + " on_off=" + on_off);
            return DshNotify.start(no => eng_api.EngNotifyAlarm(alid, on_off, DshNotify.alarm_cb, no),
                (st, id) => callback(st, id, upara));
        }

        /// <summary>Sends alarm alid and waits for the end: 0 = the host acknowledged.</summary>
        public int send_wait(uint alid, int on_off)
        {
            this.alid = alid;
            trace("send_wait alid=" + alid + " on_off=" + on_off);
            return DshNotify.wait(no => eng_api.EngNotifyAlarm(alid, on_off, DshNotify.alarm_cb, no));
        }
    }
}
