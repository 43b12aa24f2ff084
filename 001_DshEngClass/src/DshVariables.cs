namespace DshEngClass
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Runtime.InteropServices;

    // Variable windows, traces and limits (EC, SV, DV, V, S2F23, S6F1, S2F45)

    /// <summary>SECS-II item format codes of a variable.</summary>
    public enum HSMS_ITEM_FORMAT
    {
        L = 0, B = 8, BOOLEAN = 9, A = 16, I8 = 24, I1 = 25, I2 = 26, I4 = 28,
        F8 = 32, F4 = 36, U8 = 40, U1 = 41, U2 = 42, U4 = 44
    }

    /// <summary>Engine return codes.</summary>
    public enum DSH_ENG_ERR
    {
        DSH_ENG_ERR_OK = 0
    }

    /// <summary>
    /// One variable of the engine's tables, chosen with set_id: the common part of DshEC, DshSV,
    /// DshDV and DshV, each of which supplies the engine calls of its kind. Values are the raw
    /// native bytes of the format; value, nominal, min_value and max_value point at copies that
    /// the object owns until the next read of the same member or Dispose.
    /// </summary>
    public abstract class DshVariable : DshBase
    {
        private const int TEXT_SIZE = 1024;
        private const int MAX_LIST_VID = 256;

        protected delegate int read_fn(uint id, byte[] buf, ref int size);

        private uint vid;
        private bool is_valid;
        private readonly IntPtr[] data = new IntPtr[4];     // value, nominal, min, max

        protected DshVariable()
        {
        }

        protected DshVariable(uint id)
        {
            set_id(id);
        }

        protected abstract int eng_count();
        protected abstract int eng_list(ref IntPtr list);
        protected abstract int eng_name(uint id, byte[] buf, ref int size);
        protected abstract int eng_units(uint id, byte[] buf, ref int size);
        protected abstract int eng_format(uint id, ref int fmt);
        protected abstract int eng_array_size(uint id, ref int size);
        protected abstract int eng_get_val(uint id, byte[] buf, ref int size);
        protected abstract int eng_set_val(uint id, IntPtr val, int size);
        protected abstract int eng_check_val(uint id, IntPtr val, int size);
        protected abstract int eng_nominal(uint id, byte[] buf, ref int size);
        protected abstract int eng_min(uint id, byte[] buf, ref int size);
        protected abstract int eng_max(uint id, byte[] buf, ref int size);
        protected abstract int eng_list_vid(uint id, uint[] buf, int max);

        /// <summary>Selects the variable; valid tells whether the engine knows it.</summary>
        public void set_id(uint id)
        {
            int fmt = 0;
            vid = id;
            is_valid = eng_format(id, ref fmt) >= 0;
        }

        /// <summary>The selected id (a method: the name set_id is taken).</summary>
        public uint id()
        {
            return vid;
        }

        public bool valid
        {
            get { return is_valid; }
        }

        public int id_count
        {
            get { return eng_count(); }
        }

        /// <summary>Fills ids and names with the engine's ids of this kind (at most max); returns the count.</summary>
        public int get_id_list(uint[] ids, string[] names, int max)
        {
            IntPtr list = IntPtr.Zero;
            int n = Math.Min(eng_count(), max);
            if (n <= 0 || eng_list(ref list) < 0 || list == IntPtr.Zero) return 0;
            for (int i = 0; i < n; i++)
            {
                ids[i] = (uint)Marshal.ReadInt32(list, i * 4);
                names[i] = text(eng_name, ids[i]);
            }
            return n;
        }

        private static string text(read_fn fn, uint id)
        {
            byte[] b = new byte[TEXT_SIZE];
            int n = b.Length;
            return fn(id, b, ref n) < 0 ? "" : DshLib.ansi(b);
        }

        public string name
        {
            get { return text(eng_name, vid); }
        }

        public string units
        {
            get { return text(eng_units, vid); }
        }

        /// <summary>The SECS-II format code; -1 for an unknown id.</summary>
        public int format
        {
            get
            {
                int fmt = 0;
                return eng_format(vid, ref fmt) < 0 ? -1 : fmt;
            }
        }

        /// <summary>Element count of the value (characters for A).</summary>
        public int size
        {
            get
            {
                int n = 0;
                return eng_array_size(vid, ref n) < 0 ? 0 : n;
            }
        }

        /// <summary>Reads with fn into a buffer of the variable's size; n = elements read.</summary>
        private int read(read_fn fn, out byte[] buf, out int n)
        {
            n = Math.Max(size, 1);
            buf = new byte[n * Math.Max(HSMS.item_size(format), 1) + 1];
            int ret = fn(vid, buf, ref n);
            if (ret < 0) n = 0;
            return ret;
        }

        private IntPtr keep(int slot, read_fn fn)
        {
            byte[] buf;
            int n;
            read(fn, out buf, out n);
            DshLib.free_data(data[slot]);
            data[slot] = DshLib.alloc_data(buf, n);
            return data[slot];
        }

        /// <summary>The current value (a method: the name set_value is taken).</summary>
        public IntPtr value()
        {
            return keep(0, eng_get_val);
        }

        public IntPtr nominal
        {
            get { return keep(1, eng_nominal); }
        }

        public IntPtr min_value
        {
            get { return keep(2, eng_min); }
        }

        public IntPtr max_value
        {
            get { return keep(3, eng_max); }
        }

        /// <summary>For a list (format L): how many variables it links.</summary>
        public int list_vcount
        {
            get { return eng_list_vid(vid, new uint[MAX_LIST_VID], MAX_LIST_VID); }
        }

        public uint[] list_vid_list
        {
            get
            {
                uint[] b = new uint[MAX_LIST_VID];
                Array.Resize(ref b, Math.Max(eng_list_vid(vid, b, b.Length), 0));
                return b;
            }
        }

        /// <summary>
        /// Sets the value from val (raw data of the variable's format, e.g. from
        /// DshLib.StringToFormatData, whose element count is used; else the variable's size).
        /// </summary>
        public int set_value(IntPtr val)
        {
            return eng_set_val(vid, val, DshLib.take_count(val, size));
        }

        /// <summary>Sets the value given as a number, converted to the variable's format.</summary>
        public int set_value(int val)
        {
            return set_text(val.ToString(CultureInfo.InvariantCulture));
        }

        /// <summary>Sets the value given as text, converted to the variable's format.</summary>
        public int set_value(string val)
        {
            return set_text(val);
        }

        private int set_text(string s)
        {
            IntPtr p = DshLib.StringToFormatData(s, format);
            try
            {
                return set_value(p);
            }
            finally
            {
                DshLib.free_data(p);
            }
        }

        /// <summary>0 within min..max, -2 below min, -3 above max, else an id error.</summary>
        public int check_value(IntPtr val)
        {
            return eng_check_val(vid, val, DshLib.take_count(val, size));
        }

        /// <summary>Reads the first element; returns &lt; 0 on error, 0 when no value is set, else the count.</summary>
        private int get_first(out object v)
        {
            byte[] buf;
            int n;
            v = null;
            int ret = read(eng_get_val, out buf, out n);
            if (ret < 0) return ret;
            if (n > 0) v = DshLib.element(buf, 0, format);
            return n;
        }

        /// <summary>The value as text (all elements); returns &lt; 0 on error, 0 when no value is set.</summary>
        public int get_value(ref string x)
        {
            byte[] buf;
            int n;
            int ret = read(eng_get_val, out buf, out n);
            if (ret < 0) return ret;
            if (n > 0) x = DshLib.format_data(buf, format, n);
            return n;
        }

        public int get_value(ref int x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToInt32(v);
            return n;
        }

        public int get_value(ref byte x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToByte(v);
            return n;
        }

        public int get_value(ref sbyte x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToSByte(v);
            return n;
        }

        public int get_value(ref ushort x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToUInt16(v);
            return n;
        }

        public int get_value(ref short x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToInt16(v);
            return n;
        }

        public int get_value(ref uint x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToUInt32(v);
            return n;
        }

        public int get_value(ref ulong x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToUInt64(v);
            return n;
        }

        public int get_value(ref long x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToInt64(v);
            return n;
        }

        public int get_value(ref float x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToSingle(v);
            return n;
        }

        public int get_value(ref double x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToDouble(v);
            return n;
        }

        public int get_value(ref bool x)
        {
            object v;
            int n = get_first(out v);
            if (n > 0) x = Convert.ToBoolean(v);
            return n;
        }

        protected override void free()
        {
            for (int i = 0; i < data.Length; i++) DshLib.free_data(data[i]);
        }
    }

    /// <summary>Equipment constants.</summary>
    public class DshEC : DshVariable
    {
        public DshEC()
        {
        }

        protected override int eng_count() { return eng_api.EngGetEcCount(); }
        protected override int eng_list(ref IntPtr list) { return eng_api.EngGetEcList(ref list); }
        protected override int eng_name(uint id, byte[] b, ref int n) { return eng_api.EngGetEcName(id, b, ref n); }
        protected override int eng_units(uint id, byte[] b, ref int n) { return eng_api.EngGetEcUnits(id, b, ref n); }
        protected override int eng_format(uint id, ref int fmt) { return eng_api.EngGetEcFormat(id, ref fmt); }
        protected override int eng_array_size(uint id, ref int n) { return eng_api.EngGetEcArraySize(id, ref n); }
        protected override int eng_get_val(uint id, byte[] b, ref int n) { return eng_api.EngGetEcVal(id, b, ref n); }
        protected override int eng_set_val(uint id, IntPtr v, int n) { return eng_api.EngSetEcVal(id, v, n); }
        protected override int eng_check_val(uint id, IntPtr v, int n) { return eng_api.EngCheckEcVal(id, v, n); }
        protected override int eng_nominal(uint id, byte[] b, ref int n) { return eng_api.EngGetEcNominal(id, b, ref n); }
        protected override int eng_min(uint id, byte[] b, ref int n) { return eng_api.EngGetEcMin(id, b, ref n); }
        protected override int eng_max(uint id, byte[] b, ref int n) { return eng_api.EngGetEcMax(id, b, ref n); }
        protected override int eng_list_vid(uint id, uint[] b, int max) { return eng_api.EngGetEcListVid(id, b, max); }
    }

    /// <summary>Status variables.</summary>
    public class DshSV : DshVariable
    {
        public DshSV()
        {
        }

        public DshSV(uint id) : base(id)
        {
        }

        protected override int eng_count() { return eng_api.EngGetSvCount(); }
        protected override int eng_list(ref IntPtr list) { return eng_api.EngGetSvList(ref list); }
        protected override int eng_name(uint id, byte[] b, ref int n) { return eng_api.EngGetSvName(id, b, ref n); }
        protected override int eng_units(uint id, byte[] b, ref int n) { return eng_api.EngGetSvUnits(id, b, ref n); }
        protected override int eng_format(uint id, ref int fmt) { return eng_api.EngGetSvFormat(id, ref fmt); }
        protected override int eng_array_size(uint id, ref int n) { return eng_api.EngGetSvArraySize(id, ref n); }
        protected override int eng_get_val(uint id, byte[] b, ref int n) { return eng_api.EngGetSvVal(id, b, ref n); }
        protected override int eng_set_val(uint id, IntPtr v, int n) { return eng_api.EngSetSvVal(id, v, n); }
        protected override int eng_check_val(uint id, IntPtr v, int n) { return eng_api.EngCheckSvVal(id, v, n); }
        protected override int eng_nominal(uint id, byte[] b, ref int n) { return eng_api.EngGetSvNominal(id, b, ref n); }
        protected override int eng_min(uint id, byte[] b, ref int n) { return eng_api.EngGetSvMin(id, b, ref n); }
        protected override int eng_max(uint id, byte[] b, ref int n) { return eng_api.EngGetSvMax(id, b, ref n); }
        protected override int eng_list_vid(uint id, uint[] b, int max) { return eng_api.EngGetSvListVid(id, b, max); }
    }

    /// <summary>Data variables.</summary>
    public class DshDV : DshVariable
    {
        public DshDV()
        {
        }

        protected override int eng_count() { return eng_api.EngGetDvCount(); }
        protected override int eng_list(ref IntPtr list) { return eng_api.EngGetDvList(ref list); }
        protected override int eng_name(uint id, byte[] b, ref int n) { return eng_api.EngGetDvName(id, b, ref n); }
        protected override int eng_units(uint id, byte[] b, ref int n) { return eng_api.EngGetDvUnits(id, b, ref n); }
        protected override int eng_format(uint id, ref int fmt) { return eng_api.EngGetDvFormat(id, ref fmt); }
        protected override int eng_array_size(uint id, ref int n) { return eng_api.EngGetDvArraySize(id, ref n); }
        protected override int eng_get_val(uint id, byte[] b, ref int n) { return eng_api.EngGetDvVal(id, b, ref n); }
        protected override int eng_set_val(uint id, IntPtr v, int n) { return eng_api.EngSetDvVal(id, v, n); }
        protected override int eng_check_val(uint id, IntPtr v, int n) { return eng_api.EngCheckDvVal(id, v, n); }
        protected override int eng_nominal(uint id, byte[] b, ref int n) { return eng_api.EngGetDvNominal(id, b, ref n); }
        protected override int eng_min(uint id, byte[] b, ref int n) { return eng_api.EngGetDvMin(id, b, ref n); }
        protected override int eng_max(uint id, byte[] b, ref int n) { return eng_api.EngGetDvMax(id, b, ref n); }
        protected override int eng_list_vid(uint id, uint[] b, int max) { return eng_api.EngGetDvListVid(id, b, max); }
    }

    /// <summary>Any variable of the engine (SV, EC, DV or a plain V), by its id.</summary>
    public class DshV : DshVariable
    {
        /// <summary>Format codes by name (Flag = BOOLEAN).</summary>
        public enum IC_Format
        {
            L = 0, B = 8, Flag = 9, A = 16, I8 = 24, I1 = 25, I2 = 26, I4 = 28,
            F8 = 32, F4 = 36, U8 = 40, U1 = 41, U2 = 42, U4 = 44
        }

        public DshV()
        {
        }

        public DshV(uint id) : base(id)
        {
        }

        protected override int eng_count() { return eng_api.EngGetVCount(); }
        protected override int eng_list(ref IntPtr list) { return eng_api.EngGetVList(ref list); }
        protected override int eng_name(uint id, byte[] b, ref int n) { return eng_api.EngGetVName(id, b, ref n); }
        protected override int eng_units(uint id, byte[] b, ref int n) { return eng_api.EngGetVUnits(id, b, ref n); }
        protected override int eng_format(uint id, ref int fmt) { return eng_api.EngGetVFormat(id, ref fmt); }
        protected override int eng_array_size(uint id, ref int n) { return eng_api.EngGetVArraySize(id, ref n); }
        protected override int eng_get_val(uint id, byte[] b, ref int n) { return eng_api.EngGetVVal(id, b, ref n); }
        protected override int eng_set_val(uint id, IntPtr v, int n) { return eng_api.EngSetVVal(id, v, n); }
        protected override int eng_check_val(uint id, IntPtr v, int n) { return eng_api.EngCheckVVal(id, v, n); }
        protected override int eng_nominal(uint id, byte[] b, ref int n) { return eng_api.EngGetVNominal(id, b, ref n); }
        protected override int eng_min(uint id, byte[] b, ref int n) { return eng_api.EngGetVMin(id, b, ref n); }
        protected override int eng_max(uint id, byte[] b, ref int n) { return eng_api.EngGetVMax(id, b, ref n); }
        protected override int eng_list_vid(uint id, uint[] b, int max) { return eng_api.EngGetVListVid(id, b, max); }
    }

    /// <summary>
    /// One variable's value as a message carried it (a trace sample, a report): a copy the object
    /// owns. A list (format L) holds its items in v_L_list.
    /// </summary>
    public class DshV_Value : DshBase
    {
        public uint vid { get; private set; }
        public int format { get; private set; }
        public int size { get; private set; }
        public IntPtr value { get; private set; }
        public int count { get; private set; }
        public DshV_ValueList v_L_list { get; private set; }
        private readonly bool owns_value = true;

        /// <summary>A value read from the engine's tables: value is borrowed (its owner frees it);
        /// a list gets count empty items for its owner to fill.</summary>
        public DshV_Value(uint vid, int format, int size, IntPtr value, int count)
        {
            this.vid = vid;
            this.format = format;
            this.size = size;
            this.value = value;
            this.count = count;
            owns_value = false;
            v_L_list = new DshV_ValueList(count);
        }

        /// <summary>Copies the engine's TV_CONTENT at p (its memory stays the engine's).</summary>
        internal DshV_Value(IntPtr p)
        {
            TV_CONTENT c = Marshal.PtrToStructure<TV_CONTENT>(p);
            vid = c.vid;
            format = c.format;
            size = c.size;
            count = c.count;
            v_L_list = new DshV_ValueList(format == DshMsgConst.L ? c.list : IntPtr.Zero, c.count);
            byte[] b = new byte[Math.Max(size, 0) * HSMS.item_size(format)];
            if (b.Length > 0) Marshal.Copy(c.value, b, 0, b.Length);
            value = DshLib.alloc_data(b, size);
        }

        protected override void free()
        {
            if (owns_value) DshLib.free_data(value);
            foreach (DshV_Value v in v_L_list.list) if (v != null) v.Dispose();
        }
    }

    /// <summary>The items of a list value.</summary>
    public class DshV_ValueList
    {
        public DshV_Value[] list { get; private set; }

        internal DshV_ValueList(int count)
        {
            list = new DshV_Value[Math.Max(count, 0)];
        }

        /// <summary>Copies count TV_CONTENT items of the native array at arr.</summary>
        internal DshV_ValueList(IntPtr arr, int count)
        {
            list = new DshV_Value[arr == IntPtr.Zero ? 0 : Math.Max(count, 0)];
            for (int i = 0; i < list.Length; i++)
                list[i] = new DshV_Value(arr + i * Marshal.SizeOf<TV_CONTENT>());
        }

        public int count
        {
            get { return list.Length; }
        }
    }

    /// <summary>C mirror: a value with its variable id; a list (format L) has count items at list.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TV_CONTENT
    {
        public uint vid;
        public int format;
        public int size;
        public IntPtr value;        // size elements of format
        public int count;
        public IntPtr list;         // TV_CONTENT[count], format L only
    }

    /// <summary>C mirror of a trace definition (S2F23).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TTRACE_INFO
    {
        public IntPtr trid;         // char*
        public IntPtr dsper;        // char*, hhmmss or hhmmsscc
        public int dsper_time;      // DshDsperToBin(dsper)
        public int totsmp;
        public int repgsz;
        public int svid_count;
        public IntPtr svid_list;    // uint[svid_count]
    }

    /// <summary>C mirror of one trace report (S6F1).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TTRACE_DATA
    {
        public IntPtr trid;         // char*
        public int smpln;
        public IntPtr stime;        // char*
        public int count;
        public IntPtr list;         // TV_CONTENT[count]
    }

    /// <summary>The SVIDs of a trace definition; svid += id appends id.</summary>
    public class DshSvidList : List<uint>
    {
        public static DshSvidList operator +(DshSvidList list, uint svid)
        {
            list.Add(svid);
            return list;
        }
    }

    /// <summary>
    /// A trace definition (TRID, DSPER, TOTSMP, REPGSZ, SVIDs) as the window or a host S2F23
    /// gives it; Set hands it to the engine, which then sends S6F1 when it is enabled.
    /// </summary>
    public class DshTrace : DshBase
    {
        private string trid = "";
        private string dsper_text = "";
        private int dsper_bin;
        private int totsmp;
        private int repgsz;
        private DshSvidList svids = new DshSvidList();

        public DshTrace()
        {
        }

        public DshTrace(string trid)
        {
            this.trid = trid;
        }

        public string id
        {
            get { return trid; }
            set { trid = value; }
        }

        public string traceid
        {
            get { return trid; }
        }

        public string dsper
        {
            get { return dsper_text; }
        }

        /// <summary>The period in seconds.</summary>
        public int dsper_time
        {
            get { return dsper_bin; }
        }

        public int total_sample
        {
            get { return totsmp; }
        }

        public int group_size
        {
            get { return repgsz; }
        }

        public int svid_count
        {
            get { return svids.Count; }
        }

        public uint svid_list(int i)
        {
            return svids[i];
        }

        public DshSvidList svid
        {
            get { return svids; }
            set { svids = value; }
        }

        /// <summary>Fills ids with the engine's TRIDs (names = the same; at most max); returns the count.</summary>
        public int get_id_list(string[] ids, string[] names, int max)
        {
            IntPtr list = IntPtr.Zero;
            int n = Math.Min(eng_api.EngGetTraceCount(), max);
            if (n <= 0 || eng_api.EngGetTrList(ref list) < 0 || list == IntPtr.Zero) return 0;
            for (int i = 0; i < n; i++)
            {
                ids[i] = Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(list, i * IntPtr.Size));
                names[i] = ids[i];
            }
            return n;
        }

        /// <summary>Registers a new, empty trace definition.</summary>
        public int alloc_id(string trid)
        {
            int index = 0;
            return eng_api.EngAllocTrInfo(DshLib.ansi(trid), ref index);
        }

        /// <summary>Empties the definition; the TRID stays.</summary>
        public void clear()
        {
            dsper_text = "";
            dsper_bin = 0;
            totsmp = 0;
            repgsz = 0;
            svids = new DshSvidList();
        }

        public void set_parameter(string dsper, int totsmp, int repgsz)
        {
            dsper_text = dsper;
            dsper_bin = eng_lib.DshDsperToBin(dsper);
            this.totsmp = totsmp;
            this.repgsz = repgsz;
        }

        /// <summary>Hands the definition to the engine under its TRID.</summary>
        public int Set()
        {
            TTRACE_INFO info = new TTRACE_INFO();
            int ret = eng_lib.DshInitTTRACE_INFO(ref info, DshLib.ansi(trid), DshLib.ansi(dsper_text),
                totsmp, repgsz, svids.Count);
            for (int i = 0; i < svids.Count && ret >= 0; i++)
                ret = eng_lib.DshPutTTRACE_INFO(ref info, i, svids[i]);
            if (ret >= 0) ret = eng_api.EngSetTrInfo(ref info);
            eng_lib.DshFreeTTRACE_INFO(ref info);
            trace("Set " + trid + " = " + ret);
            return ret;
        }

        /// <summary>Reads the engine's definition of trid; &lt; 0 when there is none.</summary>
        public int Get(string trid)
        {
            TTRACE_INFO info = new TTRACE_INFO();
            int ret = eng_api.EngGetTrInfo(DshLib.ansi(trid), ref info);
            if (ret < 0) return ret;
            copy(ref info);
            eng_lib.DshFreeTTRACE_INFO(ref info);
            return ret;
        }

        public int delete(string trid)
        {
            return eng_api.EngDelTrInfo(DshLib.ansi(trid));
        }

        /// <summary>Starts the trace: the engine sends S6F1 every period.</summary>
        public int enable()
        {
            return eng_api.EngEnableTrace(DshLib.ansi(trid));
        }

        /// <summary>Reads a host S2F23; &lt; 0 for a body of the wrong shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TTRACE_INFO info = new TTRACE_INFO();
            int ret = eng_lib.DshDecodeS2F23(ref msg, ref info);
            if (ret < 0) return ret;
            copy(ref info);
            eng_lib.DshFreeTTRACE_INFO(ref info);
            return ret;
        }

        private void copy(ref TTRACE_INFO info)
        {
            trid = Marshal.PtrToStringAnsi(info.trid) ?? "";
            dsper_text = Marshal.PtrToStringAnsi(info.dsper) ?? "";
            dsper_bin = info.dsper_time;
            totsmp = info.totsmp;
            repgsz = info.repgsz;
            svids = new DshSvidList();
            for (int i = 0; i < info.svid_count; i++)
                svids.Add((uint)Marshal.ReadInt32(info.svid_list, i * 4));
        }
    }

    /// <summary>One trace report (S6F1): its samples, group after group, in SVID order.</summary>
    public class DshTraceData : DshBase
    {
        public string traceid { get; private set; } = "";
        public int sample_no { get; private set; }
        public string sample_time { get; private set; } = "";
        public DshV_Value[] list { get; private set; } = new DshV_Value[0];

        /// <summary>The trace definition of traceid (read from the engine at decode).</summary>
        public DshTrace trace_class { get; private set; } = new DshTrace();

        public int count
        {
            get { return list.Length; }
        }

        /// <summary>Values per group: the SVID count of the definition.</summary>
        public int vid_count
        {
            get { return trace_class.svid_count; }
        }

        public int decode(ref DSHMSG msg)
        {
            TTRACE_DATA d = new TTRACE_DATA();
            int ret = eng_lib.DshDecodeS6F1(ref msg, ref d);
            if (ret < 0) return ret;
            traceid = Marshal.PtrToStringAnsi(d.trid) ?? "";
            sample_no = d.smpln;
            sample_time = Marshal.PtrToStringAnsi(d.stime) ?? "";
            list = new DshV_ValueList(d.list, d.count).list;
            eng_lib.DshFreeTTRACE_DATA(ref d);
            trace_class.Get(traceid);
            return ret;
        }

        protected override void free()
        {
            foreach (DshV_Value v in list) v.Dispose();
            trace_class.Dispose();
        }
    }

    /// <summary>S2F24 TIAACK</summary>
    public class DshS2F24Response : DshResponse
    {
        public int response(uint trid, int tiaack)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS2F23Response(tiaack, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>C mirror of the limits of one variable: count limits, asize elements per value.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TLIMIT_INFO
    {
        public uint vid;
        public int format;
        public int asize;
        public int count;
        public IntPtr limit_id;     // int[count]
        public IntPtr upperdb;      // count * asize elements of format
        public IntPtr lowerdb;      // count * asize elements of format
    }

    /// <summary>C mirror of the limits of several variables (S2F45).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TLIMIT_LIST
    {
        public int count;
        public IntPtr list;         // TLIMIT_INFO[count]
    }

    /// <summary>C mirror of the acks for one variable's limits.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TLIMIT_ERR_INFO
    {
        public uint vid;
        public int lvack;
        public int count;
        public IntPtr limit_id;     // int[count]
        public IntPtr limitack;     // int[count]
    }

    /// <summary>C mirror of the S2F46 acks.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TLIMIT_ERR_LIST
    {
        public int vlaack;
        public int count;
        public IntPtr list;         // TLIMIT_ERR_INFO[count]
    }

    /// <summary>C mirror of a limit response list (vlaack, then per variable lvack and limit acks).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TLIMIT_RSP_LIST
    {
        public int vlaack;
        public int count;
        public IntPtr list;         // TLIMIT_ERR_INFO[count]
    }

    /// <summary>
    /// The limits (LIMITID with upper and lower deadband) of one variable: read from the engine
    /// (get), decoded from S2F45, or built with add_limitid and handed to the engine with set.
    /// </summary>
    public class DshLimit : DshBase
    {
        private uint v_id;
        private TLIMIT_INFO info;           // the engine's memory while has_info
        private bool has_info;
        private readonly List<int> add_ids = new List<int>();
        private readonly List<byte[]> add_upper = new List<byte[]>();
        private readonly List<byte[]> add_lower = new List<byte[]>();

        public DshLimit()
        {
        }

        /// <summary>Takes a copy of src (the engine's; it stays the caller's).</summary>
        internal DshLimit(ref TLIMIT_INFO src)
        {
            v_id = src.vid;
            has_info = eng_lib.DshCopyTLIMIT_INFO(ref info, ref src) >= 0;
        }

        public void set_id(uint vid)
        {
            v_id = vid;
        }

        public uint vid
        {
            get { return v_id; }
        }

        public string name
        {
            get
            {
                byte[] b = new byte[1024];
                int n = b.Length;
                return eng_api.EngGetVName(v_id, b, ref n) < 0 ? "" : DshLib.ansi(b);
            }
        }

        /// <summary>The format of the variable's limit values; -1 for an unknown id.</summary>
        public int format
        {
            get
            {
                int fmt = 0;
                return eng_api.EngGetVLimitFormat(v_id, ref fmt) < 0 ? -1 : fmt;
            }
        }

        public int count
        {
            get { return has_info ? info.count : 0; }
        }

        public int id_list(int i)
        {
            return Marshal.ReadInt32(info.limit_id, i * 4);
        }

        public IntPtr upper_db(int i)
        {
            return info.upperdb + i * info.asize * HSMS.item_size(info.format);
        }

        public IntPtr lower_db(int i)
        {
            return info.lowerdb + i * info.asize * HSMS.item_size(info.format);
        }

        /// <summary>Drops the limits held (read or added); the vid stays.</summary>
        public void clear()
        {
            free_info();
            add_ids.Clear();
            add_upper.Clear();
            add_lower.Clear();
        }

        /// <summary>Adds a limit for set; upper and lower hold one value of the variable's limit format.</summary>
        public void add_limitid(int limit_id, IntPtr upper, IntPtr lower)
        {
            int n = HSMS.item_size(format);
            byte[] u = new byte[n];
            byte[] l = new byte[n];
            Marshal.Copy(upper, u, 0, n);
            Marshal.Copy(lower, l, 0, n);
            DshLib.take_count(upper, 1);
            DshLib.take_count(lower, 1);
            add_ids.Add(limit_id);
            add_upper.Add(u);
            add_lower.Add(l);
        }

        /// <summary>Sets the variable's limits in the engine: the added ones, else those held.</summary>
        public int set()
        {
            if (add_ids.Count > 0)
            {
                free_info();
                eng_lib.DshInitTLIMIT_INFO(ref info, v_id, format, 1, add_ids.Count);
                has_info = true;
                for (int i = 0; i < add_ids.Count; i++)
                    eng_lib.DshPutTLIMIT_INFO(ref info, add_ids[i], add_upper[i], add_lower[i]);
                add_ids.Clear();
                add_upper.Clear();
                add_lower.Clear();
            }
            return eng_api.EngSetVLimit(v_id, ref info);
        }

        /// <summary>Reads the engine's limits of vid; DSH_ENG_ERR_OK when it has them.</summary>
        public int get(uint vid)
        {
            free_info();
            v_id = vid;
            int ret = eng_api.EngGetVLimit(vid, ref info);
            has_info = ret >= 0;
            return ret;
        }

        public int delete(uint vid)
        {
            return eng_api.EngDelVLimit(vid);
        }

        private void free_info()
        {
            if (has_info) eng_lib.DshFreeTLIMIT_INFO(ref info);
            info = new TLIMIT_INFO();
            has_info = false;
        }

        protected override void free()
        {
            free_info();
        }
    }

    /// <summary>The limits of several variables, as a host S2F45 defines them.</summary>
    public class DshLimitList : DshBase
    {
        public DshLimit[] list { get; private set; } = new DshLimit[0];

        public int count
        {
            get { return list.Length; }
        }

        /// <summary>Reads a host S2F45; &lt; 0 for a body of the wrong shape.</summary>
        public int decode(ref DSHMSG msg)
        {
            TLIMIT_LIST l = new TLIMIT_LIST();
            int ret = eng_lib.DshDecodeS2F45(ref msg, ref l);
            if (ret < 0) return ret;
            list = new DshLimit[l.count];
            for (int i = 0; i < list.Length; i++)
            {
                TLIMIT_INFO src = Marshal.PtrToStructure<TLIMIT_INFO>(l.list + i * Marshal.SizeOf<TLIMIT_INFO>());
                list[i] = new DshLimit(ref src);
            }
            eng_lib.DshFreeTLIMIT_LIST(ref l);
            return ret;
        }

        protected override void free()
        {
            foreach (DshLimit l in list) l.Dispose();
        }
    }

    /// <summary>The acks of one variable in a DshLimitRspList.</summary>
    public class DshLimitRsp : DshBase
    {
        private readonly int[] ids;
        private readonly int[] acks;

        internal DshLimitRsp(ref TLIMIT_ERR_INFO e)
        {
            vid = e.vid;
            lvack = e.lvack;
            ids = new int[Math.Max(e.count, 0)];
            acks = new int[ids.Length];
            if (ids.Length == 0) return;
            Marshal.Copy(e.limit_id, ids, 0, ids.Length);
            Marshal.Copy(e.limitack, acks, 0, acks.Length);
        }

        public uint vid { get; private set; }
        public int lvack { get; private set; }

        public int count
        {
            get { return ids.Length; }
        }

        public int limit_id(int j)
        {
            return ids[j];
        }

        public int limitack(int j)
        {
            return acks[j];
        }
    }

    /// <summary>A limit response (VLAACK, and per variable LVACK with its LIMITACKs).</summary>
    public class DshLimitRspList : DshBase
    {
        public int vlaack { get; private set; }
        public DshLimitRsp[] list { get; private set; } = new DshLimitRsp[0];

        public int count
        {
            get { return list.Length; }
        }

        public int decode(ref DSHMSG msg)
        {
            TLIMIT_RSP_LIST l = new TLIMIT_RSP_LIST();
            int ret = eng_lib.DshDecodeS2F48(ref msg, ref l);
            if (ret < 0) return ret;
            vlaack = l.vlaack;
            list = new DshLimitRsp[l.count];
            for (int i = 0; i < list.Length; i++)
            {
                TLIMIT_ERR_INFO e = Marshal.PtrToStructure<TLIMIT_ERR_INFO>(l.list + i * Marshal.SizeOf<TLIMIT_ERR_INFO>());
                list[i] = new DshLimitRsp(ref e);
            }
            eng_lib.DshFreeTLIMIT_RSP_LIST(ref l);
            return ret;
        }

        protected override void free()
        {
            foreach (DshLimitRsp r in list) r.Dispose();
        }
    }

    /// <summary>S2F46 VLAACK (with no per-variable entries)</summary>
    public class DshS2F46Response : DshResponse
    {
        public int response(uint trid, int vlaack)
        {
            TLIMIT_ERR_LIST er = new TLIMIT_ERR_LIST();
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            eng_lib.DshInitTLIMIT_ERR_LIST(ref er, vlaack, 0);
            int ret = eng_lib.DshMakeS2F45Response(ref er, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTLIMIT_ERR_LIST(ref er);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>Value conversions between text, the raw data of a format, and its display.</summary>
    public static partial class DshLib
    {
        // Element counts of the data buffers this library hands out (StringToFormatData, and
        // value / nominal / min / max of the variable classes).
        private static readonly Dictionary<IntPtr, int> data_counts = new Dictionary<IntPtr, int>();

        /// <summary>A CoTaskMem copy of b (plus a NUL) holding count elements.</summary>
        internal static IntPtr alloc_data(byte[] b, int count)
        {
            IntPtr p = Marshal.AllocCoTaskMem(b.Length + 1);
            Marshal.Copy(b, 0, p, b.Length);
            Marshal.WriteByte(p, b.Length, 0);
            lock (data_counts) data_counts[p] = count;
            return p;
        }

        internal static void free_data(IntPtr p)
        {
            if (p == IntPtr.Zero) return;
            lock (data_counts) data_counts.Remove(p);
            Marshal.FreeCoTaskMem(p);
        }

        /// <summary>The element count of a buffer made here (else dflt), forgotten once read.</summary>
        internal static int take_count(IntPtr p, int dflt)
        {
            int n;
            lock (data_counts)
            {
                if (!data_counts.TryGetValue(p, out n)) return dflt;
                data_counts.Remove(p);
            }
            return n;
        }

        /// <summary>Element i at byte offset off of raw data of format fmt.</summary>
        internal static object element(byte[] b, int off, int fmt)
        {
            switch (fmt)
            {
                case DshMsgConst.BOOLEAN: return b[off] != 0;
                case DshMsgConst.B: case DshMsgConst.U1: return b[off];
                case DshMsgConst.I1: return (sbyte)b[off];
                case DshMsgConst.I2: return BitConverter.ToInt16(b, off);
                case DshMsgConst.U2: return BitConverter.ToUInt16(b, off);
                case DshMsgConst.I4: return BitConverter.ToInt32(b, off);
                case DshMsgConst.U4: return BitConverter.ToUInt32(b, off);
                case DshMsgConst.I8: return BitConverter.ToInt64(b, off);
                case DshMsgConst.U8: return BitConverter.ToUInt64(b, off);
                case DshMsgConst.F4: return BitConverter.ToSingle(b, off);
                case DshMsgConst.F8: return BitConverter.ToDouble(b, off);
            }
            return null;
        }

        /// <summary>The text of n elements of raw data: A as its characters, others separated by spaces.</summary>
        internal static string format_data(byte[] b, int fmt, int n)
        {
            if (fmt == DshMsgConst.A) return System.Text.Encoding.Default.GetString(b, 0, Math.Min(n, b.Length));
            int es = HSMS.item_size(fmt);
            if (es == 0) return "";
            string[] t = new string[n];
            for (int i = 0; i < n; i++)
                t[i] = Convert.ToString(element(b, i * es, fmt), CultureInfo.InvariantCulture);
            return string.Join(" ", t);
        }

        /// <summary>The text of size elements of format fmt at p.</summary>
        public static string DshPtrToFmtDataString(IntPtr p, int fmt, int size)
        {
            int es = HSMS.item_size(fmt);
            if (p == IntPtr.Zero || size <= 0 || es == 0) return "";
            byte[] b = new byte[size * es];
            Marshal.Copy(p, b, 0, b.Length);
            return format_data(b, fmt, size);
        }

        /// <summary>
        /// The text of the value at p: for A the NUL-terminated text; else all elements of a buffer
        /// this library made, or the first element.
        /// </summary>
        public static string ptr_to_string(IntPtr p, int fmt)
        {
            int n;
            if (p == IntPtr.Zero) return "";
            if (fmt == DshMsgConst.A) return Marshal.PtrToStringAnsi(p);
            lock (data_counts)
                if (!data_counts.TryGetValue(p, out n)) n = 1;
            return DshPtrToFmtDataString(p, fmt, n);
        }

        /// <summary>
        /// The raw data of format fmt for text s (A: its characters; others: numbers separated by
        /// spaces or commas, BOOLEAN also True/False). CoTaskMem: the caller frees it with
        /// FreeCoTaskMem. IntPtr.Zero when s does not fit the format.
        /// </summary>
        public static IntPtr StringToFormatData(string s, int fmt)
        {
            if (fmt == DshMsgConst.A)
            {
                byte[] a = ansi(s);
                Array.Resize(ref a, a.Length - 1);
                return alloc_data(a, a.Length);
            }
            int es = HSMS.item_size(fmt);
            string[] t = (s ?? "").Split(new[] { ' ', ',', '\t' }, StringSplitOptions.RemoveEmptyEntries);
            if (es == 0 || t.Length == 0) return IntPtr.Zero;
            byte[] b = new byte[t.Length * es];
            for (int i = 0; i < t.Length; i++)
            {
                byte[] v = parse_element(t[i], fmt);
                if (v == null) return IntPtr.Zero;
                Array.Copy(v, 0, b, i * es, es);
            }
            return alloc_data(b, t.Length);
        }

        private static byte[] parse_element(string t, int fmt)
        {
            CultureInfo ci = CultureInfo.InvariantCulture;
            bool f;
            try
            {
                switch (fmt)
                {
                    case DshMsgConst.BOOLEAN:
                        return new[] { (byte)((bool.TryParse(t, out f) ? f : long.Parse(t, ci) != 0) ? 1 : 0) };
                    case DshMsgConst.B: case DshMsgConst.U1: return new[] { byte.Parse(t, ci) };
                    case DshMsgConst.I1: return new[] { (byte)sbyte.Parse(t, ci) };
                    case DshMsgConst.I2: return BitConverter.GetBytes(short.Parse(t, ci));
                    case DshMsgConst.U2: return BitConverter.GetBytes(ushort.Parse(t, ci));
                    case DshMsgConst.I4: return BitConverter.GetBytes(int.Parse(t, ci));
                    case DshMsgConst.U4: return BitConverter.GetBytes(uint.Parse(t, ci));
                    case DshMsgConst.I8: return BitConverter.GetBytes(long.Parse(t, ci));
                    case DshMsgConst.U8: return BitConverter.GetBytes(ulong.Parse(t, ci));
                    case DshMsgConst.F4: return BitConverter.GetBytes(float.Parse(t, ci));
                    case DshMsgConst.F8: return BitConverter.GetBytes(double.Parse(t, ci));
                }
            }
            catch (FormatException)
            {
            }
            catch (OverflowException)
            {
            }
            return null;
        }

        /// <summary>s right-aligned in width characters.</summary>
        public static string LeftPad(string s, int width)
        {
            return (s ?? "").PadLeft(width);
        }
    }
}
