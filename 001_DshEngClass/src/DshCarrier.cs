/*
 * Wraps the engine's carrier, substrate and port data in managed classes. Record classes (DshCar,
 * DshSubst) copy a native struct into their fields with get and build a new struct from those
 * fields with set. Decoder classes turn an S3 message body into fields and lists, and the response
 * classes turn reply data into a message buffer and send it. Native texts and lists arrive as
 * char* and arrays of pointers, which DshCarLib reads. Every native struct is released with its
 * DshFree call once it is copied, except the port action structs, which live until free because
 * parameter values point into them.
 */
namespace DshEngClass
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;

    // Carriers, substrates and ports (S3), reticle jobs (S3F35) and reticle / generic services (S14F19)

    /// <summary>
    /// The carrier attributes that have their own engine setter. C# names a property's setter
    /// set_&lt;name&gt;, so the methods set_id_status, set_map_status and set_acc_status (WpLoad) sit
    /// here and the properties of the same attributes in DshCar.
    /// </summary>
    public abstract class DshCarStatus : DshBase
    {
        /// <summary>
        /// Shared by id, DshCar.carid and every engine call of this class and DshCar; the setters
        /// send it as ANSI bytes through DshLib.ansi.
        /// </summary>
        protected string carid_ = "";
        protected int id_status_;
        protected int map_status_;
        protected int acc_status_;

        /// <summary>The carrier id the setters write to.</summary>
        public string id
        {
            get { return carid_; }
            // Changes only the local key; nothing is written to the engine, so the next setter or
            // set addresses whatever carrier id now names.
            set { carid_ = value ?? ""; }
        }

        /// <summary>
        /// The field takes the new status before the engine call, so it keeps the value even when
        /// the engine returns a negative result; that result is passed back unchanged.
        /// </summary>
        public int set_id_status(int status)
        {
            id_status_ = status;
            return eng_api.EngSetCarIdStatus(DshLib.ansi(carid_), status);
        }

        /// <summary>
        /// Same pattern as set_id_status: the local field first, then the engine write for carid_,
        /// with the engine's result returned.
        /// </summary>
        public int set_map_status(int status)
        {
            map_status_ = status;
            return eng_api.EngSetCarMapStatus(DshLib.ansi(carid_), status);
        }

        /// <summary>
        /// Same pattern again; DshCar.acc_status's setter routes here, so both paths update the
        /// field and the engine alike.
        /// </summary>
        public int set_acc_status(int status)
        {
            acc_status_ = status;
            return eng_api.EngSetCarAccessStatus(DshLib.ansi(carid_), status);
        }
    }

    /// <summary>
    /// One carrier record of the engine. get copies the engine's record in, set writes the whole
    /// record (slots included); each attribute setter also writes that attribute to the engine.
    /// </summary>
    public class DshCar : DshCarStatus
    {
        /// <summary>
        /// Not part of TCAR_INFO; set and get move it with the separate capacity calls.
        /// </summary>
        private int capacity_;
        private string usage_ = "";
        private string location_ = "";
        /// <summary>
        /// Owned by this record: clear_slots disposes every element, so a slot passed to add or
        /// found in slot_list must not be shared with another carrier.
        /// </summary>
        private readonly List<DshCarSlot> slots = new List<DshCarSlot>();

        public DshCar()
        {
        }

        /// <summary>Reads the carrier carid from the engine when it is there.</summary>
        public DshCar(string carid)
        {
            // When get fails it returns before touching any field, so the object then holds just
            // this carid with empty values and no slots.
            carid_ = carid ?? "";
            get(carid_);
        }

        public string carid
        {
            get { return carid_; }
        }

        public int id_status
        {
            get { return id_status_; }
            // A property setter cannot return the engine result; call set_id_status directly to
            // see it.
            set { set_id_status(value); }
        }

        public int map_status
        {
            get { return map_status_; }
            set { set_map_status(value); }
        }

        public int acc_status
        {
            get { return acc_status_; }
            set { set_acc_status(value); }
        }

        public int capacity
        {
            get { return capacity_; }
            set
            {
                capacity_ = value;
                // The engine's result is dropped here; capacity_ holds the new value whatever the
                // engine answered.
                eng_api.EngSetCarCapacity(DshLib.ansi(carid_), value);
            }
        }

        public string location
        {
            get { return location_; }
            set
            {
                location_ = value ?? "";
                // The null-mapped text is the one sent, so the field and the engine see the same
                // string.
                eng_api.EngSetCarLocation(DshLib.ansi(carid_), DshLib.ansi(location_));
            }
        }

        public string usage
        {
            get { return usage_; }
            set
            {
                usage_ = value ?? "";
                // As with location, "" replaces null in both the field and the engine call.
                eng_api.EngSetCarUsage(DshLib.ansi(carid_), DshLib.ansi(usage_));
            }
        }

        public int slot_count
        {
            // Counts the local list, which changes only through get, init_set, add or edits to
            // slot_list, not through engine writes.
            get { return slots.Count; }
        }

        /// <summary>The slots; an element changed in place is written by the next set.</summary>
        public List<DshCarSlot> slot_list
        {
            get { return slots; }
        }

        /// <summary>The carrier ids, at most max (names get the ids too); returns the count.</summary>
        public int get_id_list(string[] id_list, string[] name_list, int max)
        {
            // The count from EngGetCarCount sizes the walk over the pointer array EngGetCarList
            // returns; a count of zero or a failed list call yields 0 and leaves both arrays
            // untouched.
            int count = eng_api.EngGetCarCount();
            IntPtr list = IntPtr.Zero;
            if (count <= 0 || eng_api.EngGetCarList(ref list) < 0) return 0;
            // Example: 5 carriers, max 10 and an id_list of length 3 give 3 ids copied and 3
            // returned.
            return DshCarLib.text_list(list, count, id_list, name_list, max);
        }

        /// <summary>
        /// Asks the engine to create a record for id; only on a non-negative result does this
        /// object adopt id as its key. The index the engine reports is not kept.
        /// </summary>
        public int alloc_id(string id)
        {
            int index = 0;
            // ansi is applied to the raw argument, while carid_ below gets "" in place of null.
            int ret = eng_api.EngAllocCarInfo(DshLib.ansi(id), ref index);
            if (ret >= 0) carid_ = id ?? "";
            return ret;
        }

        /// <summary>Starts a new record: the values given, capacity max_count, no slots.</summary>
        public void init_set(string carid, int max_count, string usage, int map_status,
            int id_status, int acc_status, string location)
        {
            // Only local fields change here; nothing reaches the engine until set is called.
            carid_ = carid ?? "";
            capacity_ = max_count;
            usage_ = usage ?? "";
            map_status_ = map_status;
            id_status_ = id_status;
            acc_status_ = acc_status;
            location_ = location ?? "";
            // Disposes the old slots, so any reference still held to them points at disposed
            // objects.
            clear_slots();
        }

        /// <summary>
        /// The slot is owned from here on and will be disposed by the next get, init_set or by
        /// disposing this carrier.
        /// </summary>
        public void add(DshCarSlot slot)
        {
            slots.Add(slot);
        }

        /// <summary>Writes the record, its capacity and each slot's map state to the engine.</summary>
        public int set()
        {
            // TCAR_INFO holds no capacity or slot state, so set writes those with separate calls
            // after the record itself.
            TCAR_INFO info = new TCAR_INFO();
            // slots.Count is passed so the struct is sized for the slots put below.
            eng_lib.DshInitCarInfo(ref info, DshLib.ansi(carid_), DshLib.ansi(usage_), map_status_,
                id_status_, acc_status_, DshLib.ansi(location_), slots.Count);
            foreach (DshCarSlot slot in slots)
            {
                // Each slot goes through a temporary TSLOT_INFO: it is filled, copied into info by
                // DshPutCarSlotInfoCopy, then freed, since info keeps its own copy.
                TSLOT_INFO sinfo = new TSLOT_INFO();
                // The argument order follows DshInitCarSlotInfo, the same order as the
                // four-argument DshCarSlot constructor.
                eng_lib.DshInitCarSlotInfo(ref sinfo, slot.id, DshLib.ansi(slot.mid),
                    DshLib.ansi(slot.substid), DshLib.ansi(slot.location));
                eng_lib.DshPutCarSlotInfoCopy(ref info, ref sinfo);
                eng_lib.DshFreeTSLOT_INFO(ref sinfo);
            }
            // info is freed right after the engine call, whatever its result, so no native memory
            // from this set outlives it.
            int ret = eng_api.EngSetCarInfo(ref info);
            eng_lib.DshFreeTCAR_INFO(ref info);
            trace("set(" + carid_ + ") = " + ret);
            // Capacity and slot states are written only when the record write succeeded.
            if (ret < 0) return ret;

            // One ANSI copy of the key serves all the calls below.
            byte[] id = DshLib.ansi(carid_);
            eng_api.EngSetCarCapacity(id, capacity_);
            // The slot map is addressed by list position i, not by the slot's id field; slot 0 in
            // the list is position 0 even if its id is 1.
            for (int i = 0; i < slots.Count; i++)
                eng_api.EngSetCarSlotmap(id, i, slots[i].state);
            // ret stays the EngSetCarInfo result; the capacity and slot map calls do not change
            // what set returns.
            return ret;
        }

        /// <summary>Reads the carrier id from the engine; 0 when found.</summary>
        public int get(string id)
        {
            TCAR_INFO info = new TCAR_INFO();
            // Kept as bytes because the capacity and slot map reads below use the same key.
            byte[] cid = DshLib.ansi(id);
            int ret = eng_api.EngGetCarInfo(cid, ref info);
            trace("get(" + id + ") = " + ret);
            // On failure nothing local changes, and info is not touched further.
            if (ret < 0) return ret;

            // The key is taken from the engine's record, so it replaces whatever id was asked for.
            carid_ = DshCarLib.text(info.carid);
            usage_ = DshCarLib.text(info.usage);
            map_status_ = info.map_status;
            id_status_ = info.id_status;
            acc_status_ = info.acc_status;
            location_ = DshCarLib.text(info.location);
            // Old slots are disposed before the new ones are built from slot_list.
            clear_slots();
            for (int i = 0; i < info.slot_count; i++)
            {
                // slot_list is an array of pointers, so item<T> first reads pointer i and then
                // marshals the TSLOT_INFO it points to.
                TSLOT_INFO s = DshCarLib.item<TSLOT_INFO>(info.slot_list, i);
                slots.Add(new DshCarSlot(s.slotid, DshCarLib.text(s.mid), DshCarLib.text(s.substid),
                    DshCarLib.text(s.substloc)));
            }
            // Every text has already been copied into managed strings, so the native record can be
            // freed before the extra reads.
            eng_lib.DshFreeTCAR_INFO(ref info);

            // n starts at 0, so capacity_ becomes 0 if EngGetCarCapacity leaves it unwritten.
            int n = 0;
            eng_api.EngGetCarCapacity(cid, ref n);
            capacity_ = n;
            for (int i = 0; i < slots.Count; i++)
            {
                // Reset for each slot, so a slot whose read writes nothing gets 0 rather than the
                // previous slot's state.
                n = 0;
                // Read by list position i, matching how set writes the map.
                eng_api.EngGetCarSlotmap(cid, i, ref n);
                slots[i].state = n;
            }
            return ret;
        }

        /// <summary>
        /// Removes the engine record for id only; this object's fields and slots stay as they were.
        /// </summary>
        public int delete(string id)
        {
            return eng_api.EngDelCarInfo(DshLib.ansi(id));
        }

        /// <summary>
        /// The single place where slots are disposed and dropped; get, init_set and free all go
        /// through it.
        /// </summary>
        private void clear_slots()
        {
            foreach (DshCarSlot slot in slots) slot.Dispose();
            slots.Clear();
        }

        /// <summary>
        /// Runs once from Dispose or the finalizer (see DshBase), releasing the slots together with
        /// the carrier.
        /// </summary>
        protected override void free()
        {
            clear_slots();
        }
    }

    /// <summary>One slot of a carrier: slot id, MID, substrate id, substrate location, map state.</summary>
    public class DshCarSlot : DshBase
    {
        /// <summary>
        /// Slot id sent to DshInitCarSlotInfo; DshCar.set uses list position, not this value, for
        /// the slot map.
        /// </summary>
        public int id;
        public string mid;
        public string substid;
        public string location;
        /// <summary>The slot's map state (SLOTSTATE), written by DshCar.set.</summary>
        public int state;

        public DshCarSlot()
        {
            // Texts start as "" so set never hands a null string to DshLib.ansi.
            mid = substid = location = "";
        }

        /// <summary>Arguments in the order of DshInitCarSlotInfo.</summary>
        public DshCarSlot(int slotid, string mid, string substid, string location)
        {
            id = slotid;
            this.mid = mid ?? "";
            this.substid = substid ?? "";
            this.location = location ?? "";
        }
    }

    /// <summary>One entry of a substrate's location history.</summary>
    public class DshSubstLocHist
    {
        /// <summary>
        /// Filled by DshSubst.get from three parallel native arrays at the same index.
        /// </summary>
        public string location = "";
        public string time_in = "";
        public string time_out = "";
    }

    /// <summary>
    /// One substrate record of the engine: get copies it in (with its location history), set
    /// writes it back.
    /// </summary>
    public class DshSubst : DshBase
    {
        /// <summary>
        /// The key of the get, set and alloc_id calls; it changes only through the constructor,
        /// alloc_id and get.
        /// </summary>
        private string name_ = "";
        /// <summary>
        /// The one field a caller can change directly; the others are read-only outside get and
        /// alloc_id, so set writes back what get read apart from lot_id and the history list.
        /// </summary>
        public string lot_id = "";
        private string acquired_id_ = "";
        private string location_ = "";
        private string source_ = "";
        private string destination_ = "";
        private string batch_location_ = "";
        private string pos_in_batch_ = "";
        private int id_status_;
        private int material_status_;
        private int proc_state_;
        private int state_;
        private int loc_state_;
        private int usage_;
        private int type_;
        /// <summary>
        /// Rebuilt on each successful get; entries added through hist_list are written by the next
        /// set.
        /// </summary>
        private readonly List<DshSubstLocHist> hist = new List<DshSubstLocHist>();

        public DshSubst()
        {
        }

        /// <summary>
        /// Unlike DshCar(string), this only stores the id and does not read the engine.
        /// </summary>
        public DshSubst(string substid)
        {
            name_ = substid ?? "";
        }

        /// <summary>The substrate id.</summary>
        public string name { get { return name_; } }
        public string acquired_id { get { return acquired_id_; } }
        public string location { get { return location_; } }
        public string source { get { return source_; } }
        public string destination { get { return destination_; } }
        public string batch_location { get { return batch_location_; } }
        public string pos_in_batch { get { return pos_in_batch_; } }
        public int id_status { get { return id_status_; } }
        public int material_status { get { return material_status_; } }
        public int proc_state { get { return proc_state_; } }
        public int state { get { return state_; } }
        public int loc_state { get { return loc_state_; } }
        public int usage { get { return usage_; } }
        public int type { get { return type_; } }
        public int hist_count { get { return hist.Count; } }
        public List<DshSubstLocHist> hist_list { get { return hist; } }

        /// <summary>The substrate ids, at most max (names get the ids too); returns the count.</summary>
        public int get_id_list(string[] id_list, string[] name_list, int max)
        {
            // Same scheme as DshCar.get_id_list, over the engine's substrate list.
            int count = eng_api.EngGetSubstCount();
            IntPtr list = IntPtr.Zero;
            if (count <= 0 || eng_api.EngGetSubstList(ref list) < 0) return 0;
            return DshCarLib.text_list(list, count, id_list, name_list, max);
        }

        /// <summary>
        /// name_ takes id only when the engine accepts the allocation; the reported index is
        /// dropped.
        /// </summary>
        public int alloc_id(string id)
        {
            int index = 0;
            int ret = eng_api.EngAllocSubstInfo(DshLib.ansi(id), ref index);
            if (ret >= 0) name_ = id ?? "";
            return ret;
        }

        /// <summary>Reads the substrate id from the engine; 0 when found.</summary>
        public int get(string id)
        {
            // On a negative result the object is left unchanged and nothing is freed.
            TSUBST_INFO info = new TSUBST_INFO();
            int ret = eng_api.EngGetSubstInfo(DshLib.ansi(id), ref info);
            trace("get(" + id + ") = " + ret);
            if (ret < 0) return ret;

            // name_ is replaced by the id the engine stores for the record.
            name_ = DshCarLib.text(info.substid);
            acquired_id_ = DshCarLib.text(info.acquired_id);
            lot_id = DshCarLib.text(info.lot_id);
            location_ = DshCarLib.text(info.location);
            source_ = DshCarLib.text(info.source);
            destination_ = DshCarLib.text(info.destination);
            batch_location_ = DshCarLib.text(info.batch_location);
            pos_in_batch_ = DshCarLib.text(info.pos_in_batch);
            id_status_ = info.id_status;
            material_status_ = info.material_status;
            proc_state_ = info.proc_state;
            state_ = info.state;
            loc_state_ = info.loc_state;
            usage_ = info.usage;
            type_ = info.type;
            // The previous history is dropped before the engine's entries are added.
            hist.Clear();
            for (int i = 0; i < info.hist.count; i++)
            {
                DshSubstLocHist h = new DshSubstLocHist();
                // location, time_in and time_out are parallel char* arrays of info.hist.count
                // entries; index i of each makes up one entry.
                h.location = DshCarLib.text(DshCarLib.item(info.hist.location, i));
                h.time_in = DshCarLib.text(DshCarLib.item(info.hist.time_in, i));
                h.time_out = DshCarLib.text(DshCarLib.item(info.hist.time_out, i));
                hist.Add(h);
            }
            // All texts are managed copies by now, so the native record is freed before returning.
            eng_lib.DshFreeTSUBST_INFO(ref info);
            return ret;
        }

        /// <summary>Writes the record (with its history) to the engine.</summary>
        public int set()
        {
            TSUBST_INFO info = new TSUBST_INFO();
            // The argument order follows DshInitSubstInfo, the same order as the TSUBST_INFO
            // fields.
            eng_lib.DshInitSubstInfo(ref info, DshLib.ansi(name_), DshLib.ansi(acquired_id_),
                DshLib.ansi(lot_id), DshLib.ansi(location_), DshLib.ansi(source_),
                DshLib.ansi(destination_), DshLib.ansi(batch_location_), DshLib.ansi(pos_in_batch_),
                id_status_, material_status_, proc_state_, state_, loc_state_, usage_, type_);
            // History entries are appended in list order, so the engine receives them as hist_list
            // holds them.
            foreach (DshSubstLocHist h in hist)
                eng_lib.DshPutSubstLocHist(ref info, DshLib.ansi(h.location), DshLib.ansi(h.time_in),
                    DshLib.ansi(h.time_out));
            // info is freed straight after the engine call, whether or not it succeeded.
            int ret = eng_api.EngSetSubstInfo(ref info);
            eng_lib.DshFreeTSUBST_INFO(ref info);
            trace("set(" + name_ + ") = " + ret);
            return ret;
        }
    }

    /// <summary>The lot ids and substrate ids of a ContentMap attribute, slot by slot.</summary>
    public class DshCarContentMap
    {
        /// <summary>
        /// Equals the length of both arrays when DshCarActionPara builds the map.
        /// </summary>
        public int count;
        public string[] lotid_list = new string[0];
        public string[] subst_list = new string[0];
    }

    /// <summary>The slot states of a SlotMap attribute, slot by slot.</summary>
    public class DshCarSlotMap
    {
        public int count;
        /// <summary>
        /// Holds the SlotMap values copied from the message's int array, one per slot.
        /// </summary>
        public int[] slotid_list = new int[0];
    }

    /// <summary>
    /// One attribute of an S3F17 carrier action. attr_index tells which field holds its value:
    /// 0 objtype, 1 objid, 2 capacity, 3 access_status, 4 id_status, 5 content_map, 6 location,
    /// 7 slot_map, 8 map_status, 9 subst_count, 10 usage.
    /// </summary>
    public class DshCarActionPara : DshBase
    {
        /// <summary>
        /// The attribute name as the message sent it.
        /// </summary>
        public string attrid = "";
        /// <summary>
        /// Stays -1 only if the struct said so; any value outside 0..10 leaves every value field at
        /// its default.
        /// </summary>
        public int attr_index = -1;
        public string objtype = "";
        public string objid = "";
        public int capacity;
        public int access_status;
        public int id_status;
        public DshCarContentMap content_map = new DshCarContentMap();
        public string location = "";
        public DshCarSlotMap slot_map = new DshCarSlotMap();
        public int map_status;
        public int subst_count;
        public string usage = "";

        /// <summary>
        /// Copies everything out of the native struct, so the object stays valid after
        /// DshFreeTCACT_INFO releases p.
        /// </summary>
        internal DshCarActionPara(ref TCACT_PARA p)
        {
            attrid = DshCarLib.text(p.attrid);
            attr_index = p.attr_index;
            // Read for every attribute but stored only for the text kinds (0, 1, 6 and 10).
            string text = DshCarLib.text(p.text);
            switch (attr_index)
            {
                case 0: objtype = text; break;
                case 1: objid = text; break;
                case 2: capacity = p.value; break;
                case 3: access_status = p.value; break;
                case 4: id_status = p.value; break;
                // The lot id and substrate id arrays are parallel char* arrays of content.count
                // entries.
                case 5:
                    content_map.count = p.content.count;
                    content_map.lotid_list = new string[p.content.count];
                    content_map.subst_list = new string[p.content.count];
                    // Example: count 2 fills lotid_list[0..1] and subst_list[0..1] from pointers 0
                    // and 1 of each array.
                    for (int i = 0; i < p.content.count; i++)
                    {
                        content_map.lotid_list[i] = DshCarLib.text(DshCarLib.item(p.content.lotid_list, i));
                        content_map.subst_list[i] = DshCarLib.text(DshCarLib.item(p.content.substid_list, i));
                    }
                    break;
                case 6: location = text; break;
                // SlotMap values are a plain int array, not an array of pointers, so they are
                // copied in one block.
                case 7:
                    slot_map.count = p.slot_count;
                    slot_map.slotid_list = new int[p.slot_count];
                    // With no slots the copy is skipped, so an empty map does not read the native
                    // pointer.
                    if (p.slot_count > 0) Marshal.Copy(p.slot_map, slot_map.slotid_list, 0, p.slot_count);
                    break;
                case 8: map_status = p.value; break;
                case 9: subst_count = p.value; break;
                case 10: usage = text; break;
            }
        }
    }

    /// <summary>S3F17 Carrier Action Request, decoded.</summary>
    public class DshCarAction : DshBase
    {
        /// <summary>
        /// The action name as text; caction_index is the matching table entry.
        /// </summary>
        public string caction = "";
        /// <summary>Index of caction in the engine's carrier action table; -1 when not in it.</summary>
        public int caction_index = -1;
        public string carid = "";
        /// <summary>
        /// Owned by this action; disposed on the next decode and when the action is freed.
        /// </summary>
        private readonly List<DshCarActionPara> paras = new List<DshCarActionPara>();

        public int count
        {
            get { return paras.Count; }
        }

        public List<DshCarActionPara> list
        {
            get { return paras; }
        }

        /// <summary>The engine's default carrier capacity.</summary>
        public int default_capacity
        {
            // Read from the engine on each access, not stored.
            get { return eng_api.EngGetDefaultCarCapacity(); }
        }

        /// <summary>0 when decoded; negative for a body of the wrong shape.</summary>
        public int decode(ref DSHMSG smsg)
        {
            TCACT_INFO info = new TCACT_INFO();
            // info is local and freed below, so every field is copied into managed data first.
            int ret = eng_lib.DshDecodeS3F17(ref smsg, ref info);
            trace("decode() = " + ret);
            // On failure the fields and list from an earlier decode stay in place.
            if (ret < 0) return ret;

            caction = DshCarLib.text(info.caction);
            caction_index = info.action_index;
            carid = DshCarLib.text(info.carid);
            // Old parameters are disposed only once the new body has decoded.
            free_paras();
            for (int i = 0; i < info.attr_count; i++)
            {
                // attr_list is an array of pointers to TCACT_PARA, read by item<T>.
                TCACT_PARA p = DshCarLib.item<TCACT_PARA>(info.attr_list, i);
                paras.Add(new DshCarActionPara(ref p));
            }
            // Each DshCarActionPara has copied its data, so the native info can go.
            eng_lib.DshFreeTCACT_INFO(ref info);
            return 0;
        }

        /// <summary>Position in list of the first attribute of attr_index; -1 when there is none.</summary>
        public int get_attr_pos(int attr_index)
        {
            // With duplicates the first match wins; a result of -1 means the attribute is absent.
            return paras.FindIndex(p => p.attr_index == attr_index);
        }

        /// <summary>
        /// Shared by decode and free so the parameters are disposed in one place.
        /// </summary>
        private void free_paras()
        {
            foreach (DshCarActionPara p in paras) p.Dispose();
            paras.Clear();
        }

        protected override void free()
        {
            free_paras();
        }
    }

    /// <summary>One error of a carrier action or port action reply.</summary>
    public class DshCarErrInfo
    {
        public int errcode;
        public string errtext = "";
    }

    /// <summary>S3F18 reply data: CAACK and the errors.</summary>
    public class DshCarActionRsp : DshBase
    {
        /// <summary>
        /// Sent as CAACK; DshS3F18Response builds the error list from list.
        /// </summary>
        public int caack;
        private readonly List<DshCarErrInfo> errs = new List<DshCarErrInfo>();

        public DshCarActionRsp()
        {
        }

        /// <summary>
        /// Errors are then added one by one with add_error.
        /// </summary>
        public DshCarActionRsp(int caack)
        {
            this.caack = caack;
        }

        public int count
        {
            get { return errs.Count; }
        }

        public List<DshCarErrInfo> list
        {
            get { return errs; }
        }

        public void add_error(int errcode, string errtext)
        {
            // A null text is stored as "", so the reply builder always gets a string.
            errs.Add(new DshCarErrInfo { errcode = errcode, errtext = errtext ?? "" });
        }
    }

    /// <summary>S3F24 / S3F26 reply data: CAACK and the errors.</summary>
    public class DshPortActionRsp : DshBase
    {
        public int caack;
        private readonly List<DshCarErrInfo> errs = new List<DshCarErrInfo>();

        /// <summary>
        /// Same shape as DshCarActionRsp; both S3F24 and S3F26 replies use it.
        /// </summary>
        public DshPortActionRsp(int ack)
        {
            caack = ack;
        }

        public int count
        {
            get { return errs.Count; }
        }

        public List<DshCarErrInfo> list
        {
            get { return errs; }
        }

        public void add_error(int errcode, string errtext)
        {
            errs.Add(new DshCarErrInfo { errcode = errcode, errtext = errtext ?? "" });
        }
    }

    /// <summary>One error of a change access reply, with the port it concerns.</summary>
    public class DshPortAccessErrInfo
    {
        public int port;
        public int errcode;
        public string errtext = "";
    }

    /// <summary>S3F28 reply data: CAACK and the errors by port.</summary>
    public class DshPortAccessRsp : DshBase
    {
        public int caack;
        /// <summary>
        /// Each entry carries a port as well as the code and text.
        /// </summary>
        private readonly List<DshPortAccessErrInfo> errs;

        public DshPortAccessRsp(int ack, int err_count)
        {
            caack = ack;
            // err_count only presizes the list; a negative count becomes 0, since List rejects a
            // negative capacity.
            errs = new List<DshPortAccessErrInfo>(Math.Max(err_count, 0));
        }

        public int count
        {
            get { return errs.Count; }
        }

        public List<DshPortAccessErrInfo> list
        {
            get { return errs; }
        }

        public void add_error(int port, int errcode, string errtext)
        {
            // Order is kept; DshS3F28Response sends errors in this order.
            errs.Add(new DshPortAccessErrInfo { port = port, errcode = errcode, errtext = errtext ?? "" });
        }
    }

    /// <summary>
    /// One parameter of a port action or port group action: its name and its value, format and
    /// element count. value points into the decoded message, valid until the action is disposed.
    /// </summary>
    public class DshPortPara
    {
        public string name = "";
        public IntPtr value;
        public int format;
        public int size;

        /// <summary>
        /// Copies name as text but keeps value as a raw pointer; format and size describe what it
        /// points to.
        /// </summary>
        internal DshPortPara(TPORT_PARA p)
        {
            name = DshCarLib.text(p.name);
            value = p.value;
            format = p.format;
            size = p.size;
        }
    }

    /// <summary>S3F25 Port Action, decoded. Holds the decoded data until Dispose.</summary>
    public class DshPortAction : DshBase
    {
        /// <summary>
        /// Kept for the object's lifetime because each DshPortPara.value points into it.
        /// </summary>
        private TPORT_INFO info;
        /// <summary>
        /// Guards free so DshFreeTPORT_INFO runs only on a struct decode actually filled.
        /// </summary>
        private bool decoded;
        public string action = "";
        public int port;
        private readonly List<DshPortPara> paras = new List<DshPortPara>();

        public int count
        {
            get { return paras.Count; }
        }

        public List<DshPortPara> list
        {
            get { return paras; }
        }

        /// <summary>0 when decoded; negative for a body of the wrong shape.</summary>
        public int decode(ref DSHMSG smsg)
        {
            // Releases a previous decode first, so each new decode drops the old parameters and
            // their native data.
            free();
            int ret = eng_lib.DshDecodeS3F25(ref smsg, ref info);
            trace("decode() = " + ret);
            // When decoding fails, decoded stays false, so free later does not release info.
            if (ret < 0) return ret;
            decoded = true;
            action = DshCarLib.text(info.paction);
            port = info.ptn;
            // para_list is an array of pointers to TPORT_PARA, read by item<T>.
            for (int i = 0; i < info.para_count; i++)
                paras.Add(new DshPortPara(DshCarLib.item<TPORT_PARA>(info.para_list, i)));
            return 0;
        }

        /// <summary>
        /// Also called at the start of decode; resetting decoded makes a second call do nothing
        /// native.
        /// </summary>
        protected override void free()
        {
            paras.Clear();
            // The parameter list is cleared first so no DshPortPara is left holding a pointer into
            // freed memory.
            if (decoded) eng_lib.DshFreeTPORT_INFO(ref info);
            decoded = false;
        }
    }

    /// <summary>S3F23 Port Group Action, decoded. Holds the decoded data until Dispose.</summary>
    public class DshPortGroupAction : DshBase
    {
        /// <summary>
        /// Kept like DshPortAction.info, because parameter values point into it.
        /// </summary>
        private TPORTG_INFO info;
        private bool decoded;
        public string action = "";
        public string group_name = "";
        private readonly List<DshPortPara> paras = new List<DshPortPara>();

        public int count
        {
            get { return paras.Count; }
        }

        public List<DshPortPara> list
        {
            get { return paras; }
        }

        /// <summary>0 when decoded; negative for a body of the wrong shape.</summary>
        public int decode(ref DSHMSG smsg)
        {
            // As in DshPortAction, the previous decode is released before the new one.
            free();
            int ret = eng_lib.DshDecodeS3F23(ref smsg, ref info);
            trace("decode() = " + ret);
            if (ret < 0) return ret;
            decoded = true;
            action = DshCarLib.text(info.paction);
            group_name = DshCarLib.text(info.group_name);
            for (int i = 0; i < info.para_count; i++)
                paras.Add(new DshPortPara(DshCarLib.item<TPORT_PARA>(info.para_list, i)));
            return 0;
        }

        protected override void free()
        {
            paras.Clear();
            // Frees the group struct only when a decode succeeded since the last free.
            if (decoded) eng_lib.DshFreeTPORTG_INFO(ref info);
            decoded = false;
        }
    }

    /// <summary>S3F27 Change Access, decoded: the access mode and the ports (none = all).</summary>
    public class DshPortAccess : DshBase
    {
        public int mode;
        /// <summary>
        /// Empty means all ports, per the class summary.
        /// </summary>
        public int[] port_list = new int[0];

        public int count
        {
            get { return port_list.Length; }
        }

        /// <summary>0 when decoded; negative for a body of the wrong shape.</summary>
        public int decode(ref DSHMSG smsg)
        {
            // Unlike the port action classes, this struct is copied and freed within decode.
            TACCESS_INFO info = new TACCESS_INFO();
            int ret = eng_lib.DshDecodeS3F27(ref smsg, ref info);
            trace("decode() = " + ret);
            if (ret < 0) return ret;
            mode = info.accessmode;
            // Example: port_count 3 gives a new array of three ints, copied in one block from the
            // native int array.
            port_list = new int[info.port_count];
            // The copy is skipped for zero ports, leaving an empty array.
            if (info.port_count > 0) Marshal.Copy(info.port_list, port_list, 0, info.port_count);
            // The ports are managed copies now, so the native struct is freed at once.
            eng_lib.DshFreeTACCESS_INFO(ref info);
            return 0;
        }
    }

    /// <summary>S3F18 Carrier Action Acknowledge</summary>
    public class DshS3F18Response : DshResponse
    {
        public int response(uint trid, DshCarActionRsp rsp)
        {
            // cact_err builds native error data that must be freed once the message is made.
            TCACT_ERR_INFO err = DshCarLib.cact_err(rsp.caack, rsp.list);
            DSHMSG msg = new DSHMSG();
            // The reply is built into this buffer of BUFF_SIZE bytes, the size passed to the make
            // call.
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS3F17Response(ref err, ref msg, buff, BUFF_SIZE);
            // Freed whether or not the make succeeded, so no error data leaks on failure.
            eng_lib.DshFreeTCACT_ERR_INFO(ref err);
            // A negative make result is returned without sending.
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }

        /// <summary>The reply to a pod action.</summary>
        public int response(uint trid, ref TPACT_INFO info, DshCarActionRsp rsp)
        {
            // Same as the other overload, except the pod action info goes to
            // DshMakeS3F17ResponsePod.
            TCACT_ERR_INFO err = DshCarLib.cact_err(rsp.caack, rsp.list);
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS3F17ResponsePod(ref info, ref err, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTCACT_ERR_INFO(ref err);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S3F24 Port Group Action Acknowledge</summary>
    public class DshS3F24Response : DshResponse
    {
        public int response(uint trid, DshPortActionRsp rsp)
        {
            // S3F24 uses the same error struct as S3F18, filled from DshPortActionRsp.
            TCACT_ERR_INFO err = DshCarLib.cact_err(rsp.caack, rsp.list);
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS3F23Response(ref err, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTCACT_ERR_INFO(ref err);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S3F26 Port Action Acknowledge</summary>
    public class DshS3F26Response : DshResponse
    {
        public int response(uint trid, DshPortActionRsp rsp)
        {
            // Same as DshS3F24Response but made by DshMakeS3F25Response.
            TCACT_ERR_INFO err = DshCarLib.cact_err(rsp.caack, rsp.list);
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS3F25Response(ref err, ref msg, buff, BUFF_SIZE);
            eng_lib.DshFreeTCACT_ERR_INFO(ref err);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S3F28 Change Access Acknowledge</summary>
    public class DshS3F28Response : DshResponse
    {
        public int response(uint trid, DshPortAccessRsp rsp)
        {
            // Built here rather than by DshCarLib.cact_err because each error also carries its
            // port.
            TACCESS_ERR_INFO err = new TACCESS_ERR_INFO();
            // The reply's error count presizes the native list before the entries are put.
            eng_lib.DshInitTACCESS_ERR_INFO(ref err, rsp.caack, rsp.count);
            foreach (DshPortAccessErrInfo e in rsp.list)
                eng_lib.DshPutTACCESS_ERR_INFO(ref err, e.port, e.errcode, e.errtext);
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS3F27Response(ref err, ref msg, buff, BUFF_SIZE);
            // Freed before the result is checked, as in the other responses.
            eng_lib.DshFreeTACCESS_ERR_INFO(ref err);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S3F36 Reticle Transfer Job Acknowledge, from the error info the caller filled.</summary>
    public class DshS3F36Response : DshResponse
    {
        /// <summary>
        /// The caller owns errinfo; nothing here frees it.
        /// </summary>
        public int response(uint trid, ref TS3F36_ERR_INFO errinfo)
        {
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS3F35Response(ref errinfo, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>S14F20 Generic Service Acknowledge, from the error info the caller filled.</summary>
    public class DshS14F20Response : DshResponse
    {
        /// <summary>The reply to a reticle action.</summary>
        public int response(uint trid, ref TRACT_ERR_INFO errinfo)
        {
            // As with S3F36, the caller fills and frees errinfo.
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS14F19_RtcResponse(ref errinfo, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }

        /// <summary>The reply to any other service.</summary>
        public int response(uint trid, ref TS14F20_ERR_INFO errinfo)
        {
            // Uses TS14F20_ERR_INFO, whose parameters are TGSV_PARA rather than TRACT_PARA.
            DSHMSG msg = new DSHMSG();
            byte[] buff = new byte[BUFF_SIZE];
            int ret = eng_lib.DshMakeS14F19Response(ref errinfo, ref msg, buff, BUFF_SIZE);
            if (ret < 0) return ret;
            return send(trid, ref msg, buff);
        }
    }

    /// <summary>
    /// Shared native reading and error list helpers for the classes above.
    /// </summary>
    internal static class DshCarLib
    {
        /// <summary>The ANSI text at p; "" for a null pointer.</summary>
        internal static string text(IntPtr p)
        {
            // PtrToStringAnsi copies the text into a managed string, so the result stays valid
            // after the native data is freed.
            return p == IntPtr.Zero ? "" : Marshal.PtrToStringAnsi(p);
        }

        /// <summary>Element i of a native array of pointers.</summary>
        internal static IntPtr item(IntPtr list, int i)
        {
            // Reads pointer i of the array; example: i = 2 reads at byte offset 16 on a 64-bit
            // process, 8 on 32-bit.
            return Marshal.ReadIntPtr(list, i * IntPtr.Size);
        }

        /// <summary>The struct element i of a native array of pointers points to.</summary>
        internal static T item<T>(IntPtr list, int i)
        {
            // Copies the struct into a managed value, so later reads do not touch native memory.
            return (T)Marshal.PtrToStructure(item(list, i), typeof(T));
        }

        /// <summary>Copies at most max of the count texts of list into ids and names.</summary>
        internal static int text_list(IntPtr list, int count, string[] ids, string[] names, int max)
        {
            // The result is the smallest of count, max and the ids array length when ids is given.
            int n = Math.Min(count, max);
            if (ids != null) n = Math.Min(n, ids.Length);
            for (int i = 0; i < n; i++)
            {
                string id = text(item(list, i));
                if (ids != null) ids[i] = id;
                // names may be shorter than n; slots beyond its length are skipped, not counted.
                if (names != null && i < names.Length) names[i] = id;
            }
            return n;
        }

        /// <summary>The error info of a carrier or port action reply (free with DshFreeTCACT_ERR_INFO).</summary>
        internal static TCACT_ERR_INFO cact_err(int caack, List<DshCarErrInfo> errs)
        {
            // The caller must release the result with DshFreeTCACT_ERR_INFO.
            TCACT_ERR_INFO err = new TCACT_ERR_INFO();
            // The count presizes the native list; each error is then put at its index i.
            eng_lib.DshInitTCACT_ERR_INFO(ref err, caack, errs.Count);
            for (int i = 0; i < errs.Count; i++)
                eng_lib.DshPutTCACT_ERR_INFO(ref err, i, errs[i].errcode, DshLib.ansi(errs[i].errtext));
            return err;
        }
    }

    // ---- structs (lists are a count and a native array of
    // pointers to the elements, texts are char*) ----

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCAR_INFO
    {
        /// <summary>
        /// Field order and types must match the native layout exactly, since the engine writes this
        /// struct through ref.
        /// </summary>
        public IntPtr carid;
        public IntPtr usage;
        public int map_status;
        public int id_status;
        public int acc_status;
        public IntPtr location;
        public int slot_count;
        /// <summary>
        /// slot_count pointers, each to a TSLOT_INFO.
        /// </summary>
        public IntPtr slot_list;        // TSLOT_INFO*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSLOT_INFO
    {
        public int slotid;
        public IntPtr mid;
        public IntPtr substid;
        public IntPtr substloc;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSUBST_LOC_HIST
    {
        /// <summary>
        /// The entry count shared by all three parallel arrays.
        /// </summary>
        public int count;
        public IntPtr location;         // char*[]
        public IntPtr time_in;          // char*[]
        public IntPtr time_out;         // char*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSUBST_INFO
    {
        public IntPtr substid;
        public IntPtr acquired_id;
        public IntPtr lot_id;
        public IntPtr location;
        public IntPtr source;
        public IntPtr destination;
        public IntPtr batch_location;
        public IntPtr pos_in_batch;
        public int id_status;
        public int material_status;
        public int proc_state;
        public int state;
        public int loc_state;
        public int usage;
        public int type;
        /// <summary>
        /// Embedded by value, so its fields sit inline in TSUBST_INFO's layout.
        /// </summary>
        public TSUBST_LOC_HIST hist;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCACT_CONTENT
    {
        public int count;
        public IntPtr lotid_list;       // char*[]
        public IntPtr substid_list;     // char*[]
    }

    /// <summary>One carrier attribute: text (ObjType, ObjID, LocationID, Usage), value (the
    /// numbers), content (ContentMap) or slot_map (SlotMap), by attr_index.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCACT_PARA
    {
        public IntPtr attrid;
        public int attr_index;
        public IntPtr text;
        public int value;
        /// <summary>
        /// Embedded by value; read only when attr_index is the ContentMap kind.
        /// </summary>
        public TCACT_CONTENT content;
        public int slot_count;
        public IntPtr slot_map;         // int[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCACT_INFO
    {
        /// <summary>
        /// Not copied by DshCarAction.decode, nor is ptn.
        /// </summary>
        public uint dataid;
        public IntPtr caction;
        public int action_index;
        public IntPtr carid;
        public int ptn;
        public int attr_count;
        public IntPtr attr_list;        // TCACT_PARA*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TERR_INFO
    {
        public int errcode;
        public IntPtr errtext;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCACT_ERR_INFO
    {
        public int caack;
        public int err_count;
        /// <summary>
        /// err_count pointers to TERR_INFO, filled by DshPutTCACT_ERR_INFO.
        /// </summary>
        public IntPtr err_list;         // TERR_INFO*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPORT_PARA
    {
        public IntPtr name;
        public int format;
        public int size;
        /// <summary>
        /// Not copied by DshPortPara; only the pointer is kept, with format and size describing it.
        /// </summary>
        public IntPtr value;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPORT_INFO
    {
        public IntPtr paction;
        public int ptn;
        public int para_count;
        public IntPtr para_list;        // TPORT_PARA*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPORTG_INFO
    {
        public IntPtr paction;
        public IntPtr group_name;
        public int para_count;
        public IntPtr para_list;        // TPORT_PARA*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TACCESS_INFO
    {
        public int accessmode;
        public int port_count;
        public IntPtr port_list;        // int[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TACCESS_ERR_INFO
    {
        public int caack;
        public int err_count;
        /// <summary>
        /// Entries are added through DshPutTACCESS_ERR_INFO, as DshS3F28Response does.
        /// </summary>
        public IntPtr err_list;         // TACCESS_ERR*[] (port, errcode, errtext)
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRTC_INFO
    {
        public IntPtr rtcid;
        public int expo_count;
        public int q_time;
        public int id_status;
        public int alloc_status;
        public IntPtr location;
        public IntPtr rtc_type;
    }

    /// <summary>attrdata is a text, a number held in the pointer, or a TPACT_CONTENTMAP* /
    /// TPACT_SLOTMAP*, by attr_index.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRTC_ATTR_INFO
    {
        public IntPtr attrid;
        public int attr_index;
        /// <summary>
        /// How to read this pointer depends on attr_index, per the summary above.
        /// </summary>
        public IntPtr attrdata;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRTC_REMOVE_INST_INFO
    {
        public IntPtr ret_id;
        public IntPtr inst;
        public int attr_count;
        public IntPtr attr_list;        // TRTC_ATTR_INFO*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRTC_PLACE_INST_INFO
    {
        public IntPtr ret_id;
        public IntPtr inst;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPACT_CONTENTMAP
    {
        public int count;
        /// <summary>
        /// count texts, one per slot.
        /// </summary>
        public IntPtr slotid;           // char*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPACT_SLOTMAP
    {
        public int count;
        /// <summary>
        /// A plain int array of count values, as in TCACT_PARA.slot_map.
        /// </summary>
        public IntPtr slotmap;          // int[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TS3F35_INFO
    {
        public IntPtr jobaction;
        public IntPtr podid;
        public int in_ptn;
        public int out_ptn;
        public int attr_count;
        /// <summary>
        /// attr_count pointers to TRTC_ATTR_INFO; the two instruction lists below follow the same
        /// count-and-pointers scheme.
        /// </summary>
        public IntPtr attr_list;        // TRTC_ATTR_INFO*[]
        public int remove_inst_count;
        public IntPtr remove_inst_list; // TRTC_REMOVE_INST_INFO*[]
        public int place_inst_count;
        public IntPtr place_inst_list;  // TRTC_PLACE_INST_INFO*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TS3F36_ERR_INFO
    {
        /// <summary>
        /// Sent as the acknowledge code of the S3F36 reply.
        /// </summary>
        public int rpmack;
        public int err_count;
        public IntPtr err_list;         // TERR_INFO*[]
    }

    /// <summary>sp_val is a text, or a number held in the pointer, by sp_index.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRACT_PARA
    {
        public IntPtr sp_name;
        public int sp_index;
        /// <summary>
        /// Read as text or as a number according to sp_index.
        /// </summary>
        public IntPtr sp_val;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRACT_INFO
    {
        public int opid;
        public IntPtr objspec;
        public IntPtr action;
        public int action_index;
        public int sp_count;
        public IntPtr sp_list;          // TRACT_PARA*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRACT_ERR_INFO
    {
        public int svcack;
        /// <summary>
        /// Both generic service reply structs carry svcack, linkid, parameters and errors in this
        /// same order.
        /// </summary>
        public uint linkid;
        public int sp_count;
        public IntPtr sp_list;          // TRACT_PARA*[]
        public int err_count;
        public IntPtr err_list;         // TERR_INFO*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TGSV_PARA
    {
        public IntPtr spname;
        public int format;
        public int size;
        /// <summary>
        /// Interpreted with format and size, like TPORT_PARA.value.
        /// </summary>
        public IntPtr spval;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TS14F19_INFO
    {
        public uint opid;
        public IntPtr objspec;
        public IntPtr svcname;
        public int sp_count;
        /// <summary>
        /// sp_count pointers to TGSV_PARA.
        /// </summary>
        public IntPtr sp_list;          // TGSV_PARA*[]
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TS14F20_ERR_INFO
    {
        public int svcack;
        public uint linkid;
        public int sp_count;
        public IntPtr sp_list;          // TGSV_PARA*[]
        public int err_count;
        /// <summary>
        /// err_count pointers to TERR_INFO, as in the other error structs.
        /// </summary>
        public IntPtr err_list;         // TERR_INFO*[]
    }
}
