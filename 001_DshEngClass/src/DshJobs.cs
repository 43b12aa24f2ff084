/*
 * Wraps the engine's control-job and process-job records and the S14/S16 messages that carry them.
 * eng_lib decodes incoming bodies into the C mirror structs below, and JobNative turns their
 * pointers and arrays into managed strings, arrays and Dsh objects. DshCj keeps the native record
 * it decoded or read until it is released or replaced, while DshPrj and the command classes copy
 * what they need and free the native struct at once. Replies run the other way: an Rsp object
 * gathers ACK codes and errors and builds a native error struct, and a Response class makes the
 * message in a BUFF_SIZE buffer, frees that struct and sends the message under trid.
 */
namespace DshEngClass
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;

    // Control jobs and process jobs (S14, S16)

    // ---- C mirrors (field order = C order) ----

    /// <summary>Control job object (S14F9/S14F11 body, engine record).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TOBJ_INFO
    {
        /// <summary>
        /// Each char* here is read by JobNative.str, which turns a null pointer into an empty
        /// string.
        /// </summary>
        public IntPtr objspec;      // char*
        public IntPtr objtype;      // char*
        public IntPtr objid;        // char*
        public int attr_count;
        /// <summary>
        /// Points to attr_count TOBJ_ATTR_INFO records laid out back to back; DshCj.take reads
        /// record i with JobNative.at.
        /// </summary>
        public IntPtr attr_list;    // TOBJ_ATTR_INFO[attr_count]
    }

    /// <summary>One attribute; attrdata by attr_index (see the DshCjAttr constructor).</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TOBJ_ATTR_INFO
    {
        public IntPtr attrid;       // char*
        public int attr_index;
        public int num_data;
        /// <summary>
        /// What it points to depends on attr_index; null leaves the attribute with only attrid,
        /// attr_index and num_data.
        /// </summary>
        public IntPtr attrdata;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TOBJ_ERR_INFO
    {
        /// <summary>
        /// Filled by DshInitTOBJ_ERR_INFO and DshPutTOBJ_ERR_INFO in DshS14Rsp.make_err, and
        /// released with DshFreeTOBJ_ERR_INFO once the reply message is made.
        /// </summary>
        public int objack;
        public int err_count;
        public IntPtr err_list;     // TERR_INFO[err_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCJ_TEXT_INFO
    {
        public int count;
        public IntPtr text_list;    // char*[count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TVOID_LIST
    {
        public int count;
        /// <summary>
        /// Unlike the inline arrays of the other structs, each entry is a pointer to its own
        /// record, so readers fetch entry i with Marshal.ReadIntPtr at i * IntPtr.Size and then
        /// dereference it.
        /// </summary>
        public IntPtr list;         // void*[count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TMTRL_OUT_STAT
    {
        public int status;
        public IntPtr carid;        // char*
        public int slot_count;
        /// <summary>
        /// Copied into a managed int[] by JobNative.ints; a zero slot_count skips the read
        /// entirely.
        /// </summary>
        public IntPtr slotid_list;  // int[slot_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TMTRL_OUT_SPEC
    {
        public IntPtr src_carid;
        public int src_slot_count;
        public IntPtr src_slotid_list;
        public IntPtr dst_carid;
        public int dst_slot_count;
        public IntPtr dst_slotid_list;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPAUSE_EVENT
    {
        public int count;
        /// <summary>
        /// Read as ints and reinterpreted as unsigned, so the full 32-bit CEID range comes through.
        /// </summary>
        public IntPtr ceid_list;    // unsigned int[count]
    }

    /// <summary>Named value: raw bytes of format, size elements.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TJOB_PARA
    {
        public IntPtr name;         // char*
        public int format;
        public int size;
        /// <summary>
        /// Passed on with name, format and size to DshObjPara by JobNative.para.
        /// </summary>
        public IntPtr value;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TJOB_OUT_RULE
    {
        public int status;
        public int format;
        public int size;
        /// <summary>
        /// DshStatusPara copies item_size(format) * size bytes from here into a buffer of its own.
        /// </summary>
        public IntPtr value;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCTRL_SPEC
    {
        public IntPtr prjobid;
        public int ctrl_rule_count;
        /// <summary>
        /// Inline TJOB_PARA records, read one by one with JobNative.at in DshCtrlRuleList.
        /// </summary>
        public IntPtr ctrl_rule_list;   // TJOB_PARA[ctrl_rule_count]
        public int out_rule_count;
        public IntPtr out_rule_list;    // TJOB_OUT_RULE[out_rule_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_STATE_LIST
    {
        public int count;
        /// <summary>
        /// prjid_list[i] and state_list[i] describe the same job; both arrays have count entries.
        /// </summary>
        public IntPtr prjid_list;   // char*[count]
        public IntPtr state_list;   // int[count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCJ_CMD_INFO
    {
        public IntPtr ctljobid;
        public int cmd;
        public int cp_count;
        public IntPtr cp_list;      // TJOB_PARA[cp_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCJ_CMD_ERR_INFO
    {
        public int acka;
        public int err_flag;
        public int errcode;
        public IntPtr errtext;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_CAR
    {
        public IntPtr carid;
        public int slot_count;
        public IntPtr slotid_list;  // int[slot_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_INFO
    {
        public IntPtr prjobid;
        public int mf;
        public int cj_index;
        public int prrecipemethod;
        public IntPtr rcpid;
        public int prprocessstart;
        public int car_count;
        /// <summary>
        /// Inline TPRJ_CAR records; DshPrj.take keeps only each carrier's id and drops its slots.
        /// </summary>
        public IntPtr car_list;     // TPRJ_CAR[car_count]
        public int mid_count;
        public IntPtr mid_list;     // char*[mid_count]
        public int ceid_count;
        public IntPtr ceid_list;    // unsigned int[ceid_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_LIST
    {
        public int count;
        /// <summary>
        /// DshMultiPrj does not read this array itself; it passes the whole list to DshDecodePrj
        /// with a job index.
        /// </summary>
        public IntPtr prj_list;     // TPRJ_INFO[count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_CMD_INFO
    {
        public IntPtr prjobid;
        public IntPtr cmd;
        public int cp_count;
        public IntPtr cp_list;      // TJOB_PARA[cp_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_CMD_ERR_INFO
    {
        public IntPtr prjobid;
        public int acka;
        public int err_count;
        public IntPtr err_list;     // TERR_INFO[err_count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_DEQ_INFO
    {
        public int count;
        public IntPtr prjid_list;   // char*[count]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_ERR_INFO
    {
        public int prj_count;
        /// <summary>
        /// DshS16MultiPrjRsp.make_err fills these ids and err_list in the order they were added.
        /// </summary>
        public IntPtr prjid_list;   // char*[prj_count]
        public int acka;
        public int err_count;
        public IntPtr err_list;     // TERR_INFO[err_count]
    }

    /// <summary>Readers of the native arrays of the job structs.</summary>
    internal static class JobNative
    {
        internal static string str(IntPtr p)
        {
            // A null pointer gives "" rather than null, so decoded text never needs a null check.
            return p == IntPtr.Zero ? "" : Marshal.PtrToStringAnsi(p);
        }

        internal static string[] strs(IntPtr p, int n)
        {
            // A zero or negative n yields an empty array without touching p; otherwise the
            // pointers sit IntPtr.Size apart, so n = 3 in a 64-bit process reads offsets 0, 8 and
            // 16.
            string[] r = new string[Math.Max(n, 0)];
            for (int i = 0; i < r.Length; i++) r[i] = str(Marshal.ReadIntPtr(p, i * IntPtr.Size));
            return r;
        }

        internal static int[] ints(IntPtr p, int n)
        {
            int[] r = new int[Math.Max(n, 0)];
            // The copy is skipped for an empty result, so a null pointer paired with a zero count
            // is accepted.
            if (r.Length > 0) Marshal.Copy(p, r, 0, r.Length);
            return r;
        }

        internal static uint[] uints(IntPtr p, int n)
        {
            int[] a = ints(p, n);
            uint[] r = new uint[a.Length];
            // The cast keeps the bits: an int of -1 read from the engine becomes 4294967295.
            for (int i = 0; i < a.Length; i++) r[i] = (uint)a[i];
            return r;
        }

        internal static T at<T>(IntPtr p, int i)
        {
            // The element address is computed in 64 bits; for TJOB_PARA in a 64-bit process (8 + 4
            // + 4 + 8 = 24 bytes) index 2 lands at p + 48.
            return (T)Marshal.PtrToStructure(new IntPtr(p.ToInt64() + (long)i * Marshal.SizeOf(typeof(T))), typeof(T));
        }

        internal static T deref<T>(IntPtr p) where T : new()
        {
            // A null pointer gives a zeroed T whose counts are 0, so the list classes built from
            // it come out empty.
            return p == IntPtr.Zero ? new T() : (T)Marshal.PtrToStructure(p, typeof(T));
        }

        internal static DshObjPara para(TJOB_PARA p)
        {
            return new DshObjPara(str(p.name), p.format, p.size, p.value);
        }

        /// <summary>Ids of the engine's list (char*[count]) into ids/names, at most max.</summary>
        internal static int id_list(int count, IntPtr list, string[] ids, string[] names, int max)
        {
            if (count <= 0 || list == IntPtr.Zero) return 0;
            // n is capped by the engine's count, by max and by the ids array: count 5, max 10 and
            // ids.Length 3 copy 3 ids. names may be null or shorter, and entries past its end are
            // not written.
            int n = Math.Min(Math.Min(count, max), ids.Length);
            string[] s = strs(list, n);
            for (int i = 0; i < n; i++)
            {
                ids[i] = s[i];
                if (names != null && i < names.Length) names[i] = s[i];
            }
            return n;
        }
    }

    /// <summary>One error entry of a reply.</summary>
    public class DshJobErr : DshBase
    {
        public int errcode { get; private set; }
        public string errtext { get; private set; }

        internal DshJobErr(int code, string text)
        {
            errcode = code;
            // Null text is stored as "", so errtext is never null when the reply builders read it.
            errtext = text ?? "";
        }
    }

    // ---- Control job ----

    /// <summary>
    /// A control job: decoded from S14F9/S14F11, or read from the engine (get). set() stores
    /// the decoded job (EngSetCjInfo), or makes sure a job of this id exists.
    /// </summary>
    public class DshCj : DshBase
    {
        /// <summary>
        /// The native record from the last decode or get; this object owns it and release() frees
        /// it, so it holds data only while has_info is true.
        /// </summary>
        internal TOBJ_INFO info;
        private bool has_info;
        private string m_cjid = "";
        private string m_objspec = "";
        private string m_objtype = "";
        /// <summary>
        /// Local copy of the state, used when the engine cannot report one; state_set records that
        /// it was assigned so set() can apply it after the job is stored.
        /// </summary>
        private int m_state;
        private bool state_set;
        private DshCjAttr[] m_attr = new DshCjAttr[0];

        public DshCj()
        {
        }

        public DshCj(string cjid)
        {
            m_cjid = cjid ?? "";
        }

        public string cjid { get { return m_cjid; } }
        public string id { get { return m_cjid; } set { m_cjid = value ?? ""; } }
        public string objspec { get { return m_objspec; } }
        public string objtype { get { return m_objtype; } }
        public int attr_count { get { return m_attr.Length; } }
        public DshCjAttr[] attr_list { get { return m_attr; } }

        /// <summary>The engine's state of the job; written through to the engine.</summary>
        public int state
        {
            get
            {
                int st = 0;
                // The engine's value wins; m_state is returned only when the id is empty or the
                // engine lookup fails.
                if (m_cjid != "" && eng_api.EngGetCjState(DshLib.ansi(m_cjid), ref st) >= 0) return st;
                return m_state;
            }
            set
            {
                // The value is kept even when the id is still empty or the write-through fails,
                // and set() writes it again.
                m_state = value;
                state_set = true;
                if (m_cjid != "") eng_api.EngSetCjState(DshLib.ansi(m_cjid), value);
            }
        }

        /// <summary>Decodes S14F9 or S14F11 (by smsg.function); &lt; 0 on a wrong body.</summary>
        public int decode(ref DSHMSG smsg)
        {
            TOBJ_INFO t = new TOBJ_INFO();
            // Function 11 selects the S14F11 decoder; any other function is decoded as S14F9.
            int ret = smsg.function == 11 ? eng_lib.DshDecodeS14F11(ref smsg, ref t)
                                          : eng_lib.DshDecodeS14F9(ref smsg, ref t);
            if (ret < 0)
            {
                // On failure the partly filled record is freed here, because take never takes it
                // over.
                eng_lib.DshFreeTOBJ_INFO(ref t);
                return ret;
            }
            // On success t's native memory now belongs to this object and is freed by the next
            // take, release or free.
            take(t);
            return 0;
        }

        public int get(string cjid)
        {
            TOBJ_INFO t = new TOBJ_INFO();
            int ret = eng_api.EngGetCjInfo(DshLib.ansi(cjid), ref t);
            if (ret < 0) return ret;
            take(t);
            // take sets the id from objid when the record has one; the requested id is used only
            // if neither gave one.
            if (m_cjid == "") m_cjid = cjid;
            return 0;
        }

        public int set()
        {
            int ret;
            if (has_info)
            {
                // A decoded or read record is stored whole; without one, EngAllocCjInfo is called
                // with m_cjid alone and the index it returns is discarded.
                ret = eng_api.EngSetCjInfo(ref info);
            }
            else
            {
                int index = 0;
                ret = eng_api.EngAllocCjInfo(DshLib.ansi(m_cjid), ref index);
            }
            if (ret < 0) return ret;
            // A state assigned earlier is applied only after the job has been stored, since
            // EngSetCjState names the job by id.
            if (state_set) ret = eng_api.EngSetCjState(DshLib.ansi(m_cjid), m_state);
            return ret < 0 ? ret : 0;
        }

        public int delete(string cjid)
        {
            return eng_api.EngDelCjInfo(DshLib.ansi(cjid));
        }

        /// <summary>Ids of the engine's control jobs; names get the ids too.</summary>
        public int get_id_list(string[] ids, string[] names, int max)
        {
            int count = eng_api.EngGetCjCount();
            IntPtr list = IntPtr.Zero;
            // A count of 0 or less returns 0 without asking the engine for the list.
            if (count <= 0 || eng_api.EngGetCjList(ref list) < 0) return 0;
            return JobNative.id_list(count, list, ids, names, max);
        }

        private void take(TOBJ_INFO t)
        {
            // The previous native record is freed first, so replacing it does not leave it
            // allocated.
            release();
            info = t;
            has_info = true;
            m_objspec = JobNative.str(t.objspec);
            m_objtype = JobNative.str(t.objtype);
            // A record without objid keeps the id this object already had.
            if (t.objid != IntPtr.Zero) m_cjid = JobNative.str(t.objid);
            m_attr = new DshCjAttr[Math.Max(t.attr_count, 0)];
            for (int i = 0; i < m_attr.Length; i++)
                m_attr[i] = new DshCjAttr(JobNative.at<TOBJ_ATTR_INFO>(t.attr_list, i));
        }

        private void release()
        {
            if (!has_info) return;
            eng_lib.DshFreeTOBJ_INFO(ref info);
            // Zeroing info and clearing has_info make a repeated release do nothing.
            info = new TOBJ_INFO();
            has_info = false;
        }

        protected override void free()
        {
            release();
        }
    }

    /// <summary>
    /// One control job attribute, by attr_index: 0 ObjID, 3 DataCollectionPlan (str_data);
    /// 1 CarrierInputSpec, 2 CurrentPRJob (text_list); 4 MtrlOutByStatus; 5 MtrlOutSpec;
    /// 6 PauseEvent; 7 ProcessingCtrlSpec; 9 PRJobStatusList; 8, 10, 11 (num_data).
    /// </summary>
    public class DshCjAttr : DshBase
    {
        public string attrid { get; private set; }
        public int attr_index { get; private set; }
        public string str_data { get; private set; }
        public int num_data { get; private set; }
        public DshTextList text_list { get; private set; }
        public int status_count { get { return mtrl_out_status.Length; } }
        public DshMaterialOutStatus[] mtrl_out_status { get; private set; }
        public int spec_count { get { return mtrl_out_spec.Length; } }
        public DshMaterialOutSpec[] mtrl_out_spec { get; private set; }
        public DshPauseEvent pause_event { get; private set; }
        public int proc_count { get { return proc_control_spec.Length; } }
        public DshProcControlSpec[] proc_control_spec { get; private set; }
        public DshPrjStateList prj_state_list { get; private set; }

        /// <summary>
        /// Every member first gets an empty default, so any property can be read whatever
        /// attr_index is; only the one matching the index is then filled.
        /// </summary>
        internal DshCjAttr(TOBJ_ATTR_INFO a)
        {
            attrid = JobNative.str(a.attrid);
            attr_index = a.attr_index;
            num_data = a.num_data;
            str_data = "";
            text_list = new DshTextList(new TCJ_TEXT_INFO());
            mtrl_out_status = new DshMaterialOutStatus[0];
            mtrl_out_spec = new DshMaterialOutSpec[0];
            pause_event = new DshPauseEvent(new TPAUSE_EVENT());
            proc_control_spec = new DshProcControlSpec[0];
            prj_state_list = new DshPrjStateList(new TPRJ_STATE_LIST());
            if (a.attrdata == IntPtr.Zero) return;
            // Indexes 8, 10, 11 and any other value match no case and keep only num_data.
            switch (a.attr_index)
            {
                case 0:
                case 3:
                    str_data = JobNative.str(a.attrdata);
                    break;
                case 1:
                case 2:
                    text_list = new DshTextList(JobNative.deref<TCJ_TEXT_INFO>(a.attrdata));
                    break;
                case 4:
                    {
                        // attrdata points to a TVOID_LIST whose list holds one pointer per
                        // TMTRL_OUT_STAT; with count 2 in a 64-bit process those pointers are read
                        // at offsets 0 and 8.
                        TVOID_LIST v = JobNative.deref<TVOID_LIST>(a.attrdata);
                        mtrl_out_status = new DshMaterialOutStatus[Math.Max(v.count, 0)];
                        for (int i = 0; i < mtrl_out_status.Length; i++)
                            mtrl_out_status[i] = new DshMaterialOutStatus(
                                JobNative.deref<TMTRL_OUT_STAT>(Marshal.ReadIntPtr(v.list, i * IntPtr.Size)));
                    }
                    break;
                case 5:
                    {
                        // MtrlOutSpec records come through the same pointer-per-entry list as
                        // index 4.
                        TVOID_LIST v = JobNative.deref<TVOID_LIST>(a.attrdata);
                        mtrl_out_spec = new DshMaterialOutSpec[Math.Max(v.count, 0)];
                        for (int i = 0; i < mtrl_out_spec.Length; i++)
                            mtrl_out_spec[i] = new DshMaterialOutSpec(
                                JobNative.deref<TMTRL_OUT_SPEC>(Marshal.ReadIntPtr(v.list, i * IntPtr.Size)));
                    }
                    break;
                case 6:
                    pause_event = new DshPauseEvent(JobNative.deref<TPAUSE_EVENT>(a.attrdata));
                    break;
                case 7:
                    {
                        // ProcessingCtrlSpec likewise; each TCTRL_SPEC then expands into its
                        // control and output rule lists.
                        TVOID_LIST v = JobNative.deref<TVOID_LIST>(a.attrdata);
                        proc_control_spec = new DshProcControlSpec[Math.Max(v.count, 0)];
                        for (int i = 0; i < proc_control_spec.Length; i++)
                            proc_control_spec[i] = new DshProcControlSpec(
                                JobNative.deref<TCTRL_SPEC>(Marshal.ReadIntPtr(v.list, i * IntPtr.Size)));
                    }
                    break;
                case 9:
                    prj_state_list = new DshPrjStateList(JobNative.deref<TPRJ_STATE_LIST>(a.attrdata));
                    break;
            }
        }
    }

    public class DshTextList : DshBase
    {
        public int count { get { return text_list.Length; } }
        public string[] text_list { get; private set; }

        internal DshTextList(TCJ_TEXT_INFO t)
        {
            // count comes from the copied array, so a negative t.count reads as 0.
            text_list = JobNative.strs(t.text_list, t.count);
        }
    }

    /// <summary>A carrier with slot ids (MtrlOutByStatus, MtrlOutSpec).</summary>
    public class DshCjCarSlot : DshBase
    {
        public string carid { get; private set; }
        public int slot_count { get { return slotid_list.Length; } }
        public int[] slotid_list { get; private set; }

        internal DshCjCarSlot(IntPtr carid, int slot_count, IntPtr slotid_list)
        {
            this.carid = JobNative.str(carid);
            // The carrier id and slot ids are copied into managed memory here, so the object stays
            // readable after the native record is freed.
            this.slotid_list = JobNative.ints(slotid_list, slot_count);
        }
    }

    public class DshMaterialOutStatus : DshBase
    {
        public int status { get; private set; }
        public DshCjCarSlot car_slot { get; private set; }

        internal DshMaterialOutStatus(TMTRL_OUT_STAT t)
        {
            status = t.status;
            car_slot = new DshCjCarSlot(t.carid, t.slot_count, t.slotid_list);
        }
    }

    public class DshMaterialOutSpec : DshBase
    {
        public DshCjCarSlot src_car_slot { get; private set; }
        public DshCjCarSlot dst_car_slot { get; private set; }

        internal DshMaterialOutSpec(TMTRL_OUT_SPEC t)
        {
            src_car_slot = new DshCjCarSlot(t.src_carid, t.src_slot_count, t.src_slotid_list);
            dst_car_slot = new DshCjCarSlot(t.dst_carid, t.dst_slot_count, t.dst_slotid_list);
        }
    }

    public class DshPauseEvent : DshBase
    {
        public int count { get { return ceid_list.Length; } }
        public uint[] ceid_list { get; private set; }

        internal DshPauseEvent(TPAUSE_EVENT t)
        {
            ceid_list = JobNative.uints(t.ceid_list, t.count);
        }
    }

    /// <summary>Output rule: material status and its value (raw bytes of format).</summary>
    public class DshStatusPara : DshBase
    {
        public int status { get; private set; }
        public IntPtr value { get; private set; }
        public int format { get; private set; }
        public int size { get; private set; }

        internal DshStatusPara(TJOB_OUT_RULE r)
        {
            status = r.status;
            format = r.format;
            size = r.size;
            // A null value leaves value as IntPtr.Zero and allocates nothing.
            if (r.value == IntPtr.Zero) return;
            // n is the data byte count: if HSMS.item_size gives 4 for format and size is 3, 12
            // bytes are copied.
            int n = HSMS.item_size(r.format) * r.size;
            // One more byte than the data is allocated and left zero, so a text value ends with a
            // NUL in the new block: 12 data bytes give a 13-byte buffer.
            byte[] b = new byte[n + 1];
            Marshal.Copy(r.value, b, 0, n);
            // This buffer belongs to this object, apart from the native record it came from, and
            // is released in free.
            value = Marshal.AllocHGlobal(n + 1);
            Marshal.Copy(b, 0, value, n + 1);
        }

        protected override void free()
        {
            if (value != IntPtr.Zero) Marshal.FreeHGlobal(value);
            // Clearing the pointer makes a repeated free do nothing.
            value = IntPtr.Zero;
        }
    }

    public class DshCtrlRuleList : DshBase
    {
        public int count { get { return control_list.Length; } }
        public DshObjPara[] control_list { get; private set; }

        internal DshCtrlRuleList(int n, IntPtr list)
        {
            // The entries are TJOB_PARA records stored back to back, unlike the pointer list of
            // the enclosing attribute.
            control_list = new DshObjPara[Math.Max(n, 0)];
            for (int i = 0; i < control_list.Length; i++)
                control_list[i] = JobNative.para(JobNative.at<TJOB_PARA>(list, i));
        }
    }

    public class DshOutRuleList : DshBase
    {
        public int count { get { return output_list.Length; } }
        public DshStatusPara[] output_list { get; private set; }

        internal DshOutRuleList(int n, IntPtr list)
        {
            output_list = new DshStatusPara[Math.Max(n, 0)];
            // Each DshStatusPara copies its value bytes, so the output list holds its own memory.
            for (int i = 0; i < output_list.Length; i++)
                output_list[i] = new DshStatusPara(JobNative.at<TJOB_OUT_RULE>(list, i));
        }
    }

    public class DshProcControlSpec : DshBase
    {
        public string prjobid { get; private set; }
        public DshCtrlRuleList control_rule_list { get; private set; }
        public DshOutRuleList output_rule_list { get; private set; }

        internal DshProcControlSpec(TCTRL_SPEC t)
        {
            prjobid = JobNative.str(t.prjobid);
            control_rule_list = new DshCtrlRuleList(t.ctrl_rule_count, t.ctrl_rule_list);
            output_rule_list = new DshOutRuleList(t.out_rule_count, t.out_rule_list);
        }
    }

    public class DshPrjStateList : DshBase
    {
        public int count { get { return prj_list.Length; } }
        public string[] prj_list { get; private set; }
        public int[] state_list { get; private set; }

        internal DshPrjStateList(TPRJ_STATE_LIST t)
        {
            prj_list = JobNative.strs(t.prjid_list, t.count);
            // Both arrays use the same count, so state_list[i] is the state of job prj_list[i].
            state_list = JobNative.ints(t.state_list, t.count);
        }
    }

    /// <summary>S16F27 Control Job Command.</summary>
    public class DshCjCmd : DshBase
    {
        public string cjid { get; private set; }
        public int cmd { get; private set; }
        public bool para_flag { get; private set; }
        public DshObjPara obj_para { get; private set; }

        public DshCjCmd()
        {
            cjid = "";
        }

        public int decode(ref DSHMSG smsg)
        {
            TCJ_CMD_INFO t = new TCJ_CMD_INFO();
            int ret = eng_lib.DshDecodeS16F27(ref smsg, ref t);
            if (ret >= 0)
            {
                cjid = JobNative.str(t.ctljobid);
                cmd = t.cmd;
                // Only the first command parameter is kept; para_flag tells whether obj_para was
                // assigned, and with cp_count 0 it is not.
                para_flag = t.cp_count > 0;
                if (para_flag) obj_para = JobNative.para(JobNative.at<TJOB_PARA>(t.cp_list, 0));
            }
            // The native command info is freed on both outcomes.
            eng_lib.DshFreeTCJ_CMD_INFO(ref t);
            return ret < 0 ? ret : 0;
        }

        protected override void free()
        {
            // Only a decoded parameter is disposed.
            if (obj_para != null) obj_para.Dispose();
        }
    }

    /// <summary>The error part of S14F10/S14F12: OBJACK and errors; echoes the job given.</summary>
    public class DshS14Rsp : DshBase
    {
        /// <summary>
        /// A reference to the caller's job, not a copy; its native record is read when the reply is
        /// made.
        /// </summary>
        private DshCj obj;
        private readonly List<DshJobErr> errs = new List<DshJobErr>();

        public int objack { get; set; }
        public int count { get { return errs.Count; } }
        public DshJobErr[] list { get { return errs.ToArray(); } }

        public void init_set(DshCj cj, int objack)
        {
            obj = cj;
            this.objack = objack;
            // Earlier errors are cleared, so one DshS14Rsp can be reused for another reply.
            errs.Clear();
        }

        public int add_error(int errcode, string errtext)
        {
            errs.Add(new DshJobErr(errcode, errtext));
            return 0;
        }

        internal TOBJ_INFO obj_info()
        {
            // The returned struct shares the job's native pointers, so the DshCj must not be
            // released, disposed or given a new decode or get until the response has been made;
            // with no job a zeroed record is used.
            return obj != null ? obj.info : new TOBJ_INFO();
        }

        /// <summary>The native error info; release with DshFreeTOBJ_ERR_INFO.</summary>
        internal TOBJ_ERR_INFO make_err()
        {
            TOBJ_ERR_INFO e = new TOBJ_ERR_INFO();
            // The native list is sized for errs.Count entries, then each error is put in the order
            // add_error received it.
            eng_lib.DshInitTOBJ_ERR_INFO(ref e, objack, errs.Count);
            foreach (DshJobErr x in errs) eng_lib.DshPutTOBJ_ERR_INFO(ref e, x.errcode, DshLib.ansi(x.errtext));
            return e;
        }
    }

    /// <summary>S14F10 Create Object Acknowledge.</summary>
    public class DshS14F10Response : DshResponse
    {
        public int response(uint trid, DshS14Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            // pinfo stays owned by the DshCj and is not freed here.
            TOBJ_INFO pinfo = rsp.obj_info();
            TOBJ_ERR_INFO e = rsp.make_err();
            // Response makers are named after the primary message they answer: S14F9 here for the
            // S14F10 reply, built into buff.
            int ret = eng_lib.DshMakeS14F9Response(ref pinfo, ref e, ref msg, buff, BUFF_SIZE);
            // The error struct is freed before ret is checked, so it is released on both the
            // failure and the success path.
            eng_lib.DshFreeTOBJ_ERR_INFO(ref e);
            if (ret < 0) return ret;
            // trid is passed through to send unchanged.
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S14F12 Delete Object Acknowledge.</summary>
    public class DshS14F12Response : DshResponse
    {
        public int response(uint trid, DshS14Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            TOBJ_INFO pinfo = rsp.obj_info();
            TOBJ_ERR_INFO e = rsp.make_err();
            // Same steps as S14F10 with the S14F11 maker; the job record again stays with the
            // DshCj.
            int ret = eng_lib.DshMakeS14F11Response(ref pinfo, ref e, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTOBJ_ERR_INFO(ref e);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S16F27 reply data: ACKA and at most one error.</summary>
    public class DshS16F27Rsp : DshBase
    {
        /// <summary>
        /// The native form is built once in the constructor and reused by every
        /// DshS16F28Response.response; it is released only in free, and the properties cannot
        /// change after construction.
        /// </summary>
        internal TCJ_CMD_ERR_INFO info;

        public int acka { get; private set; }
        public bool err_flag { get; private set; }
        public int errcode { get; private set; }
        public string errtext { get; private set; }

        public DshS16F27Rsp(int acka) : this(acka, false, 0, "")
        {
        }

        /// <summary>
        /// This overload sets err_flag so the reply carries errcode and errtext; the one-argument
        /// form passes flag 0, code 0 and empty text.
        /// </summary>
        public DshS16F27Rsp(int acka, int errcode, string errtext) : this(acka, true, errcode, errtext)
        {
        }

        private DshS16F27Rsp(int acka, bool err_flag, int errcode, string errtext)
        {
            this.acka = acka;
            this.err_flag = err_flag;
            this.errcode = errcode;
            this.errtext = errtext ?? "";
            eng_lib.DshInitTCJ_CMD_ERR_INFO(ref info, acka, err_flag ? 1 : 0, errcode, DshLib.ansi(this.errtext));
        }

        protected override void free()
        {
            eng_lib.DshFreeTCJ_CMD_ERR_INFO(ref info);
        }
    }

    /// <summary>S16F28 Control Job Command Acknowledge.</summary>
    public class DshS16F28Response : DshResponse
    {
        public int response(uint trid, DshS16F27Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            // rsp.info is passed by reference and not freed here, so the same DshS16F27Rsp can
            // answer again until it is freed.
            int ret = eng_lib.DshMakeS16F27Response(ref rsp.info, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    // ---- Process job ----

    /// <summary>
    /// A process job. init_set and the appending carid/mid/ceid build it; set() stores it in the
    /// engine (EngSetPrjInfo); get/decode fill it from the engine or an S16F11 body.
    /// </summary>
    public class DshPrj : DshBase
    {
        private string m_prjid = "";
        private int m_mf;
        private int m_prrecipemethod;
        private string m_rcpid = "";
        private int m_prprocessstart;
        private int m_state;
        /// <summary>
        /// Filled by the appending setters or by take and emptied by init_set; their order is the
        /// order set() puts entries into the native record.
        /// </summary>
        private readonly List<string> cars = new List<string>();
        private readonly List<string> mids = new List<string>();
        private readonly List<uint> ceids = new List<uint>();

        public DshPrj()
        {
        }

        public DshPrj(string prjid, int mf)
        {
            m_prjid = prjid ?? "";
            m_mf = mf;
        }

        public string prjid { get { return m_prjid; } }
        public int mf { get { return m_mf; } }
        public int prrecipemethod { get { return m_prrecipemethod; } }
        public string rcpid { get { return m_rcpid; } }
        public int prprocessstart { get { return m_prprocessstart; } }

        /// <summary>Writing appends a carrier id; reading gives "".</summary>
        public string carid { get { return ""; } set { cars.Add(value ?? ""); } }
        /// <summary>Writing appends a material id; reading gives "".</summary>
        public string mid { get { return ""; } set { mids.Add(value ?? ""); } }
        /// <summary>Writing appends a pause event CEID; reading gives 0.</summary>
        public uint ceid { get { return 0; } set { ceids.Add(value); } }

        public int carid_count { get { return cars.Count; } }
        /// <summary>
        /// Each list getter returns a new array, so changing it does not alter the job.
        /// </summary>
        public string[] carid_list { get { return cars.ToArray(); } }
        public int mid_count { get { return mids.Count; } }
        public string[] mid_list { get { return mids.ToArray(); } }
        public int ceid_count { get { return ceids.Count; } }
        public uint[] pause_ceid_list { get { return ceids.ToArray(); } }

        /// <summary>The engine's state of the job; written through to the engine.</summary>
        public int state
        {
            get
            {
                int st = 0;
                // As with DshCj, the engine's state takes precedence over the local m_state.
                if (m_prjid != "" && eng_api.EngGetPrjState(DshLib.ansi(m_prjid), ref st) >= 0) return st;
                return m_state;
            }
            set
            {
                m_state = value;
                // There is no pending flag here: set() does not write m_state, so the engine
                // learns the state only through this setter.
                if (m_prjid != "") eng_api.EngSetPrjState(DshLib.ansi(m_prjid), value);
            }
        }

        public void init_set(string prjid, int mf, int prrecipemethod, string rcpid, int prprocessstart)
        {
            m_prjid = prjid ?? "";
            m_mf = mf;
            m_prrecipemethod = prrecipemethod;
            m_rcpid = rcpid ?? "";
            m_prprocessstart = prprocessstart;
            // The lists are emptied, so carrier, material and CEID appends must come after
            // init_set.
            cars.Clear();
            mids.Clear();
            ceids.Clear();
        }

        /// <summary>Ids of the engine's process jobs; names get the ids too.</summary>
        public int get_id_list(string[] ids, string[] names, int max)
        {
            int count = eng_api.EngGetPrjCount();
            IntPtr list = IntPtr.Zero;
            if (count <= 0 || eng_api.EngGetPrjList(ref list) < 0) return 0;
            return JobNative.id_list(count, list, ids, names, max);
        }

        public int alloc_id(string prjid)
        {
            int index = 0;
            // Calls EngAllocPrjInfo with prjid alone; the index it returns is discarded and its
            // status is returned.
            return eng_api.EngAllocPrjInfo(DshLib.ansi(prjid), ref index);
        }

        public int set()
        {
            TPRJ_INFO t = new TPRJ_INFO();
            // The fifth argument is cars.Count + mids.Count, so 2 carriers and 3 materials pass 5;
            // the fourth is always 0.
            eng_lib.DshInitPrjInfo(ref t, DshLib.ansi(m_prjid), m_mf, 0, cars.Count + mids.Count,
                m_prrecipemethod, m_prprocessstart, ceids.Count);
            TRCP_INFO r = new TRCP_INFO();
            // The recipe record carries only rcpid, with an empty second text and 0, and is freed
            // right after being put into t.
            eng_lib.DshInitRcpInfo(ref r, DshLib.ansi(m_rcpid), DshLib.ansi(""), 0);
            eng_lib.DshPutPrjRcpInfo(ref t, ref r);
            eng_lib.DshFreeTRCP_INFO(ref r);
            foreach (string c in cars)
            {
                TCAR_INFO ci = new TCAR_INFO();
                // Each carrier goes in with just its id; the other texts are empty and the numbers
                // 0.
                eng_lib.DshInitCarInfo(ref ci, DshLib.ansi(c), DshLib.ansi(""), 0, 0, 0, DshLib.ansi(""), 0);
                eng_lib.DshPutPrjCarInfo(ref t, ref ci);
                eng_lib.DshFreeTCAR_INFO(ref ci);
            }
            foreach (string m in mids) eng_lib.DshPutPrjMid(ref t, DshLib.ansi(m));
            // The uint CEID is cast to int for the native call with its bits kept, so 4294967295
            // is passed as -1.
            foreach (uint c in ceids) eng_lib.DshPutPrjPauseCeid(ref t, (int)c);
            int ret = eng_api.EngSetPrjInfo(ref t);
            // t is freed whatever EngSetPrjInfo returned, and any non-negative result is reported
            // as 0.
            eng_lib.DshFreeTPRJ_INFO(ref t);
            return ret < 0 ? ret : 0;
        }

        public int get(string prjid)
        {
            TPRJ_INFO t = new TPRJ_INFO();
            int ret = eng_api.EngGetPrjInfo(DshLib.ansi(prjid), ref t);
            if (ret < 0) return ret;
            take(t);
            // take copies every value into managed strings and lists, so the native record can be
            // freed straight after.
            eng_lib.DshFreeTPRJ_INFO(ref t);
            // take has already set m_prjid from the record; the requested id is used only when the
            // record's was empty.
            if (m_prjid == "") m_prjid = prjid;
            return 0;
        }

        public int delete(string prjid)
        {
            return eng_api.EngDelPrjInfo(DshLib.ansi(prjid));
        }

        /// <summary>Decodes S16F11; &lt; 0 on a wrong body.</summary>
        public int decode(ref DSHMSG smsg)
        {
            TPRJ_INFO t = new TPRJ_INFO();
            int ret = eng_lib.DshDecodeS16F11(ref smsg, ref t);
            if (ret >= 0) take(t);
            // Freed on both outcomes; after a failure the object keeps what it held before.
            eng_lib.DshFreeTPRJ_INFO(ref t);
            return ret < 0 ? ret : 0;
        }

        internal void take(TPRJ_INFO t)
        {
            // init_set resets the fields and lists first, so take replaces rather than merges;
            // m_state is left as it was.
            init_set(JobNative.str(t.prjobid), t.mf, t.prrecipemethod, JobNative.str(t.rcpid), t.prprocessstart);
            // Only carid of each TPRJ_CAR is kept; its slot ids are not read.
            for (int i = 0; i < t.car_count; i++) cars.Add(JobNative.str(JobNative.at<TPRJ_CAR>(t.car_list, i).carid));
            mids.AddRange(JobNative.strs(t.mid_list, t.mid_count));
            ceids.AddRange(JobNative.uints(t.ceid_list, t.ceid_count));
        }
    }

    /// <summary>S16F15 Multi PRJob Create: the decoded jobs.</summary>
    public class DshMultiPrj : DshBase
    {
        private readonly List<DshPrj> prjs = new List<DshPrj>();

        public int count { get { return prjs.Count; } }
        public DshPrj[] list { get { return prjs.ToArray(); } }

        public int decode(ref DSHMSG smsg)
        {
            TPRJ_LIST l = new TPRJ_LIST();
            int ret = eng_lib.DshDecodeS16F15(ref smsg, ref l);
            // The loop stops at the first failing job: with 3 jobs and the second failing, count
            // becomes 1 and that error is returned.
            for (int lx = 0; ret >= 0 && lx < l.count; lx++)
            {
                TPRJ_INFO t = new TPRJ_INFO();
                // Each job is decoded by its index lx from the list l of the same message.
                ret = eng_lib.DshDecodePrj(ref smsg, ref t, ref l, lx);
                if (ret >= 0)
                {
                    DshPrj p = new DshPrj();
                    p.take(t);
                    prjs.Add(p);
                }
                // Each job's record is freed every pass, success or not, because take has already
                // copied its contents.
                eng_lib.DshFreeTPRJ_INFO(ref t);
            }
            // l is released after the loop in every case; prjs is not cleared, so a second decode
            // adds to the jobs already held.
            eng_lib.DshFreeTPRJ_LIST(ref l);
            return ret < 0 ? ret : 0;
        }

        protected override void free()
        {
            foreach (DshPrj p in prjs) p.Dispose();
        }
    }

    /// <summary>S16F5 PRJob Command.</summary>
    public class DshPrjCmd : DshBase
    {
        private DshObjPara[] m_list = new DshObjPara[0];

        public string prjid { get; private set; }
        public string cmd { get; private set; }
        public int count { get { return m_list.Length; } }
        public DshObjPara[] list { get { return m_list; } }

        public DshPrjCmd()
        {
            prjid = "";
            cmd = "";
        }

        public int decode(ref DSHMSG smsg)
        {
            TPRJ_CMD_INFO t = new TPRJ_CMD_INFO();
            int ret = eng_lib.DshDecodeS16F5(ref smsg, ref t);
            if (ret >= 0)
            {
                prjid = JobNative.str(t.prjobid);
                cmd = JobNative.str(t.cmd);
                // Unlike DshCjCmd, every command parameter is kept, in message order.
                m_list = new DshObjPara[Math.Max(t.cp_count, 0)];
                for (int i = 0; i < m_list.Length; i++) m_list[i] = JobNative.para(JobNative.at<TJOB_PARA>(t.cp_list, i));
            }
            // Freed on both outcomes; on failure the previous prjid, cmd and list remain.
            eng_lib.DshFreeTPRJ_CMD_INFO(ref t);
            return ret < 0 ? ret : 0;
        }

        protected override void free()
        {
            // The array starts empty, so before any decode there is nothing to dispose.
            foreach (DshObjPara p in m_list) p.Dispose();
        }
    }

    /// <summary>S16F17 PRJob Dequeue: the job ids (none = all jobs).</summary>
    public class DshPrjIdList : DshBase
    {
        private string[] m_list = new string[0];

        public int count { get { return m_list.Length; } }
        public string[] list { get { return m_list; } }

        public int decode(ref DSHMSG smsg)
        {
            TPRJ_DEQ_INFO t = new TPRJ_DEQ_INFO();
            int ret = eng_lib.DshDecodeS16F17(ref smsg, ref t);
            // On failure the previous list is kept; a message with no ids gives count 0.
            if (ret >= 0) m_list = JobNative.strs(t.prjid_list, t.count);
            eng_lib.DshFreeTPRJ_DEQ_INFO(ref t);
            return ret < 0 ? ret : 0;
        }
    }

    /// <summary>S16F6 / S16F12 reply data: PRJOBID, ACKA (0 = false) and errors.</summary>
    public class DshS16Rsp : DshBase
    {
        private readonly List<DshJobErr> errs = new List<DshJobErr>();

        public string prjid { get; private set; }
        public int acka { get; private set; }
        public int count { get { return errs.Count; } }
        public DshJobErr[] list { get { return errs.ToArray(); } }

        public DshS16Rsp(string prjid, int acka)
        {
            this.prjid = prjid ?? "";
            this.acka = acka;
        }

        public int add_error(int errcode, string errtext)
        {
            errs.Add(new DshJobErr(errcode, errtext));
            return 0;
        }

        /// <summary>S16F6 form; release with DshFreeTPRJ_CMD_ERR_INFO.</summary>
        internal TPRJ_CMD_ERR_INFO make_cmd_err()
        {
            TPRJ_CMD_ERR_INFO e = new TPRJ_CMD_ERR_INFO();
            // The native list is sized for errs.Count, then each error is put in the order
            // add_error received it.
            eng_lib.DshInitTPRJ_CMD_ERR_INFO(ref e, DshLib.ansi(prjid), acka, errs.Count);
            foreach (DshJobErr x in errs) eng_lib.DshPutTPRJ_CMD_ERR_INFO(ref e, x.errcode, DshLib.ansi(x.errtext));
            return e;
        }

        /// <summary>S16F12 form (one job id); release with DshFreeTPRJ_ERR_INFO.</summary>
        internal TPRJ_ERR_INFO make_err()
        {
            // Reuses the multi-job builder with a one-element id array, so S16F12 replies share
            // the TPRJ_ERR_INFO layout of S16F16 and S16F18.
            return DshS16MultiPrjRsp.make_err(new string[] { prjid }, acka, errs);
        }
    }

    /// <summary>S16F16 / S16F18 reply data: job ids, ACKA (0 = false) and errors.</summary>
    public class DshS16MultiPrjRsp : DshBase
    {
        private readonly List<string> prjs = new List<string>();
        private readonly List<DshJobErr> errs = new List<DshJobErr>();

        public int acka { get; private set; }

        /// <summary>Writing appends a job id; reading gives "".</summary>
        public string prjid { get { return ""; } set { prjs.Add(value ?? ""); } }
        public int prj_count { get { return prjs.Count; } }
        public string[] prj_list { get { return prjs.ToArray(); } }
        public int err_count { get { return errs.Count; } }
        public DshJobErr[] err_list { get { return errs.ToArray(); } }

        public DshS16MultiPrjRsp(int acka)
        {
            this.acka = acka;
        }

        public int add_error(int errcode, string errtext)
        {
            errs.Add(new DshJobErr(errcode, errtext));
            return 0;
        }

        internal TPRJ_ERR_INFO make_err()
        {
            // The id list is copied to an array so the static builder serves single-job and
            // multi-job replies alike.
            return make_err(prjs.ToArray(), acka, errs);
        }

        internal static TPRJ_ERR_INFO make_err(string[] ids, int acka, List<DshJobErr> errs)
        {
            TPRJ_ERR_INFO e = new TPRJ_ERR_INFO();
            // The counts go into the init call first, then ids and errors are put in the order
            // added; two ids and one error give prj_count 2 and err_count 1.
            eng_lib.DshInitTPRJ_ERR_INFO(ref e, ids.Length, acka, errs.Count);
            foreach (string id in ids) eng_lib.DshPutTPRJ_ERR_PRJID(ref e, DshLib.ansi(id));
            foreach (DshJobErr x in errs) eng_lib.DshPutTPRJ_ERR_INFO(ref e, x.errcode, DshLib.ansi(x.errtext));
            return e;
        }
    }

    /// <summary>S16F6 PRJob Command Acknowledge.</summary>
    public class DshS16F6Response : DshResponse
    {
        public int response(uint trid, DshS16Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            TPRJ_CMD_ERR_INFO e = rsp.make_cmd_err();
            // The S16F6 acknowledge is made by the S16F5 maker; e is freed before ret is checked,
            // so it is released on every path.
            int ret = eng_lib.DshMakeS16F5Response(ref e, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTPRJ_CMD_ERR_INFO(ref e);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S16F12 PRJob Create Acknowledge.</summary>
    public class DshS16F12Response : DshResponse
    {
        public int response(uint trid, DshS16Rsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            // make_err wraps the single prjid, and the native error info is freed as soon as the
            // message is made.
            TPRJ_ERR_INFO e = rsp.make_err();
            int ret = eng_lib.DshMakeS16F11Response(ref e, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTPRJ_ERR_INFO(ref e);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S16F16 Multi PRJob Create Acknowledge.</summary>
    public class DshS16F16Response : DshResponse
    {
        public int response(uint trid, DshS16MultiPrjRsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            TPRJ_ERR_INFO e = rsp.make_err();
            // Same TPRJ_ERR_INFO layout as S16F12, carrying every id appended to rsp.
            int ret = eng_lib.DshMakeS16F15Response(ref e, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTPRJ_ERR_INFO(ref e);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S16F18 PRJob Dequeue Acknowledge.</summary>
    public class DshS16F18Response : DshResponse
    {
        public int response(uint trid, DshS16MultiPrjRsp rsp)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            TPRJ_ERR_INFO e = rsp.make_err();
            // The dequeue acknowledge uses the S16F17 maker with the appended ids; e is released
            // on every path.
            int ret = eng_lib.DshMakeS16F17Response(ref e, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTPRJ_ERR_INFO(ref e);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }
}
