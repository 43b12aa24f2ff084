/*
 * Declares one static extern binding per native function, with no managed bodies, so every call
 * goes straight to the native library and its arguments are marshalled by their declared C# types
 * under CharSet.Ansi. Many native names are bound several times as overloads that differ only in
 * how an id, buffer or callback is passed: byte[], String, StringBuilder, IntPtr, ref struct or a
 * uint versus IntPtr user parameter. Overload resolution in C# picks one by argument types, but
 * each overload of a name reaches the same native symbol unless its EntryPoint names another. Most
 * entity groups repeat one pattern: count, alloc, set and get info by id or by X-suffixed index,
 * delete, state, id/index lookup and list. Results come back as int returns and through ref, array
 * or pointer parameters; these declarations hold no managed state.
 */
namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;
    public partial class eng_api
    {
        /// <summary>
        /// The handle goes across as a raw pointer-sized value, and the marshaller neither checks
        /// nor owns it, so it must stay valid for as long as the native side may use it; wm is
        /// passed by value as a plain int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetLogHandle", CharSet = CharSet.Ansi)]
        public static extern void EngSetLogHandle(IntPtr handles, int wm);

        /// <summary>
        /// Returns a pointer-sized value and also writes through the ref int, so one call yields
        /// two results; C# requires wm to be definitely assigned before the call because ref sends
        /// its current value in as well.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetLogHandle", CharSet = CharSet.Ansi)]
        public static extern IntPtr EngGetLogHandle(ref int wm);

        /// <summary>
        /// Takes one int by value and is declared void, so no status comes back and the caller
        /// cannot tell from this call whether the flag was accepted.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDebug", CharSet = CharSet.Ansi)]
        public static extern void EngSetDebug(int flag);

        /// <summary>
        /// Both path strings are copied to temporary null-terminated ANSI buffers because of
        /// CharSet.Ansi, so characters the current ANSI code page cannot represent may be replaced.
        /// err_str is a raw pointer the caller allocates, for example with Marshal.AllocHGlobal,
        /// and reads back with Marshal.PtrToStringAnsi; no length goes with it, so the buffer must
        /// be big enough for anything the native side writes there.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngStart", CharSet = CharSet.Ansi)]
        public static extern int EngStart(String comm_file, String sysconf, int restore_bkup, IntPtr err_str);

        /// <summary>
        /// Takes no arguments; the int result is the only report of how the call went.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngStop", CharSet = CharSet.Ansi)]
        public static extern int EngStop();

        /// <summary>
        /// Setter half of a pair on one native setting; the value goes by value and the int return
        /// is a status.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetS1F13_SEND", CharSet = CharSet.Ansi)]
        public static extern int EngSetS1F13_SEND(int x);

        /// <summary>
        /// The getter has no out parameter, so whatever it reports comes back only as its int
        /// return, not through a ref argument like most getters in this class.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetS1F13_SEND", CharSet = CharSet.Ansi)]
        public static extern int EngGetS1F13_SEND();

        /// <summary>
        /// Like the getter just before it, this takes nothing and reports only through its int
        /// return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetHSMS_DEVICE", CharSet = CharSet.Ansi)]
        public static extern int EngGetHSMS_DEVICE();

        /// <summary>
        /// Both ints go by value; EngGetDataFormat takes the same first argument and hands its
        /// answer back as the return value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDataFormat", CharSet = CharSet.Ansi)]
        public static extern int EngSetDataFormat(int x, int format);

        /// <summary>
        /// No ref parameter here, so the format is delivered as the int result; a caller cannot
        /// separate a status from the value in this signature.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDataFormat", CharSet = CharSet.Ansi)]
        public static extern int EngGetDataFormat(int x);

        /// <summary>
        /// First of five overloads of the single native EngSendPrimary; the native side sees the
        /// same pointer arguments whichever one is chosen. Here rmsg is a ref IntPtr, so the native
        /// side writes back a pointer value the caller must interpret itself, and upara is a 32-bit
        /// uint paired with the CallbackSendPrimary delegate.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendPrimary", CharSet = CharSet.Ansi)]
        public static extern int EngSendPrimary(ref DSHMSG smsg, ref IntPtr rmsg,
            eng_api.CallbackSendPrimary callback, uint upara);

        /// <summary>
        /// Same entry point, but rmsg is a ref DSHMSG, so the reply is written into the caller's
        /// struct instead of being returned as a pointer; the DSHMSG managed layout has to match
        /// what the native function writes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendPrimary", CharSet = CharSet.Ansi)]
        public static extern int EngSendPrimary(ref DSHMSG smsg, ref DSHMSG rmsg,
            eng_api.CallbackSendPrimary callback, uint upara);

        /// <summary>
        /// Pairs the ref IntPtr reply with the CallbackSendPrimaryPtr delegate and a pointer-sized
        /// upara; unlike the uint form, the IntPtr can carry a full 64-bit value on a 64-bit
        /// process, such as a GCHandle converted with GCHandle.ToIntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendPrimary", CharSet = CharSet.Ansi)]
        public static extern int EngSendPrimary(ref DSHMSG smsg, ref IntPtr rmsg,
            eng_api.CallbackSendPrimaryPtr callback, IntPtr upara);

        /// <summary>
        /// Same shape as the previous overload but takes the CallbackSendPrimaryPtrA delegate type;
        /// every delegate type becomes a plain function pointer, so the native side cannot tell
        /// them apart and the delegate's signature must match how the native code invokes it.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendPrimary", CharSet = CharSet.Ansi)]
        public static extern int EngSendPrimary(ref DSHMSG smsg, ref IntPtr rmsg,
            eng_api.CallbackSendPrimaryPtrA callback, IntPtr upara);

        /// <summary>
        /// Combines CallbackSendPrimaryPtrA with a ref DSHMSG reply. Any delegate passed here is
        /// wrapped in a native thunk that stays valid only while the delegate object is reachable,
        /// so if the callback fires after the call returns, the caller must keep a reference to the
        /// delegate until then.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendPrimary", CharSet = CharSet.Ansi)]
        public static extern int EngSendPrimary(ref DSHMSG smsg, ref DSHMSG rmsg,
            eng_api.CallbackSendPrimaryPtrA callback, IntPtr upara);

        /// <summary>
        /// buff is a byte array pinned for the duration of the call, so the native side reads the
        /// caller's bytes in place; no length argument accompanies it, and para is an int here
        /// where the other overload uses IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendResponse", CharSet = CharSet.Ansi)]
        public static extern int EngSendResponse(ref DSHMSG rmsg, byte[] buff, uint trid,
            eng_api.CallbackSendResponseA callback, int para);

        /// <summary>
        /// Takes buff as a raw pointer so the caller can pass unmanaged memory it owns; that memory
        /// must stay allocated at least until the call returns, and longer if the native side keeps
        /// the address for the callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendResponse", CharSet = CharSet.Ansi)]
        public static extern int EngSendResponse(ref DSHMSG rmsg, IntPtr buff, uint trid,
            eng_api.CallbackSendResponsePtrA callback, IntPtr para);

        /// <summary>
        /// Start of the EC group; the DV, SV and V groups that follow repeat largely the same
        /// operations with matching parameter shapes, so a marshalling change in one family usually
        /// has a counterpart in the others. The count comes back as the int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcCount();

        /// <summary>
        /// The value goes as raw bytes in a pinned array, and arraysize is passed separately rather
        /// than derived from val.Length, so the caller has to keep the two consistent.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetEcVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetEcVal(uint ecid, byte[] val, int arraysize);

        /// <summary>
        /// Passes the address of a single int, which suits a scalar value without building a byte
        /// array; arraysize still has to be supplied even though only one int's storage lies behind
        /// the pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetEcVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetEcVal(uint ecid, ref int val, int arraysize);

        /// <summary>
        /// Raw-pointer form for values already held in unmanaged memory; the caller keeps ownership
        /// and must keep that memory alive through the call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetEcVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetEcVal(uint ecid, IntPtr val, int arraysize);

        /// <summary>
        /// Output form: the native side writes straight into the pinned array, so the caller sees
        /// the bytes without a copy-back step; arraysize is ref, so it carries a value in and may
        /// come back changed.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcVal(uint ecid, byte[] val, ref int arraysize);

        /// <summary>
        /// Same read into caller-allocated unmanaged memory; moving the result into managed data is
        /// up to the caller, for example with Marshal.Copy, using the arraysize that comes back.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcVal(uint ecid, IntPtr val, ref int arraysize);

        /// <summary>
        /// Sized form of the name query: the array is filled in place and arraysize travels in both
        /// directions by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcName", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcName(uint ecid, byte[] val, ref int arraysize);

        /// <summary>
        /// Bound to the separate native symbol EngGetEcNameA, not EngGetEcName; this form passes no
        /// size, so the array must already be long enough for everything the native side writes,
        /// including any terminating zero.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcNameA", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcName(uint ecid, byte[] val);

        /// <summary>
        /// The units pair mirrors the name pair: this sized form binds EngGetEcUnits with an in/out
        /// size.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcUnits", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcUnits(uint ecid, byte[] val, ref int arraysize);

        /// <summary>
        /// Unsized form bound to EngGetEcUnitsA; as with the name query, the caller's array length
        /// is never told to the native side.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcUnitsA", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcUnits(uint ecid, byte[] val);

        /// <summary>
        /// The format arrives through the ref int, which leaves the int return free to act as a
        /// status; the array size query that follows uses the same pattern.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcFormat", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcFormat(uint ecid, ref int fmt);

        /// <summary>
        /// The array size is written through the ref int; val must be assigned before the call
        /// because C# requires it for ref arguments.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcArraySize", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcArraySize(uint ecid, ref int val);

        /// <summary>
        /// Two results through two ref ints; both must be definitely assigned before the call even
        /// if the native side only writes them.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcSizeMinMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcSizeMinMax(uint ecid, ref int min, ref int max);

        /// <summary>
        /// Min, Max and Nominal share the value getter's shape: a byte array filled in place plus
        /// an in/out size, so the same buffer-sizing rules apply to all three.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcMin", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcMin(uint ecid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcMax(uint ecid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcNominal", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcNominal(uint ecid, byte[] val, ref int arraysize);

        /// <summary>
        /// A candidate value goes in the same byte-array-plus-size form as EngSetEcVal; the int
        /// return is the only outcome reported.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckEcVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckEcVal(uint ecid, byte[] val, int arraysize);

        /// <summary>
        /// Pointer form of the check for values already in unmanaged memory; arraysize is still
        /// passed by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckEcVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckEcVal(uint ecid, IntPtr val, int arraysize);

        /// <summary>
        /// Only a pointer comes back through the ref IntPtr; the layout of the data it points at,
        /// its length and its release are not expressed in this signature, so the caller reads it
        /// with Marshal methods.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcList", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcList(ref IntPtr list);

        /// <summary>
        /// index selects a slot and is passed by value together with the id to store there.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetReservedEcid", CharSet = CharSet.Ansi)]
        public static extern int EngSetReservedEcid(int index, uint ecid);

        /// <summary>
        /// The stored id comes back through the ref uint for the given slot index; the int return
        /// is kept for the status.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetReservedEcid", CharSet = CharSet.Ansi)]
        public static extern int EngGetReservedEcid(int index, ref uint ecid);

        /// <summary>
        /// The getter fills a TV_INFO, while EngSetEcInfo takes a TEC_INFO; the two are different
        /// C# types, so a value read here cannot be handed straight back to the setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcInfo(uint ecid, ref TV_INFO info);

        /// <summary>
        /// Takes the whole TEC_INFO by reference; any id the native side needs must come from
        /// inside the struct, since no separate ecid argument is passed.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetEcInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetEcInfo(ref TEC_INFO info);

        /// <summary>
        /// Fills a SYSTEMTIME supplied by the caller; if it mirrors the Win32 SYSTEMTIME its
        /// managed layout must be eight 16-bit fields in the Win32 order.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcTimeStamp", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcTimeStamp(uint ecid, ref SYSTEMTIME t);

        /// <summary>
        /// The native side sees only a pointer and max_buff, so max_buff must not exceed
        /// list_buff.Length; the array is pinned, so written entries are visible without copy-back.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEcListVid", CharSet = CharSet.Ansi)]
        public static extern int EngGetEcListVid(uint ecid, uint[] list_buff, int max_buff);

        /// <summary>
        /// The new size is passed by value; the int return is the only sign of whether the resize
        /// was accepted.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeEcArray", CharSet = CharSet.Ansi)]
        public static extern int EngResizeEcArray(uint svid, int new_asize);

        /// <summary>
        /// Same resize shape, applied to the per-id list rather than the value array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeEcVidList", CharSet = CharSet.Ansi)]
        public static extern int EngResizeEcVidList(uint ecid, int new_asize);

        /// <summary>
        /// size tells the native side how many entries to read from the pinned array, so it must
        /// not exceed ecid_list.Length.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetEcVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetEcVidListAll(uint ecid, uint[] ecid_list, int size);

        /// <summary>
        /// Pointer form of the whole-list setter; the caller keeps the unmanaged block allocated
        /// through the call and size counts uint entries in it.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetEcVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetEcVidListAll(uint ecid, IntPtr ecid_list, int size);

        /// <summary>
        /// Sets a single list entry at pos; pos is passed by value and nothing on the managed side
        /// checks it against the list size.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetEcVidList", CharSet = CharSet.Ansi)]
        public static extern int EngSetEcVidList(uint ecid, uint vid_x, int pos);

        /// <summary>
        /// Start of the DV group; its shapes follow the EC group, except that the value setter has
        /// no ref int overload and the info setter takes TV_INFO.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvCount();

        /// <summary>
        /// Byte-array setter for DV values; arraysize is independent of val.Length and has to be
        /// kept consistent by the caller.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDvVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetDvVal(uint vid, byte[] val, int arraysize);

        /// <summary>
        /// Unmanaged-pointer setter; the memory stays owned by the caller.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDvVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetDvVal(uint vid, IntPtr val, int arraysize);

        /// <summary>
        /// The array is filled in place and arraysize is read and written by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvVal(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// Reads into caller-owned unmanaged memory; copying it out afterwards is the caller's job.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvVal(uint vid, IntPtr val, ref int arraysize);

        /// <summary>
        /// Sized DV name query, filled into the pinned byte array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvName", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvName(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// Binds EngGetDvNameA with no size argument, so the array length alone has to cover what
        /// the native side writes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvNameA", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvName(uint vid, byte[] val);

        /// <summary>
        /// Sized DV units query with an in/out size.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvUnits", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvUnits(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// Binds EngGetDvUnitsA; no size is passed, so size the array generously.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvUnitsA", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvUnits(uint vid, byte[] val);

        /// <summary>
        /// Format returned through the ref int, status through the return value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvFormat", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvFormat(uint vid, ref int fmt);

        /// <summary>
        /// Array size returned through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvArraySize", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvArraySize(uint vid, ref int val);

        /// <summary>
        /// Minimum and maximum sizes both come back through separate ref ints.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvSizeMinMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvSizeMinMax(uint vid, ref int min, ref int max);

        /// <summary>
        /// Min, Max and Nominal reuse the DV value getter's buffer shape.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvMin", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvMin(uint vid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvMax(uint vid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvNominal", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvNominal(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// Check call with the value as bytes plus a size by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckDvVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckDvVal(uint vid, byte[] val, int arraysize);

        /// <summary>
        /// Pointer form of the DV check.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckDvVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckDvVal(uint vid, IntPtr val, int arraysize);

        /// <summary>
        /// Returns only a pointer through the ref IntPtr; reading the data behind it requires
        /// Marshal methods.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvList", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvList(ref IntPtr list);

        /// <summary>
        /// Stores an id into the slot chosen by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetReservedDvid", CharSet = CharSet.Ansi)]
        public static extern int EngSetReservedDvid(int index, uint vid);

        /// <summary>
        /// Reads the id stored at a slot index into the ref uint.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetReservedDvid", CharSet = CharSet.Ansi)]
        public static extern int EngGetReservedDvid(int index, ref uint vid);

        /// <summary>
        /// Fills a caller-supplied TV_INFO for the given id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvInfo(uint dvid, ref TV_INFO info);

        /// <summary>
        /// Unlike the EC group, the DV setter takes the same TV_INFO type that the getter fills, so
        /// a struct read here can be passed back after editing.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDvInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetDvInfo(ref TV_INFO info);

        /// <summary>
        /// Time stamp written into the caller's SYSTEMTIME struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvTimeStamp", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvTimeStamp(uint dvid, ref SYSTEMTIME t);

        /// <summary>
        /// max_buff caps how many uint entries the native side may write into list_buff; keep it
        /// within the array length.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDvListVid", CharSet = CharSet.Ansi)]
        public static extern int EngGetDvListVid(uint dvid, uint[] list_buff, int max_buff);

        /// <summary>
        /// Resize of the DV value array; the new size goes by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeDvArray", CharSet = CharSet.Ansi)]
        public static extern int EngResizeDvArray(uint svid, int new_asize);

        /// <summary>
        /// Resize of the DV id list.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeDvVidList", CharSet = CharSet.Ansi)]
        public static extern int EngResizeDvVidList(uint dvid, int new_asize);

        /// <summary>
        /// size entries are read from the pinned dvid_list array, so size must not exceed its
        /// length.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDvVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetDvVidListAll(uint dvid, uint[] dvid_list, int size);

        /// <summary>
        /// Unmanaged-pointer variant of the whole-list setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDvVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetDvVidListAll(uint dvid, IntPtr dvid_list, int size);

        /// <summary>
        /// Single-entry setter: vid_x is placed at pos, and pos is not range-checked on the managed
        /// side.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetDvVidList", CharSet = CharSet.Ansi)]
        public static extern int EngSetDvVidList(uint dvid, uint vid_x, int pos);

        /// <summary>
        /// Start of the SV group; it matches the EC and DV shapes, and its info setter takes
        /// TSV_INFO while its getter fills TV_INFO.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvCount();

        /// <summary>
        /// Byte-array SV setter; the size argument is passed independently of the array length.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSvVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetSvVal(uint svid, byte[] val, int arraysize);

        /// <summary>
        /// Pointer SV setter for values already in unmanaged memory.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSvVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetSvVal(uint svid, IntPtr val, int arraysize);

        /// <summary>
        /// SV value read into a pinned byte array with an in/out size.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvVal(uint svid, byte[] val, ref int arraysize);

        /// <summary>
        /// SV value read into caller-owned unmanaged memory.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvVal(uint svid, IntPtr val, ref int arraysize);

        /// <summary>
        /// Sized SV name query.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvName", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvName(uint svid, byte[] val, ref int arraysize);

        /// <summary>
        /// Binds EngGetSvNameA with no size, so the array must already be long enough.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvNameA", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvName(uint svid, byte[] val);

        /// <summary>
        /// Sized SV units query.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvUnits", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvUnits(uint svid, byte[] val, ref int arraysize);

        /// <summary>
        /// Binds EngGetSvUnitsA; the caller's array length is never passed.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvUnitsA", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvUnits(uint svid, byte[] val);

        /// <summary>
        /// SV format through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvFormat", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvFormat(uint svid, ref int fmt);

        /// <summary>
        /// SV array size through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvArraySize", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvArraySize(uint svid, ref int val);

        /// <summary>
        /// SV minimum and maximum sizes through two ref ints.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvSizeMinMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvSizeMinMax(uint svid, ref int min, ref int max);

        /// <summary>
        /// Min, Max and Nominal for SV follow the value getter's buffer rules.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvMin", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvMin(uint svid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvMax(uint svid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvNominal", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvNominal(uint svid, byte[] val, ref int arraysize);

        /// <summary>
        /// SV check with bytes plus a size by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckSvVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckSvVal(uint svid, byte[] val, int arraysize);

        /// <summary>
        /// Pointer form of the SV check.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckSvVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckSvVal(uint svid, IntPtr val, int arraysize);

        /// <summary>
        /// SV list comes back as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvList", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvList(ref IntPtr list);

        /// <summary>
        /// Stores an SV id into a numbered slot.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetReservedSvid", CharSet = CharSet.Ansi)]
        public static extern int EngSetReservedSvid(int index, uint svid);

        /// <summary>
        /// Reads an SV id from a numbered slot into the ref uint.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetReservedSvid", CharSet = CharSet.Ansi)]
        public static extern int EngGetReservedSvid(int index, ref uint svid);

        /// <summary>
        /// Fills a TV_INFO for the given id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvInfo(uint svid, ref TV_INFO info);

        /// <summary>
        /// Takes a TSV_INFO, a different type from the TV_INFO the getter fills, so converting
        /// between them is the caller's job.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSvInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetSvInfo(ref TSV_INFO info);

        /// <summary>
        /// SV time stamp written into the caller's SYSTEMTIME.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvTimeStamp", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvTimeStamp(uint svid, ref SYSTEMTIME t);

        /// <summary>
        /// SV id list written into list_buff, capped at max_buff entries.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSvListVid", CharSet = CharSet.Ansi)]
        public static extern int EngGetSvListVid(uint svid, uint[] list_buff, int max_buff);

        /// <summary>
        /// Resize of the SV value array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeSvArray", CharSet = CharSet.Ansi)]
        public static extern int EngResizeSvArray(uint svid, int new_asize);

        /// <summary>
        /// Resize of the SV id list.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeSvVidList", CharSet = CharSet.Ansi)]
        public static extern int EngResizeSvVidList(uint svid, int new_asize);

        /// <summary>
        /// size entries read from the pinned svid_list array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSvVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetSvVidListAll(uint svid, uint[] svid_list, int size);

        /// <summary>
        /// Pointer form of the SV whole-list setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSvVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetSvVidListAll(uint svid, IntPtr svid_list, int size);

        /// <summary>
        /// Single SV list entry set at pos, unchecked on the managed side.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSvVidList", CharSet = CharSet.Ansi)]
        public static extern int EngSetSvVidList(uint svid, uint svid_x, int pos);

        /// <summary>
        /// Start of the V group; it repeats the same operations, adds an IntPtr name overload and
        /// the limit calls further on, and has no reserved-id pair.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetVCount();

        /// <summary>
        /// Byte-array V setter with a separately passed size.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetVVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetVVal(uint vid, byte[] val, int arraysize);

        /// <summary>
        /// Pointer V setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetVVal", CharSet = CharSet.Ansi)]
        public static extern int EngSetVVal(uint vid, IntPtr val, int arraysize);

        /// <summary>
        /// V value read into a pinned array, size in and out.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetVVal(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// V value read into unmanaged memory the caller owns.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVVal", CharSet = CharSet.Ansi)]
        public static extern int EngGetVVal(uint vid, IntPtr val, ref int arraysize);

        /// <summary>
        /// Sized V name query.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVName", CharSet = CharSet.Ansi)]
        public static extern int EngGetVName(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// Binds EngGetVNameA with a byte array and no size argument.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVNameA", CharSet = CharSet.Ansi)]
        public static extern int EngGetVName(uint vid, byte[] val);

        /// <summary>
        /// Third overload, also on EngGetVNameA, takes a raw pointer so the name can land in
        /// unmanaged memory; read it back with Marshal.PtrToStringAnsi, and make the block large
        /// enough since no size is passed.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVNameA", CharSet = CharSet.Ansi)]
        public static extern int EngGetVName(uint vid, IntPtr val);

        /// <summary>
        /// Sized V units query.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVUnits", CharSet = CharSet.Ansi)]
        public static extern int EngGetVUnits(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// Binds EngGetVUnitsA, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVUnitsA", CharSet = CharSet.Ansi)]
        public static extern int EngGetVUnits(uint vid, byte[] val);

        /// <summary>
        /// V format through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVFormat", CharSet = CharSet.Ansi)]
        public static extern int EngGetVFormat(uint vid, ref int fmt);

        /// <summary>
        /// V array size through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVArraySize", CharSet = CharSet.Ansi)]
        public static extern int EngGetVArraySize(uint vid, ref int val);

        /// <summary>
        /// V minimum and maximum sizes through two ref ints.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVSizeMinMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetVSizeMinMax(uint vid, ref int min, ref int max);

        /// <summary>
        /// Min, Max and Nominal for V share the value getter's buffer rules.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVMin", CharSet = CharSet.Ansi)]
        public static extern int EngGetVMin(uint vid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVMax", CharSet = CharSet.Ansi)]
        public static extern int EngGetVMax(uint vid, byte[] val, ref int arraysize);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVNominal", CharSet = CharSet.Ansi)]
        public static extern int EngGetVNominal(uint vid, byte[] val, ref int arraysize);

        /// <summary>
        /// V check with bytes plus a size.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckVVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckVVal(uint vid, byte[] val, int arraysize);

        /// <summary>
        /// Pointer form of the V check.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckVVal", CharSet = CharSet.Ansi)]
        public static extern int EngCheckVVal(uint vid, IntPtr val, int arraysize);

        /// <summary>
        /// V list pointer written through the ref IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVList", CharSet = CharSet.Ansi)]
        public static extern int EngGetVList(ref IntPtr plist);

        /// <summary>
        /// V setter and getter both use TV_INFO, so a struct can be read, changed and written back.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetVInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetVInfo(ref TV_INFO info);

        /// <summary>
        /// Fills a TV_INFO for one vid.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetVInfo(uint vid, ref TV_INFO info);

        /// <summary>
        /// V time stamp into the caller's SYSTEMTIME.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVTimeStamp", CharSet = CharSet.Ansi)]
        public static extern int EngGetVTimeStamp(uint vid, ref SYSTEMTIME t);

        /// <summary>
        /// max_buff limits the entries written into list_buff.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVListVid", CharSet = CharSet.Ansi)]
        public static extern int EngGetVListVid(uint vid, uint[] list_buff, int max_buff);

        /// <summary>
        /// Resize of the V value array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeVArray", CharSet = CharSet.Ansi)]
        public static extern int EngResizeVArray(uint svid, int new_asize);

        /// <summary>
        /// Resize of the V id list.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResizeVVidList", CharSet = CharSet.Ansi)]
        public static extern int EngResizeVVidList(uint vid, int new_asize);

        /// <summary>
        /// size entries read from the pinned vid_list array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetVVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetVVidListAll(uint vid, uint[] vid_list, int size);

        /// <summary>
        /// Pointer form of the V whole-list setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetVVidListAll", CharSet = CharSet.Ansi)]
        public static extern int EngSetVVidListAll(uint vid, IntPtr vid_list, int size);

        /// <summary>
        /// Single V list entry set at pos.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetVVidList", CharSet = CharSet.Ansi)]
        public static extern int EngSetVVidList(uint vid, uint vid_x, int pos);

        /// <summary>
        /// Two overloads of one native function that differ only in the width of evt: the uint form
        /// always passes 32 bits, the IntPtr form passes a pointer-sized value, so the caller picks
        /// the one whose width matches what it holds.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetupVLimitEventList", CharSet = CharSet.Ansi)]
        public static extern int EngSetupVLimitEventList(uint evt);

        /// <summary>
        /// Pointer-sized form of the same setup call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetupVLimitEventList", CharSet = CharSet.Ansi)]
        public static extern int EngSetupVLimitEventList(IntPtr evt);

        /// <summary>
        /// Declared void, so no status comes back from this call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngTerminateVLimitEventList", CharSet = CharSet.Ansi)]
        public static extern void EngTerminateVLimitEventList();

        /// <summary>
        /// The put and get calls share TVLIMIT_EVENT_INFO, passed by reference so the native side
        /// can read or fill the caller's struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngPutVLimitEventList", CharSet = CharSet.Ansi)]
        public static extern int EngPutVLimitEventList(ref TVLIMIT_EVENT_INFO info);

        /// <summary>
        /// Fills the caller's TVLIMIT_EVENT_INFO; the int return is the status.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVLimitEventList", CharSet = CharSet.Ansi)]
        public static extern int EngGetVLimitEventList(ref TVLIMIT_EVENT_INFO info);

        /// <summary>
        /// Takes a whole TLIMIT_LIST at once, where EngSetVLimit takes one vid and one TLIMIT_INFO.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetMultiVLimit", CharSet = CharSet.Ansi)]
        public static extern int EngSetMultiVLimit(ref TLIMIT_LIST lmtlist);

        /// <summary>
        /// Per-vid limit setter; the vid travels separately from the TLIMIT_INFO struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetVLimit", CharSet = CharSet.Ansi)]
        public static extern int EngSetVLimit(uint vid, ref TLIMIT_INFO lminfo);

        /// <summary>
        /// Fills a TLIMIT_INFO for one vid; the same struct type as the setter, so it can be read,
        /// edited and written back.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVLimit", CharSet = CharSet.Ansi)]
        public static extern int EngGetVLimit(uint vid, ref TLIMIT_INFO lminfo);

        /// <summary>
        /// Deletes by vid alone; nothing else is passed.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelVLimit", CharSet = CharSet.Ansi)]
        public static extern int EngDelVLimit(uint vid);

        /// <summary>
        /// value is passed as a pinned byte array without a size argument, unlike the Check*Val
        /// bindings, and limitid picks which limit of the vid is meant.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckVLimit", CharSet = CharSet.Ansi)]
        public static extern int EngCheckVLimit(uint vid, uint limitid, byte[] value);

        /// <summary>
        /// Limit format per vid through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVLimitFormat", CharSet = CharSet.Ansi)]
        public static extern int EngGetVLimitFormat(uint vid, ref int fmt);

        /// <summary>
        /// Limit array size per vid through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetVLimitArraySize", CharSet = CharSet.Ansi)]
        public static extern int EngGetVLimitArraySize(uint vid, ref int asize);

        /// <summary>
        /// The ref int index lets the native side hand back an index; the X-suffixed trace calls
        /// take that int index in place of an id. The byte[] id is passed as the caller's bytes
        /// without adding a terminator.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocTrInfo(byte[] trid, ref int index);

        /// <summary>
        /// The String form copies trid to a temporary null-terminated ANSI buffer, while the byte[]
        /// form passes bytes as they are, so a byte[] id needs its own terminating zero if the
        /// native side reads up to one.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocTrInfo(String trid, ref int index);

        /// <summary>
        /// Takes the whole TTRACE_INFO by reference with no separate id argument.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetTrInfo(ref TTRACE_INFO trinfo);

        /// <summary>
        /// X variant adds an explicit index ahead of the struct instead of relying on its contents.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetTrInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetTrInfoX(int index, ref TTRACE_INFO trinfo);

        /// <summary>
        /// Fills the caller's TTRACE_INFO for an id given as bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetTrInfo(byte[] trid, ref TTRACE_INFO trinfo);

        /// <summary>
        /// Same lookup with the id marshalled from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetTrInfo(String trid, ref TTRACE_INFO trinfo);

        /// <summary>
        /// Same fill, addressed by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetTrInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetTrInfoX(int index, ref TTRACE_INFO trinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelTrInfo(byte[] trid);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelTrInfo(String trid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelTrInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelTrInfoX(int index);

        /// <summary>
        /// No arguments; the int return is the only feedback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelAllTrInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelAllTrInfo();

        /// <summary>
        /// Byte-id form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngEnableTrace", CharSet = CharSet.Ansi)]
        public static extern int EngEnableTrace(byte[] trid);

        /// <summary>
        /// String-id form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngEnableTrace", CharSet = CharSet.Ansi)]
        public static extern int EngEnableTrace(String trid);

        /// <summary>
        /// Index form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngEnableTraceX", CharSet = CharSet.Ansi)]
        public static extern int EngEnableTraceX(int index);

        /// <summary>
        /// Writes the id at index into the caller's array with no size argument, so the array must
        /// be long enough for the longest id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetTrId", CharSet = CharSet.Ansi)]
        public static extern int EngGetTrId(int index, byte[] trid);

        /// <summary>
        /// Reverse of the previous call: the index for a byte id is written through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetTrIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetTrIdIndex(byte[] trid, ref int index);

        /// <summary>
        /// Trace list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetTrList", CharSet = CharSet.Ansi)]
        public static extern int EngGetTrList(ref IntPtr list);

        /// <summary>
        /// Count comes back as the return value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetTraceCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetTraceCount();

        /// <summary>
        /// Start of the Rp group; the count comes back as the int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpCount();

        /// <summary>
        /// Name written into the caller's array without a size argument.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpName", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpName(uint rpid, byte[] name);

        /// <summary>
        /// The count for one rpid comes back directly as the int return rather than through a ref
        /// argument.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpVCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpVCount(uint rpid);

        /// <summary>
        /// order selects an entry by position and the vid at that position is written through the
        /// ref uint.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpVid", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpVid(uint rpid, int order, ref uint vid);

        /// <summary>
        /// No order argument here, unlike EngGetRpVid; the result is delivered through a single ref
        /// uint.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpAllVid", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpAllVid(uint rpid, ref uint vid);

        /// <summary>
        /// Name at position order written into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpVName", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpVName(uint rpid, int order, byte[] vname);

        /// <summary>
        /// Rp list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpList", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpList(ref IntPtr list);

        /// <summary>
        /// Takes a TRP_LIST by reference; the same type is sent by EngSendS2F33.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRpVLink", CharSet = CharSet.Ansi)]
        public static extern int EngSetRpVLink(ref TRP_LIST list);

        /// <summary>
        /// Fills a TRP_INFO for one rpid.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetRpInfo(uint rpid, ref TRP_INFO info);

        /// <summary>
        /// TRP_INFO setter; the same type the getter fills.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetRpInfo(ref TRP_INFO info);

        /// <summary>
        /// Start of the Ce group; the count comes back as the int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeCount();

        /// <summary>
        /// Name written into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeName", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeName(uint ceid, byte[] name);

        /// <summary>
        /// Answer delivered only as the int return, with no ref argument.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeEnabled", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeEnabled(uint ceid);

        /// <summary>
        /// on_off is an int passed by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCeEnabled", CharSet = CharSet.Ansi)]
        public static extern int EngSetCeEnabled(uint ceid, int on_off);

        /// <summary>
        /// Per-ceid count as the int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeRpCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeRpCount(uint ceid);

        /// <summary>
        /// order selects a position and the rpid there comes back through the ref uint.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeRpid", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeRpid(uint ceid, int order, ref uint rpid);

        /// <summary>
        /// Single ref uint, no order argument.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeAllRpid", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeAllRpid(uint ceid, ref uint rpid);

        /// <summary>
        /// Name at position order, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeRpName", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeRpName(uint ceid, int order, byte[] rpname);

        /// <summary>
        /// Takes a TCE_LIST by reference; the same type is sent by EngSendS2F35.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCeRpLink", CharSet = CharSet.Ansi)]
        public static extern int EngSetCeRpLink(ref TCE_LIST list);

        /// <summary>
        /// Stores a ceid in a numbered slot.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetReservedCeid", CharSet = CharSet.Ansi)]
        public static extern int EngSetReservedCeid(int index, uint ceid);

        /// <summary>
        /// Reads a ceid from a numbered slot.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetReservedCeid", CharSet = CharSet.Ansi)]
        public static extern int EngGetReservedCeid(int index, ref uint ceid);

        /// <summary>
        /// Ce list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeList", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeList(ref IntPtr list);

        /// <summary>
        /// Fills a TCE_INFO for one ceid.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCeInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetCeInfo(uint ceid, ref TCE_INFO info);

        /// <summary>
        /// TCE_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCeInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetCeInfo(ref TCE_INFO info);

        /// <summary>
        /// Start of the Al group; count as the int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetAlCount();

        /// <summary>
        /// Name into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlName", CharSet = CharSet.Ansi)]
        public static extern int EngGetAlName(uint alid, byte[] name);

        /// <summary>
        /// Answer only as the int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlEnabled", CharSet = CharSet.Ansi)]
        public static extern int EngGetAlEnabled(uint alid);

        /// <summary>
        /// on_off is an int passed by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetAlEnabled", CharSet = CharSet.Ansi)]
        public static extern int EngSetAlEnabled(uint alid, int on_off);

        /// <summary>
        /// Returns a single byte rather than an int, so this signature has no separate status
        /// value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlcd", CharSet = CharSet.Ansi)]
        public static extern byte EngGetAlcd(uint alid);

        /// <summary>
        /// Text written into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAltx", CharSet = CharSet.Ansi)]
        public static extern int EngGetAltx(uint alid, byte[] altx);

        /// <summary>
        /// Returns a uint directly instead of through a ref argument; the same holds for the
        /// companion off query.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlCeOn", CharSet = CharSet.Ansi)]
        public static extern uint EngGetAlCeOn(uint alid);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlCeOff", CharSet = CharSet.Ansi)]
        public static extern uint EngGetAlCeOff(uint alid);

        /// <summary>
        /// Al list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlList", CharSet = CharSet.Ansi)]
        public static extern int EngGetAlList(ref IntPtr list);

        /// <summary>
        /// TAL_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetAlInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetAlInfo(ref TAL_INFO info);

        /// <summary>
        /// Fills a TAL_INFO for one alid.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAlInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetAlInfo(uint alid, ref TAL_INFO info);

        /// <summary>
        /// Start of the Pp group, which uses the id-or-index pattern: each entry can be addressed
        /// by its id as bytes or a String, or by the int index that EngAllocPpInfo hands back.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpCount();

        /// <summary>
        /// Byte id passed as is; the index comes back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocPpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocPpInfo(byte[] ppid, ref int index);

        /// <summary>
        /// String id copied to a temporary ANSI buffer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocPpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocPpInfo(String ppid, ref int index);

        /// <summary>
        /// TPP_INFO setter without a separate id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetPpInfo(ref TPP_INFO pinfo);

        /// <summary>
        /// TPP_INFO setter addressed by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPpInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPpInfoX(int index, ref TPP_INFO pinfo);

        /// <summary>
        /// Fills a TPP_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpInfo(byte[] ppid, ref TPP_INFO pinfo);

        /// <summary>
        /// Fills a TPP_INFO for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpInfo(String ppid, ref TPP_INFO pinfo);

        /// <summary>
        /// Fills a TPP_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpInfoX(int index, ref TPP_INFO pinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelPpInfo(byte[] pppid);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelPpInfo(String pppid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPpInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelPpInfoX(int index);

        /// <summary>
        /// Id at index written into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpId", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpId(int index, byte[] ppid);

        /// <summary>
        /// Only a byte[] form exists for this index lookup in the Pp group.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpIdIndex(byte[] ppid, ref int index);

        /// <summary>
        /// State set by byte id, state by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPpState", CharSet = CharSet.Ansi)]
        public static extern int EngSetPpState(byte[] ppid, int state);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPpState", CharSet = CharSet.Ansi)]
        public static extern int EngSetPpState(String ppid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPpStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPpStateX(int index, int state);

        /// <summary>
        /// State read by byte id into the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpState", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpState(byte[] ppid, ref int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpState", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpState(String ppid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpStateX(int index, ref int state);

        /// <summary>
        /// Pp list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPpList", CharSet = CharSet.Ansi)]
        public static extern int EngGetPpList(ref IntPtr list);

        /// <summary>
        /// Start of the Fpp group; it mirrors Pp but uses TFPP_INFO and lists the String overloads
        /// first.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppCount();

        /// <summary>
        /// String id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocFppInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocFppInfo(String ppid, ref int index);

        /// <summary>
        /// Byte id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocFppInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocFppInfo(byte[] ppid, ref int index);

        /// <summary>
        /// TFPP_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetFppInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetFppInfo(ref TFPP_INFO pinfo);

        /// <summary>
        /// TFPP_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetFppInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetFppInfoX(int index, ref TFPP_INFO pinfo);

        /// <summary>
        /// Fills a TFPP_INFO for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppInfo(String ppid, ref TFPP_INFO pinfo);

        /// <summary>
        /// Fills a TFPP_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppInfo(byte[] ppid, ref TFPP_INFO pinfo);

        /// <summary>
        /// Fills a TFPP_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppInfoX(int index, ref TFPP_INFO pinfo);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelFppInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelFppInfo(String ppid);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelFppInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelFppInfo(byte[] ppid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelFppInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelFppInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppId", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppId(int index, byte[] ppid);

        /// <summary>
        /// Unlike the Pp group, the Fpp index lookup also has a String form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppIdIndex(String ppid, ref int index);

        /// <summary>
        /// Byte id form of the index lookup.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppIdIndex(byte[] ppid, ref int index);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetFppState", CharSet = CharSet.Ansi)]
        public static extern int EngSetFppState(String ppid, int state);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetFppState", CharSet = CharSet.Ansi)]
        public static extern int EngSetFppState(byte[] ppid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetFppStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetFppStateX(int index, int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppState", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppState(String ppid, ref int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppState", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppState(byte[] ppid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppStateX(int index, ref int state);

        /// <summary>
        /// Fpp list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetFppList", CharSet = CharSet.Ansi)]
        public static extern int EngGetFppList(ref IntPtr list);

        /// <summary>
        /// Start of the Rcp group: the same id-or-index pattern with TRCP_INFO, plus a rename call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpCount();

        /// <summary>
        /// Byte id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocRcpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocRcpInfo(byte[] rcpid, ref int index);

        /// <summary>
        /// String id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocRcpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocRcpInfo(String rcpid, ref int index);

        /// <summary>
        /// TRCP_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRcpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetRcpInfo(ref TRCP_INFO pinfo);

        /// <summary>
        /// TRCP_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRcpInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRcpInfoX(int index, ref TRCP_INFO pinfo);

        /// <summary>
        /// Fills a TRCP_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpInfo(byte[] rcpid, ref TRCP_INFO pinfo);

        /// <summary>
        /// Fills a TRCP_INFO for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpInfo(String rcpid, ref TRCP_INFO pinfo);

        /// <summary>
        /// Fills a TRCP_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpInfoX(int index, ref TRCP_INFO pinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelRcpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelRcpInfo(byte[] rcpid);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelRcpInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelRcpInfo(String rcpid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelRcpInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelRcpInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpId", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpId(int index, byte[] rcpid);

        /// <summary>
        /// Index for a byte id through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpIdIndex(byte[] rcpid, ref int index);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRcpState", CharSet = CharSet.Ansi)]
        public static extern int EngSetRcpState(byte[] rcpid, int state);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRcpState", CharSet = CharSet.Ansi)]
        public static extern int EngSetRcpState(String rcpid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRcpStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRcpStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpState", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpState(byte[] rcpid, ref int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpState", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpState(String rcpid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpStateX(int index, ref int state);

        /// <summary>
        /// Both the old and new ids go as raw byte arrays; each needs its own terminating zero if
        /// the native side reads them as C strings.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngRenameRcpId", CharSet = CharSet.Ansi)]
        public static extern int EngRenameRcpId(byte[] rcpid, byte[] new_rcpid);

        /// <summary>
        /// String form: both ids become temporary ANSI copies for the call only.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngRenameRcpId", CharSet = CharSet.Ansi)]
        public static extern int EngRenameRcpId(String rcpid, String new_rcpid);

        /// <summary>
        /// Rcp list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRcpList", CharSet = CharSet.Ansi)]
        public static extern int EngGetRcpList(ref IntPtr list);

        /// <summary>
        /// f_count tells the native side how many ints to read from the pinned func_list, so it
        /// must not exceed func_list.Length.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSpoolInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetSpoolInfo(int stream, int f_count, int[] func_list);

        /// <summary>
        /// No count or capacity goes with func_list, so the array must be large enough for
        /// everything the native side writes for that stream.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSpoolInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetSpoolInfo(int stream, int[] func_list);

        /// <summary>
        /// Whole spool setup passed as one TSPOOL_INFO by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetAllSpoolInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetAllSpoolInfo(ref TSPOOL_INFO ppinfo);

        /// <summary>
        /// Fills a caller-supplied TSPOOL_INFO.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetAllSpoolInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetAllSpoolInfo(ref TSPOOL_INFO ppinfo);

        /// <summary>
        /// Resets a single stream's entry.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResetSpoolInfo", CharSet = CharSet.Ansi)]
        public static extern int EngResetSpoolInfo(int stream);

        /// <summary>
        /// No arguments; covers every stream at once.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngResetAllSpoolInfo", CharSet = CharSet.Ansi)]
        public static extern int EngResetAllSpoolInfo();

        /// <summary>
        /// Start of the Car group, the largest id-or-index family; many attributes have byte-id,
        /// String-id and index setters and getters.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarCount();

        /// <summary>
        /// Byte id form of alloc; the index comes back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocCarInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocCarInfo(byte[] carid, ref int index);

        /// <summary>
        /// String id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocCarInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocCarInfo(String carid, ref int index);

        /// <summary>
        /// TCAR_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarInfo(ref TCAR_INFO cinfo);

        /// <summary>
        /// TCAR_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarInfoX(int index, ref TCAR_INFO cinfo);

        /// <summary>
        /// Fills a TCAR_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarInfo(byte[] carid, ref TCAR_INFO cinfo);

        /// <summary>
        /// Fills a TCAR_INFO for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarInfo(String carid, ref TCAR_INFO cinfo);

        /// <summary>
        /// Fills a TCAR_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarInfoX(int index, ref TCAR_INFO cinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelCarInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelCarInfo(byte[] carid);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelCarInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelCarInfo(String carid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelCarInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelCarInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarId", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarId(int index, byte[] carid);

        /// <summary>
        /// Index for a byte id through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarIdIndex(byte[] carid, ref int index);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarState", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarState(byte[] carid, int state);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarState", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarState(String carid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarState", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarState(byte[] carid, ref int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarState", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarState(String carid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarStateX(int index, ref int state);

        /// <summary>
        /// Id status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarIdStatus(byte[] carid, int state);

        /// <summary>
        /// Id status set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarIdStatus(String carid, int state);

        /// <summary>
        /// Id status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarIdStatusX(int index, int state);

        /// <summary>
        /// Id status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarIdStatus(byte[] carid, ref int state);

        /// <summary>
        /// Id status read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarIdStatus(String carid, ref int state);

        /// <summary>
        /// Id status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarIdStatusX(int index, ref int state);

        /// <summary>
        /// Map status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarMapStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarMapStatus(byte[] carid, int map_status);

        /// <summary>
        /// Map status set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarMapStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarMapStatus(String carid, int map_status);

        /// <summary>
        /// Map status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarMapStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarMapStatusX(int index, int map_status);

        /// <summary>
        /// Map status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarMapStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarMapStatus(byte[] carid, ref int map_status);

        /// <summary>
        /// Map status read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarMapStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarMapStatus(String carid, ref int map_status);

        /// <summary>
        /// Map status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarMapStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarMapStatusX(int index, ref int map_status);

        /// <summary>
        /// Location set from a byte array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarLocation", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarLocation(byte[] carid, byte[] location);

        /// <summary>
        /// Location set from a String, copied to ANSI for the call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarLocation", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarLocation(String carid, String location);

        /// <summary>
        /// Index form of the location setter exists only with a byte array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarLocationX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarLocationX(int index, byte[] location);

        /// <summary>
        /// Location written into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarLocation", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarLocation(byte[] carid, byte[] location);

        /// <summary>
        /// A String parameter cannot carry text back, so the String-id getter takes the location as
        /// an IntPtr: the caller allocates unmanaged memory, then reads it with
        /// Marshal.PtrToStringAnsi and frees it.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarLocation", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarLocation(String carid, IntPtr location);

        /// <summary>
        /// Location by index into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarLocationX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarLocationX(int index, byte[] location);

        /// <summary>
        /// Access status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarAccessStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarAccessStatus(byte[] carid, int acc_status);

        /// <summary>
        /// Access status set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarAccessStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarAccessStatus(String carid, int acc_status);

        /// <summary>
        /// Access status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarAccessStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarAccessStatusX(int index, int acc_status);

        /// <summary>
        /// Access status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarAccessStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarAccessStatus(byte[] carid, ref int acc_status);

        /// <summary>
        /// Access status read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarAccessStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarAccessStatus(String carid, ref int acc_status);

        /// <summary>
        /// Access status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarAccessStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarAccessStatusX(int index, ref int acc_status);

        /// <summary>
        /// Car list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarList", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarList(ref IntPtr list);

        /// <summary>
        /// Content passed as a TCACT_CONTENT struct for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarContent", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarContent(byte[] carid, ref TCACT_CONTENT pinfo);

        /// <summary>
        /// Content for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarContent", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarContent(String carid, ref TCACT_CONTENT pinfo);

        /// <summary>
        /// Content by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarContentX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarContentX(int index, ref TCACT_CONTENT pinfo);

        /// <summary>
        /// Fills a TCACT_CONTENT for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarContent", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarContent(byte[] carid, ref TCACT_CONTENT pinfo);

        /// <summary>
        /// Fills a TCACT_CONTENT for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarContent", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarContent(String carid, ref TCACT_CONTENT pinfo);

        /// <summary>
        /// Fills a TCACT_CONTENT by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarContentX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarContentX(int index, ref TCACT_CONTENT pinfo);

        /// <summary>
        /// Usage set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarUsage", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarUsage(byte[] carid, byte[] usage);

        /// <summary>
        /// Usage set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarUsage", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarUsage(String carid, String usage);

        /// <summary>
        /// Usage set by index with bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarUsageX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarUsageX(int index, byte[] usage);

        /// <summary>
        /// Usage written into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarUsage", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarUsage(byte[] carid, byte[] usage);

        /// <summary>
        /// As with location, the String-id getter returns usage through a caller-allocated IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarUsage", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarUsage(String carid, IntPtr usage);

        /// <summary>
        /// Usage by index into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarUsageX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarUsageX(int index, byte[] usage);

        /// <summary>
        /// order selects which entry of the id is set; the lot id goes as raw bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarLotid", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarLotid(byte[] carid, int order, byte[] lotid);

        /// <summary>
        /// String form with order.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarLotid", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarLotid(String carid, int order, String lotid);

        /// <summary>
        /// Index form with order.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarLotidX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarLotidX(int index, int order, byte[] lotid);

        /// <summary>
        /// Lot id at order written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarLotid", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarLotid(byte[] carid, int order, byte[] lotid);

        /// <summary>
        /// String-id getter again returns text through an IntPtr the caller allocates.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarLotid", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarLotid(String carid, int order, IntPtr lotid);

        /// <summary>
        /// Lot id at order by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarLotidX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarLotidX(int index, int order, byte[] lotid);

        /// <summary>
        /// Subst id at order set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSubstid", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSubstid(byte[] carid, int order, byte[] substid);

        /// <summary>
        /// Subst id at order set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSubstid", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSubstid(String carid, int order, String substid);

        /// <summary>
        /// Subst id at order by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSubstidX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSubstidX(int index, int order, byte[] substid);

        /// <summary>
        /// Subst id at order read into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSubstid", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSubstid(byte[] carid, int order, byte[] substid);

        /// <summary>
        /// String-id getter returns the text through a caller-allocated IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSubstid", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSubstid(String carid, int order, IntPtr substid);

        /// <summary>
        /// Subst id at order by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSubstidX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSubstidX(int index, int order, byte[] substid);

        /// <summary>
        /// slotmap is a single int for the entry chosen by order.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSlotmap(byte[] carid, int order, int slotmap);

        /// <summary>
        /// String-id form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSlotmap(String carid, int order, int slotmap);

        /// <summary>
        /// Index form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSlotmapX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSlotmapX(int index, int order, int slotmap);

        /// <summary>
        /// Slot map at order read through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSlotmap(byte[] carid, int order, ref int slotmap);

        /// <summary>
        /// String-id form of the read.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSlotmap(String carid, int order, ref int slotmap);

        /// <summary>
        /// Index form of the read.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSlotmapX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSlotmapX(int index, int order, ref int slotmap);

        /// <summary>
        /// Slot count set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSlotCount", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSlotCount(byte[] carid, int count);

        /// <summary>
        /// Slot count set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSlotCount", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSlotCount(String carid, int count);

        /// <summary>
        /// Slot count set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarSlotCountX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarSlotCountX(int index, int count);

        /// <summary>
        /// Slot count read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSlotCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSlotCount(byte[] carid, ref int count);

        /// <summary>
        /// Slot count read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSlotCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSlotCount(String carid, ref int count);

        /// <summary>
        /// Slot count read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarSlotCountX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarSlotCountX(int index, ref int count);

        /// <summary>
        /// Capacity has no index forms, only byte-id and String-id ones.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarCapacity", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarCapacity(byte[] carid, int count);

        /// <summary>
        /// String-id capacity setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCarCapacity", CharSet = CharSet.Ansi)]
        public static extern int EngSetCarCapacity(String carid, int count);

        /// <summary>
        /// Capacity read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarCapacity", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarCapacity(byte[] carid, ref int count);

        /// <summary>
        /// Capacity read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCarCapacity", CharSet = CharSet.Ansi)]
        public static extern int EngGetCarCapacity(String carid, ref int count);

        /// <summary>
        /// The value comes back as the int return, with no status separated from it.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetDefaultCarCapacity", CharSet = CharSet.Ansi)]
        public static extern int EngGetDefaultCarCapacity();

        /// <summary>
        /// Start of the Subst group; it adds StringBuilder overloads for some String-id getters as
        /// another way to receive text.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstCount();

        /// <summary>
        /// Byte id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocSubstInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocSubstInfo(byte[] substid, ref int index);

        /// <summary>
        /// String id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocSubstInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocSubstInfo(String substid, ref int index);

        /// <summary>
        /// TSUBST_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstInfo(ref TSUBST_INFO pinfo);

        /// <summary>
        /// TSUBST_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstInfoX(int index, ref TSUBST_INFO pinfo);

        /// <summary>
        /// Fills a TSUBST_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstInfo(byte[] substid, ref TSUBST_INFO pinfo);

        /// <summary>
        /// Fills a TSUBST_INFO for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstInfo(String substid, ref TSUBST_INFO pinfo);

        /// <summary>
        /// Fills a TSUBST_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstInfoX(int index, ref TSUBST_INFO pinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelSubstInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelSubstInfo(byte[] substid);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelSubstInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelSubstInfo(String substid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelSubstInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelSubstInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstId(int index, byte[] substid);

        /// <summary>
        /// StringBuilder is marshalled as an output buffer of its current Capacity and copied back
        /// as ANSI text, so create it with enough capacity before the call, for example new
        /// StringBuilder(256).
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstId(int index, System.Text.StringBuilder substid);

        /// <summary>
        /// Index for a byte id through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstIdIndex(byte[] substid, ref int index);

        /// <summary>
        /// Index for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstIdIndex(String substid, ref int index);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstInfoState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstInfoState(byte[] substid, int state);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstInfoState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstInfoState(String substid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstInfoStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstInfoStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstInfoState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstInfoState(byte[] substid, ref int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstInfoState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstInfoState(String substid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstInfoStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstInfoStateX(int index, ref int state);

        /// <summary>
        /// Acquired id set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstAcquiredId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstAcquiredId(byte[] substid, byte[] acqid);

        /// <summary>
        /// The id is a String but acqid stays a byte array, unlike most String overloads in this
        /// class.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstAcquiredId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstAcquiredId(String substid, byte[] acqid);

        /// <summary>
        /// Acquired id set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstAcquiredIdX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstAcquiredIdX(int index, byte[] acqid);

        /// <summary>
        /// Acquired id written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstAcquiredId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstAcquiredId(byte[] substid, byte[] acqid);

        /// <summary>
        /// Mixed form: String id in, byte array out, filled in place.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstAcquiredId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstAcquiredId(String substid, byte[] acqid);

        /// <summary>
        /// Acquired id by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstAcquiredIdX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstAcquiredIdX(int index, byte[] acqid);

        /// <summary>
        /// Lot id set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLotId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLotId(byte[] substid, byte[] lotid);

        /// <summary>
        /// Lot id set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLotId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLotId(String substid, String lotid);

        /// <summary>
        /// Lot id set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLotIdX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLotIdX(int index, byte[] lotid);

        /// <summary>
        /// Lot id written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLotId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLotId(byte[] substid, byte[] lotid);

        /// <summary>
        /// String-id getter returns text through a StringBuilder whose Capacity must already be
        /// large enough.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLotId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLotId(String substid, System.Text.StringBuilder lotid);

        /// <summary>
        /// Lot id by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLotIdX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLotIdX(int index, byte[] lotid);

        /// <summary>
        /// Location set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocId(byte[] substid, byte[] location);

        /// <summary>
        /// Location set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocId(String substid, String location);

        /// <summary>
        /// Location set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocIdX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocIdX(int index, byte[] location);

        /// <summary>
        /// Location written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocId(byte[] substid, byte[] location);

        /// <summary>
        /// StringBuilder output for the String-id location getter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocId(String substid, System.Text.StringBuilder location);

        /// <summary>
        /// Location by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocIdX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocIdX(int index, byte[] location);

        /// <summary>
        /// Source set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstSource", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstSource(byte[] substid, byte[] source);

        /// <summary>
        /// Source set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstSource", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstSource(String substid, String source);

        /// <summary>
        /// Source set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstSourceX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstSourceX(int index, byte[] source);

        /// <summary>
        /// Source written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstSource", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstSource(byte[] substid, byte[] source);

        /// <summary>
        /// StringBuilder output for the String-id source getter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstSource", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstSource(String substid, System.Text.StringBuilder source);

        /// <summary>
        /// Source by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstSourceX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstSourceX(int index, byte[] source);

        /// <summary>
        /// Destination set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstDestination", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstDestination(byte[] substid, byte[] dest);

        /// <summary>
        /// Destination set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstDestination", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstDestination(String substid, String dest);

        /// <summary>
        /// Destination set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstDestinationX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstDestinationX(int index, byte[] dest);

        /// <summary>
        /// Destination written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstDestination", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstDestination(byte[] substid, byte[] dest);

        /// <summary>
        /// StringBuilder output for the String-id destination getter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstDestination", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstDestination(String substid, System.Text.StringBuilder dest);

        /// <summary>
        /// Destination by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstDestinationX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstDestinationX(int index, byte[] dest);

        /// <summary>
        /// Batch location set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstBatchLocId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstBatchLocId(byte[] substid, byte[] blocid);

        /// <summary>
        /// Batch location set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstBatchLocId", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstBatchLocId(String substid, String blocid);

        /// <summary>
        /// Batch location set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstBatchLocIdX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstBatchLocIdX(int index, byte[] blocid);

        /// <summary>
        /// Batch location written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstBatchLocId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstBatchLocId(byte[] substid, byte[] blocid);

        /// <summary>
        /// StringBuilder output for the String-id batch location getter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstBatchLocId", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstBatchLocId(String substid, System.Text.StringBuilder blocid);

        /// <summary>
        /// Batch location by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstBatchLocIdX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstBatchLocIdX(int index, byte[] blocid);

        /// <summary>
        /// Position set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstPosInBatch", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstPosInBatch(byte[] substid, byte[] posid);

        /// <summary>
        /// Position set from a String.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstPosInBatch", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstPosInBatch(String substid, String posid);

        /// <summary>
        /// Position set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstPosInBatchX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstPosInBatchX(int index, byte[] posid);

        /// <summary>
        /// Position written into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstPosInBatch", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstPosInBatch(byte[] substid, byte[] posid);

        /// <summary>
        /// StringBuilder output for the String-id position getter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstPosInBatch", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstPosInBatch(String substid, System.Text.StringBuilder posid);

        /// <summary>
        /// Position by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstPosInBatchX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstPosInBatchX(int index, byte[] posid);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstState(byte[] substid, int state);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstState(String substid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstState(byte[] substid, ref int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstState(String substid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstStateX(int index, ref int state);

        /// <summary>
        /// Material status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstMaterialStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstMaterialStatus(byte[] substid, int state);

        /// <summary>
        /// Material status set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstMaterialStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstMaterialStatus(String substid, int state);

        /// <summary>
        /// Material status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstMaterialStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstMaterialStatusX(int index, int state);

        /// <summary>
        /// Material status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstMaterialStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstMaterialStatus(byte[] substid, ref int state);

        /// <summary>
        /// Material status read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstMaterialStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstMaterialStatus(String substid, ref int state);

        /// <summary>
        /// Material status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstMaterialStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstMaterialStatusX(int index, ref int state);

        /// <summary>
        /// Proc state set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstProcState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstProcState(byte[] substid, int state);

        /// <summary>
        /// Proc state set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstProcState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstProcState(String substid, int state);

        /// <summary>
        /// Proc state set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstProcStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstProcStateX(int index, int state);

        /// <summary>
        /// Proc state read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstProcState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstProcState(byte[] substid, ref int state);

        /// <summary>
        /// Proc state read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstProcState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstProcState(String substid, ref int state);

        /// <summary>
        /// Proc state read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstProcStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstProcStateX(int index, ref int state);

        /// <summary>
        /// Loc state set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocState(byte[] substid, int state);

        /// <summary>
        /// Loc state set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocState", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocState(String substid, int state);

        /// <summary>
        /// Loc state set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocStateX(int index, int state);

        /// <summary>
        /// Loc state read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocState(byte[] substid, ref int state);

        /// <summary>
        /// Loc state read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocState", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocState(String substid, ref int state);

        /// <summary>
        /// Loc state read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocStateX(int index, ref int state);

        /// <summary>
        /// Id status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstIdStatus(byte[] substid, int status);

        /// <summary>
        /// Id status set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstIdStatus(String substid, int status);

        /// <summary>
        /// Id status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstIdStatusX(int index, int status);

        /// <summary>
        /// Id status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstIdStatus(byte[] substid, ref int status);

        /// <summary>
        /// Id status read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstIdStatus(String substid, ref int status);

        /// <summary>
        /// Id status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstIdStatusX(int index, ref int status);

        /// <summary>
        /// Usage is an int here, unlike the Car group where usage is text.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstUsage", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstUsage(byte[] substid, int usage);

        /// <summary>
        /// String-id usage setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstUsage", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstUsage(String substid, int usage);

        /// <summary>
        /// Index usage setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstUsageX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstUsageX(int index, int usage);

        /// <summary>
        /// Usage read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstUsage", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstUsage(byte[] substid, ref int usage);

        /// <summary>
        /// Usage read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstUsage", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstUsage(String substid, ref int usage);

        /// <summary>
        /// Usage read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstUsageX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstUsageX(int index, ref int usage);

        /// <summary>
        /// Type set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstType", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstType(byte[] substid, int stype);

        /// <summary>
        /// Type set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstType", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstType(String substid, int stype);

        /// <summary>
        /// Type set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstTypeX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstTypeX(int index, int stype);

        /// <summary>
        /// Type read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstType", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstType(byte[] substid, ref int stype);

        /// <summary>
        /// Type read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstType", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstType(String substid, ref int stype);

        /// <summary>
        /// Type read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstTypeX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstTypeX(int index, ref int stype);

        /// <summary>
        /// Whole location history passed as one TSUBST_LOC_HIST by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocHistory", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocHistory(byte[] substid, ref TSUBST_LOC_HIST hinfo);

        /// <summary>
        /// String-id form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocHistory", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocHistory(String substid, ref TSUBST_LOC_HIST hinfo);

        /// <summary>
        /// Index form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetSubstLocHistoryX", CharSet = CharSet.Ansi)]
        public static extern int EngSetSubstLocHistoryX(int index, ref TSUBST_LOC_HIST hinfo);

        /// <summary>
        /// Fills a TSUBST_LOC_HIST for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocHistory", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocHistory(byte[] substid, ref TSUBST_LOC_HIST hinfo);

        /// <summary>
        /// Fills it for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocHistory", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocHistory(String substid, ref TSUBST_LOC_HIST hinfo);

        /// <summary>
        /// Fills it by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstLocHistoryX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstLocHistoryX(int index, ref TSUBST_LOC_HIST hinfo);

        /// <summary>
        /// Adds one record from four raw byte arrays; each should end in a zero byte if the native
        /// side reads them as C strings.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAddSubstLocHistory", CharSet = CharSet.Ansi)]
        public static extern int EngAddSubstLocHistory(byte[] substid, byte[] loc, byte[] time_in,
            byte[] time_out);

        /// <summary>
        /// String form: all four values are copied to temporary ANSI buffers for the call only.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAddSubstLocHistory", CharSet = CharSet.Ansi)]
        public static extern int EngAddSubstLocHistory(String substid, String loc, String time_in,
            String time_out);

        /// <summary>
        /// Index form takes the three record fields as byte arrays.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAddSubstLocHistoryX", CharSet = CharSet.Ansi)]
        public static extern int EngAddSubstLocHistoryX(int index, byte[] loc, byte[] time_in,
            byte[] time_out);

        /// <summary>
        /// History count read through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstHistCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstHistCount(byte[] substid, ref int count);

        /// <summary>
        /// String-id form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstHistCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstHistCount(String substid, ref int count);

        /// <summary>
        /// Index form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstHistCountX", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstHistCountX(int index, ref int count);

        /// <summary>
        /// Subst list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSubstList", CharSet = CharSet.Ansi)]
        public static extern int EngGetSubstList(ref IntPtr list);

        /// <summary>
        /// Start of the Cj group, which stores TOBJ_INFO; EngSendS14F9 and EngSendS14F11 take the
        /// same struct type.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjCount();

        /// <summary>
        /// Byte id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocCjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocCjInfo(byte[] cjid, ref int index);

        /// <summary>
        /// String id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocCjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocCjInfo(String cjid, ref int index);

        /// <summary>
        /// TOBJ_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetCjInfo(ref TOBJ_INFO pinfo);

        /// <summary>
        /// TOBJ_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCjInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCjInfoX(int index, ref TOBJ_INFO pinfo);

        /// <summary>
        /// Fills a TOBJ_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjInfo(byte[] cjid, ref TOBJ_INFO pinfo);

        /// <summary>
        /// Fills a TOBJ_INFO for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjInfo(String cjid, ref TOBJ_INFO pinfo);

        /// <summary>
        /// Fills a TOBJ_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjInfoX(int index, ref TOBJ_INFO pinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelCjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelCjInfo(byte[] cjid);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelCjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelCjInfo(String cjid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelCjInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelCjInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjId", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjId(int index, byte[] cjid);

        /// <summary>
        /// Index for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjIdIndex(byte[] cjid, ref int index);

        /// <summary>
        /// Index for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjIdIndex(String cjid, ref int index);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCjState", CharSet = CharSet.Ansi)]
        public static extern int EngSetCjState(byte[] cjid, int state);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCjState", CharSet = CharSet.Ansi)]
        public static extern int EngSetCjState(String cjid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetCjStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetCjStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjState", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjState(byte[] cjid, ref int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjState", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjState(String cjid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjStateX(int index, ref int state);

        /// <summary>
        /// Cj list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCjList", CharSet = CharSet.Ansi)]
        public static extern int EngGetCjList(ref IntPtr list);

        /// <summary>
        /// Start of the Prj group, which stores TPRJ_INFO; EngSendS16F11 sends the same type.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjCount();

        /// <summary>
        /// Byte id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocPrjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocPrjInfo(byte[] prjid, ref int index);

        /// <summary>
        /// String id form of alloc.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocPrjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocPrjInfo(String prjid, ref int index);

        /// <summary>
        /// TPRJ_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPrjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetPrjInfo(ref TPRJ_INFO pinfo);

        /// <summary>
        /// TPRJ_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPrjInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPrjInfoX(int index, ref TPRJ_INFO pinfo);

        /// <summary>
        /// Fills a TPRJ_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjInfo(byte[] prjid, ref TPRJ_INFO pinfo);

        /// <summary>
        /// Fills a TPRJ_INFO for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjInfo(String prjid, ref TPRJ_INFO pinfo);

        /// <summary>
        /// Fills a TPRJ_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjInfoX(int index, ref TPRJ_INFO pinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPrjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelPrjInfo(byte[] prjid);

        /// <summary>
        /// Delete by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPrjInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelPrjInfo(String prjid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPrjInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelPrjInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjId", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjId(int index, byte[] prjid);

        /// <summary>
        /// Index for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjIdIndex(byte[] prjid, ref int index);

        /// <summary>
        /// Index for a String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjIdIndex(String prjid, ref int index);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPrjState", CharSet = CharSet.Ansi)]
        public static extern int EngSetPrjState(byte[] prjid, int state);

        /// <summary>
        /// State set by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPrjState", CharSet = CharSet.Ansi)]
        public static extern int EngSetPrjState(String prjid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPrjStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPrjStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjState", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjState(byte[] prjid, ref int state);

        /// <summary>
        /// State read by String id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjState", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjState(String prjid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjStateX(int index, ref int state);

        /// <summary>
        /// Prj list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPrjList", CharSet = CharSet.Ansi)]
        public static extern int EngGetPrjList(ref IntPtr list);

        /// <summary>
        /// These four status queries take at most one int and report only through the int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCommDeviceStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCommDeviceStatus(int device);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEqCommDevice", CharSet = CharSet.Ansi)]
        public static extern int EngGetEqCommDevice();

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetCommPortStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetCommPortStatus(int port);

        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetEqCommState", CharSet = CharSet.Ansi)]
        public static extern int EngGetEqCommState();

        /// <summary>
        /// Each callback-taking call from here on comes in a uint-upara form and a Ptr form with an
        /// IntPtr upara; the delegate becomes a native thunk that stays valid only while the
        /// delegate object is reachable, so keep a reference if it may run after the call returns.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngEnable", CharSet = CharSet.Ansi)]
        public static extern int EngEnable(eng_api.CallbackDefault callback, uint upara);

        /// <summary>
        /// Ptr form: the pointer-sized upara can carry a GCHandle from GCHandle.ToIntPtr, which the
        /// callback can turn back into an object with GCHandle.FromIntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngEnable", CharSet = CharSet.Ansi)]
        public static extern int EngEnable(eng_api.CallbackDefaultPtr callback, IntPtr upara);

        /// <summary>
        /// No arguments; the int return is the status.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCancelEnable", CharSet = CharSet.Ansi)]
        public static extern int EngCancelEnable();

        /// <summary>
        /// ceid goes by value ahead of the callback and its uint user parameter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDisable", CharSet = CharSet.Ansi)]
        public static extern int EngDisable(uint ceid, eng_api.CallbackDefault DisableCallback,
            uint upara);

        /// <summary>
        /// Ptr form of the same call with an IntPtr user parameter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDisable", CharSet = CharSet.Ansi)]
        public static extern int EngDisable(uint ceid, eng_api.CallbackDefaultPtr DisableCallback,
            IntPtr upara);

        /// <summary>
        /// on_off is an int by value; the callback and its uint user parameter follow.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngNotifyAlarm", CharSet = CharSet.Ansi)]
        public static extern int EngNotifyAlarm(uint alid, int on_off,
            eng_api.CallbackNotifyAlarm AlarmCallback, uint upara);

        /// <summary>
        /// Ptr form of the alarm call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngNotifyAlarm", CharSet = CharSet.Ansi)]
        public static extern int EngNotifyAlarm(uint alid, int on_off,
            eng_api.CallbackNotifyAlarmPtr AlarmCallback, IntPtr upara);

        /// <summary>
        /// ceid by value, then the callback and uint user parameter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngNotifyEvent", CharSet = CharSet.Ansi)]
        public static extern int EngNotifyEvent(uint ceid,
            eng_api.CallbackNotifyEvent NEventCallback, uint upara);

        /// <summary>
        /// Ptr form of the event call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngNotifyEvent", CharSet = CharSet.Ansi)]
        public static extern int EngNotifyEvent(uint ceid,
            eng_api.CallbackNotifyEventPtr NEventCallback, IntPtr upara);

        /// <summary>
        /// Binds the distinct native symbol EngNotifyAnEvent but reuses the CallbackNotifyEvent
        /// delegate type, and it has only this uint form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngNotifyAnEvent", CharSet = CharSet.Ansi)]
        public static extern int EngNotifyAnEvent(uint ceid,
            eng_api.CallbackNotifyEvent DshEndNotifyEvent, uint upara);

        /// <summary>
        /// If the native side stores this function pointer for later messages, the delegate must be
        /// held in a field or static for as long as it may be called, or the garbage collector can
        /// reclaim it and the thunk becomes invalid.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngRegSecsMsg", CharSet = CharSet.Ansi)]
        public static extern int EngRegSecsMsg(int stream, int function, int queue_flag,
            eng_api.CallbackDefault Callback);

        /// <summary>
        /// Same entry point with a plain int in the callback position instead of a delegate, so no
        /// thunk is created for this overload.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngRegSecsMsg", CharSet = CharSet.Ansi)]
        public static extern int EngRegSecsMsg(int stream, int function, int queue_flag,
            int Callback);

        /// <summary>
        /// max_buff bounds how many ints the native side may write into the pinned buffer; keep it
        /// within buffer.Length.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRegSecsMsg", CharSet = CharSet.Ansi)]
        public static extern int EngGetRegSecsMsg(int[] buffer, int max_buff);

        /// <summary>
        /// No arguments; only the int return comes back.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngCheckMsgQueueList", CharSet = CharSet.Ansi)]
        public static extern int EngCheckMsgQueueList();

        /// <summary>
        /// ref uint passes the address of one uint; to send count ids this way, pass ref arr[0] of
        /// a uint array so the pinned array gives the native side count contiguous entries. The
        /// next overload takes uint[] directly.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F3(ref uint svid_list, int count,
            ref TV_VALUE_LIST val_list, eng_api.CallbackS1F3 callback, uint upara);

        /// <summary>
        /// Array form with the Ptr callback; count should not exceed svid_list.Length, since the
        /// native side sees only the pointer and the count.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F3(uint[] svid_list, int count,
            ref TV_VALUE_LIST val_list, eng_api.CallbackS1F3Ptr callback, IntPtr upara);

        /// <summary>
        /// Name list variant of the same pattern, with a TSV_NAME_LIST filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F11", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F11(ref uint svid_list, int count,
            ref TSV_NAME_LIST name_list, eng_api.CallbackS1F11 callback, uint upara);

        /// <summary>
        /// Array plus Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F11", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F11(uint[] svid_list, int count,
            ref TSV_NAME_LIST name_list, eng_api.CallbackS1F11Ptr callback, IntPtr upara);

        /// <summary>
        /// Same id-list-plus-count shape as the S1F3 call, here with ecid_list and a TV_VALUE_LIST.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F13", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F13(ref uint ecid_list, int count,
            ref TV_VALUE_LIST val_list, eng_api.CallbackS2F13 callback, uint upara);

        /// <summary>
        /// Array plus Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F13", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F13(uint[] ecid_list, int count,
            ref TV_VALUE_LIST val_list, eng_api.CallbackS2F13Ptr callback, IntPtr upara);

        /// <summary>
        /// The value list goes by reference and eac comes back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F15(ref TV_VALUE_LIST ecid_list, ref int eac,
            eng_api.CallbackS2F15 callback, uint upara);

        /// <summary>
        /// Ptr callback form with the ref int eac.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F15(ref TV_VALUE_LIST ecid_list, ref int eac,
            eng_api.CallbackS2F15Ptr callback, IntPtr upara);

        /// <summary>
        /// eac as a raw IntPtr, so the caller can supply an address it manages itself instead of a
        /// managed int variable.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F15(ref TV_VALUE_LIST ecid_list, IntPtr eac,
            eng_api.CallbackS2F15Ptr callback, IntPtr upara);

        /// <summary>
        /// Names for a list of ids, into a TEC_NAME_LIST.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F29", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F29(ref uint ecid_list, int count,
            ref TEC_NAME_LIST name_list, eng_api.CallbackS2F29 callback, uint upara);

        /// <summary>
        /// Array plus Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F29", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F29(uint[] ecid_list, int count,
            ref TEC_NAME_LIST name_list, eng_api.CallbackS2F29Ptr callback, IntPtr upara);

        /// <summary>
        /// The single result comes back through the ref int oflack.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F15(ref int oflack, eng_api.CallbackS1F15 callback,
            uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F15(ref int oflack, eng_api.CallbackS1F15Ptr callback,
            IntPtr upara);

        /// <summary>
        /// Same shape with onlack.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F17(ref int onlack, eng_api.CallbackS1F17 callback,
            uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS1F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS1F17(ref int onlack, eng_api.CallbackS1F17Ptr callback,
            IntPtr upara);

        /// <summary>
        /// Uses the generic CallbackDefault delegate and a byte array for time_buff, not a
        /// dedicated delegate type.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F17(byte[] time_buff, eng_api.CallbackDefault callback,
            uint upara);

        /// <summary>
        /// time_buff as a raw pointer paired with CallbackS2F17Ptr, so the time text can live in
        /// unmanaged memory.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F17(IntPtr time_buff, eng_api.CallbackS2F17Ptr callback,
            IntPtr upara);

        /// <summary>
        /// TTRACE_INFO by reference with tiaack coming back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F23(ref TTRACE_INFO info, ref int tiaack,
            eng_api.CallbackS2F23 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F23(ref TTRACE_INFO info, ref int tiaack,
            eng_api.CallbackS2F23Ptr callback, IntPtr upara);

        /// <summary>
        /// datime as raw bytes; tiack through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F31", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F31(byte[] datime, ref int tiack,
            eng_api.CallbackS2F31 callback, uint upara);

        /// <summary>
        /// datime as a String copied to ANSI, paired with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F31", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F31(String datime, ref int tiack,
            eng_api.CallbackS2F31Ptr callback, IntPtr upara);

        /// <summary>
        /// TRP_LIST by reference with drack through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F33", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F33(ref TRP_LIST list, ref int drack,
            eng_api.CallbackS2F33 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F33", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F33(ref TRP_LIST list, ref int drack,
            eng_api.CallbackS2F33Ptr callback, IntPtr upara);

        /// <summary>
        /// TCE_LIST by reference with lrack through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F35", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F35(ref TCE_LIST list, ref int lrack,
            eng_api.CallbackS2F35 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F35", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F35(ref TCE_LIST list, ref int lrack,
            eng_api.CallbackS2F35Ptr callback, IntPtr upara);

        /// <summary>
        /// ref uint list with a count, like the S1F3 call: pass ref arr[0] to send several ids;
        /// ceed goes by value and erack comes back by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F37", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F37(ref uint list, int count, int ceed, ref int erack,
            eng_api.CallbackS2F37 callback, uint upara);

        /// <summary>
        /// uint[] array form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F37", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F37(uint[] list, int count, int ceed, ref int erack,
            eng_api.CallbackS2F37Ptr callback, IntPtr upara);

        /// <summary>
        /// Request and error info structs both go by reference, so the native side can fill the
        /// error struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F41", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F41(ref TRCMD_INFO info, ref TRCMD_HERR_INFO erinfo,
            eng_api.CallbackS2F41 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F41", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F41(ref TRCMD_INFO info, ref TRCMD_HERR_INFO erinfo,
            eng_api.CallbackS2F41Ptr callback, IntPtr upara);

        /// <summary>
        /// Spool request and error structs by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F43", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F43(ref TSPOOL_INFO info, ref TSPOOL_ERR_INFO erinfo,
            eng_api.CallbackS2F43 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F43", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F43(ref TSPOOL_INFO info, ref TSPOOL_ERR_INFO erinfo,
            eng_api.CallbackS2F43Ptr callback, IntPtr upara);

        /// <summary>
        /// Limit list request and error list by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F45", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F45(ref TLIMIT_LIST info, ref TLIMIT_ERR_LIST erlist,
            eng_api.CallbackS2F45 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F45", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F45(ref TLIMIT_LIST info, ref TLIMIT_ERR_LIST erlist,
            eng_api.CallbackS2F45Ptr callback, IntPtr upara);

        /// <summary>
        /// ref uint vid_list plus count, filling a TLIMIT_RSP_LIST.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F47", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F47(ref uint vid_list, int count,
            ref TLIMIT_RSP_LIST list, eng_api.CallbackS2F47 callback, uint upara);

        /// <summary>
        /// uint[] array form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F47", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F47(uint[] vid_list, int count,
            ref TLIMIT_RSP_LIST list, eng_api.CallbackS2F47Ptr callback, IntPtr upara);

        /// <summary>
        /// Request and error structs by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F49", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F49(ref TERCMD_INFO info, ref TERCMD_HERR_INFO erinfo,
            eng_api.CallbackS2F49 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS2F49", CharSet = CharSet.Ansi)]
        public static extern int EngSendS2F49(ref TERCMD_INFO info, ref TERCMD_HERR_INFO erinfo,
            eng_api.CallbackS2F49Ptr callback, IntPtr upara);

        /// <summary>
        /// Request and error structs by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F17(ref TCACT_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F17 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F17(ref TCACT_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F17Ptr callback, IntPtr upara);

        /// <summary>
        /// Binds the separate symbol EngSendS3F17Pod with a TPACT_INFO request, yet reuses the
        /// TCACT_ERR_INFO error type and the CallbackS3F17 delegates.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F17Pod", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F17Pod(ref TPACT_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F17 callback, uint upara);

        /// <summary>
        /// Ptr callback form of the Pod variant.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F17Pod", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F17Pod(ref TPACT_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F17Ptr callback, IntPtr upara);

        /// <summary>
        /// TPORTG_INFO request with the shared TCACT_ERR_INFO error struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F23(ref TPORTG_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F23 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F23(ref TPORTG_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F23Ptr callback, IntPtr upara);

        /// <summary>
        /// TPORT_INFO request with the shared TCACT_ERR_INFO error struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F25", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F25(ref TPORT_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F25 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F25", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F25(ref TPORT_INFO info, ref TCACT_ERR_INFO erinfo,
            eng_api.CallbackS3F25Ptr callback, IntPtr upara);

        /// <summary>
        /// Access request and error structs by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F27", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F27(ref TACCESS_INFO info,
            ref TACCESS_ERR_INFO erinfo, eng_api.CallbackS3F27 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F27", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F27(ref TACCESS_INFO info,
            ref TACCESS_ERR_INFO erinfo, eng_api.CallbackS3F27Ptr callback, IntPtr upara);

        /// <summary>
        /// Only a uint-upara form is declared for this call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS3F35", CharSet = CharSet.Ansi)]
        public static extern int EngSendS3F35(ref TS3F35_INFO info, ref TS3F36_ERR_INFO erinfo,
            eng_api.CallbackS3F35 callback, uint upara);

        /// <summary>
        /// alid, aled and all_flag go by value; ackc5 comes back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS5F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS5F3(uint alid, int aled, int all_flag, ref int ackc5,
            eng_api.CallbackS5F3 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS5F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS5F3(uint alid, int aled, int all_flag, ref int ackc5,
            eng_api.CallbackS5F3Ptr callback, IntPtr upara);

        /// <summary>
        /// ref uint al_list plus count; pass ref arr[0] to send several ids.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS5F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS5F5(ref uint al_list, int count, ref TAL_S5F6_LIST list,
            eng_api.CallbackS5F5 callback, uint upara);

        /// <summary>
        /// Same ref uint list paired with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS5F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS5F5(ref uint al_list, int count, ref TAL_S5F6_LIST list,
            eng_api.CallbackS5F5Ptr callback, IntPtr upara);

        /// <summary>
        /// uint[] form; the previous overload and this one share the Ptr callback and differ only
        /// in how al_list is passed.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS5F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS5F5(uint[] al_list, int count, ref TAL_S5F6_LIST list,
            eng_api.CallbackS5F5Ptr callback, IntPtr upara);

        /// <summary>
        /// ceid by value and a TCE_CONTENT filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS6F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS6F15(uint ceid, ref TCE_CONTENT info,
            eng_api.CallbackS6F15 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS6F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS6F15(uint ceid, ref TCE_CONTENT info,
            eng_api.CallbackS6F15Ptr callback, IntPtr upara);

        /// <summary>
        /// rpid by value and a TRP_CONTENT filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS6F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS6F19(uint rpid, ref TRP_CONTENT info,
            eng_api.CallbackS6F19 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS6F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS6F19(uint rpid, ref TRP_CONTENT info,
            eng_api.CallbackS6F19Ptr callback, IntPtr upara);

        /// <summary>
        /// rsdc by value and rsda back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS6F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS6F23(int rsdc, ref int rsda, eng_api.CallbackS6F23 callback,
            uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS6F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS6F23(int rsdc, ref int rsda,
            eng_api.CallbackS6F23Ptr callback, IntPtr upara);

        /// <summary>
        /// A single byte array carries ppid while count is passed by value, so the native side sees
        /// one pointer and a count.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F17(byte[] ppid, int count, ref int ackc7,
            eng_api.CallbackS7F17 callback, uint upara);

        /// <summary>
        /// IntPtr[] form: each element is a pointer to a separate id, such as one made with
        /// Marshal.StringToHGlobalAnsi, and count should not exceed the array length; freeing those
        /// blocks falls to the caller.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F17(IntPtr[] ppid, int count, ref int ackc7,
            eng_api.CallbackS7F17Ptr callback, IntPtr upara);

        /// <summary>
        /// TPPID_LIST by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F19(ref TPPID_LIST list, eng_api.CallbackS7F19 callback,
            uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F19(ref TPPID_LIST list,
            eng_api.CallbackS7F19Ptr callback, IntPtr upara);

        /// <summary>
        /// Despite the method name, this overload binds EngSendS7F23Ext and takes a whole TFPP_INFO
        /// instead of an id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23Ext", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(ref TFPP_INFO info, ref int ackc7,
            eng_api.CallbackS7F23 callback, uint upara);

        /// <summary>
        /// String ppid, bound to EngSendS7F23 itself.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(String ppid, ref int ackc7,
            eng_api.CallbackS7F23 callback, uint upara);

        /// <summary>
        /// ppid as a raw pointer to text the caller manages.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(IntPtr ppid, ref int ackc7,
            eng_api.CallbackS7F23 callback, uint upara);

        /// <summary>
        /// ppid as raw bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(byte[] ppid, ref int ackc7,
            eng_api.CallbackS7F23 callback, uint upara);

        /// <summary>
        /// Ptr callback form that also binds EngSendS7F23Ext with a TFPP_INFO.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23Ext", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(ref TFPP_INFO info, ref int ackc7,
            eng_api.CallbackS7F23Ptr callback, IntPtr upara);

        /// <summary>
        /// String ppid with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(String ppid, ref int ackc7,
            eng_api.CallbackS7F23Ptr callback, IntPtr upara);

        /// <summary>
        /// Raw pointer ppid with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(IntPtr ppid, ref int ackc7,
            eng_api.CallbackS7F23Ptr callback, IntPtr upara);

        /// <summary>
        /// Byte ppid with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F23", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F23(byte[] ppid, ref int ackc7,
            eng_api.CallbackS7F23Ptr callback, IntPtr upara);

        /// <summary>
        /// ppid as a String and a TFPP_INFO filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F25", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F25(String ppid, ref TFPP_INFO ppinfo,
            eng_api.CallbackS7F25 callback, uint upara);

        /// <summary>
        /// Byte ppid form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F25", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F25(byte[] ppid, ref TFPP_INFO ppinfo,
            eng_api.CallbackS7F25 callback, uint upara);

        /// <summary>
        /// ppinfo as a raw IntPtr, letting the caller supply unmanaged storage instead of a managed
        /// struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F25", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F25(String ppid, IntPtr ppinfo, eng_api.CallbackS7F25Ptr callback,
            IntPtr upara);

        /// <summary>
        /// String ppid with a ref TFPP_INFO and the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F25", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F25(String ppid, ref TFPP_INFO ppinfo,
            eng_api.CallbackS7F25Ptr callback, IntPtr upara);

        /// <summary>
        /// Byte ppid with a ref TFPP_INFO and the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F25", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F25(byte[] ppid, ref TFPP_INFO ppinfo,
            eng_api.CallbackS7F25Ptr callback, IntPtr upara);

        /// <summary>
        /// length is a uint by value and ackc7 comes back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F1", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F1(byte[] ppid, uint length, ref int ackc7,
            eng_api.CallbackS7F1 callback, uint upara);

        /// <summary>
        /// String ppid with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F1", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F1(String ppid, uint length, ref int ackc7,
            eng_api.CallbackS7F1Ptr callback, IntPtr upara);

        /// <summary>
        /// Byte ppid, ackc7 by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F3(byte[] ppid, ref int ackc7,
            eng_api.CallbackS7F3 callback, uint upara);

        /// <summary>
        /// String ppid with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F3(String ppid, ref int ackc7,
            eng_api.CallbackS7F3Ptr callback, IntPtr upara);

        /// <summary>
        /// Binds EngSendS7F3Ext and sends a whole TPP_INFO instead of an id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F3Ext", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F3(ref TPP_INFO info, ref int ackc7,
            eng_api.CallbackS7F3Ptr callback, IntPtr upara);

        /// <summary>
        /// Byte ppid and a TPP_INFO filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F5(byte[] ppid, ref TPP_INFO ppinfo,
            eng_api.CallbackS7F5 callback, uint upara);

        /// <summary>
        /// String ppid with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F5(String ppid, ref TPP_INFO ppinfo,
            eng_api.CallbackS7F5Ptr callback, IntPtr upara);

        /// <summary>
        /// ppinfo as a raw IntPtr into caller-managed storage.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F5(String ppid, IntPtr ppinfo, eng_api.CallbackS7F5Ptr callback,
            IntPtr upara);

        /// <summary>
        /// TPP_PVS_LIST by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F27", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F27(ref TPP_PVS_LIST list,
            eng_api.CallbackS7F27 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F27", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F27(ref TPP_PVS_LIST list,
            eng_api.CallbackS7F27Ptr callback, IntPtr upara);

        /// <summary>
        /// length by value and ppgnt back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F29", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F29(uint length, ref int ppgnt,
            eng_api.CallbackS7F29 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS7F29", CharSet = CharSet.Ansi)]
        public static extern int EngSendS7F29(uint length, ref int ppgnt,
            eng_api.CallbackS7F29Ptr callback, IntPtr upara);

        /// <summary>
        /// tid by value, text as raw bytes, and the generic CallbackDefault delegate.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngTerminalText", CharSet = CharSet.Ansi)]
        public static extern int EngTerminalText(int tid, byte[] text,
            eng_api.CallbackDefault TerminalCallback, uint upara);

        /// <summary>
        /// Same delegate type but with an IntPtr user parameter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngTerminalText", CharSet = CharSet.Ansi)]
        public static extern int EngTerminalText(int tid, byte[] text,
            eng_api.CallbackDefault TerminalCallback, IntPtr upara);

        /// <summary>
        /// Text as raw bytes with ackc10 through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS10F1", CharSet = CharSet.Ansi)]
        public static extern int EngSendS10F1(int tid, byte[] text, ref int ackc10,
            eng_api.CallbackS10F1 TerminalCallback, uint upara);

        /// <summary>
        /// Text as a String copied to ANSI, with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS10F1", CharSet = CharSet.Ansi)]
        public static extern int EngSendS10F1(int tid, String text, ref int ackc10,
            eng_api.CallbackS10F1Ptr TerminalCallback, IntPtr upara);

        /// <summary>
        /// Byte text form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS10F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS10F3(int tid, byte[] text, ref int ackc10,
            eng_api.CallbackS10F3 callback, uint upara);

        /// <summary>
        /// String text with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS10F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS10F3(int tid, String text, ref int ackc10,
            eng_api.CallbackS10F3Ptr callback, IntPtr upara);

        /// <summary>
        /// TTERMTEXT_INFO by reference with ackc10 back.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS10F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS10F5(ref TTERMTEXT_INFO info, ref int ackc10,
            eng_api.CallbackS10F5 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS10F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS10F5(ref TTERMTEXT_INFO info, ref int ackc10,
            eng_api.CallbackS10F5Ptr callback, IntPtr upara);

        /// <summary>
        /// TOBJ_INFO request with a TOBJ_S14_ERR_INFO error struct by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F9", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F9(ref TOBJ_INFO info, ref TOBJ_S14_ERR_INFO erinfo,
            eng_api.CallbackS14F9 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F9", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F9(ref TOBJ_INFO info, ref TOBJ_S14_ERR_INFO erinfo,
            eng_api.CallbackS14F9Ptr callback, IntPtr upara);

        /// <summary>
        /// erinfo as a raw IntPtr and the CallbackIntPtrPtr delegate, so the caller handles the
        /// error data in unmanaged memory.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F9", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F9(ref TOBJ_INFO info, IntPtr erinfo,
            eng_api.CallbackIntPtrPtr callback, IntPtr upara);

        /// <summary>
        /// Same request and error types as the S14F9 call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F11", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F11(ref TOBJ_INFO info, ref TOBJ_S14_ERR_INFO erinfo,
            eng_api.CallbackS14F11 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F11", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F11(ref TOBJ_INFO info, ref TOBJ_S14_ERR_INFO erinfo,
            eng_api.CallbackS14F11Ptr callback, IntPtr upara);

        /// <summary>
        /// TS14F19_INFO request and TS14F20_ERR_INFO error struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F19(ref TS14F19_INFO info, ref TS14F20_ERR_INFO erinfo,
            eng_api.CallbackS14F19 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F19(ref TS14F19_INFO info, ref TS14F20_ERR_INFO erinfo,
            eng_api.CallbackS14F19Ptr callback, IntPtr upara);

        /// <summary>
        /// Separate native symbol EngSendS14F19_Rtc with TRACT_INFO and TRACT_ERR_INFO types.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F19_Rtc", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F19_Rtc(ref TRACT_INFO info, ref TRACT_ERR_INFO erinfo,
            eng_api.CallbackS14F19_Rtc callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F19_Rtc", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F19_Rtc(ref TRACT_INFO info, ref TRACT_ERR_INFO erinfo,
            eng_api.CallbackS14F19_RtcPtr callback, IntPtr upara);

        /// <summary>
        /// TS14F21_INFO request with dataack back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F21", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F21(ref TS14F21_INFO info, ref int dataack,
            eng_api.CallbackS14F21 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS14F21", CharSet = CharSet.Ansi)]
        public static extern int EngSendS14F21(ref TS14F21_INFO info, ref int dataack,
            eng_api.CallbackS14F21Ptr callback, IntPtr upara);

        /// <summary>
        /// updt_flag goes by value between the request and error structs.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F13", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F13(ref TRCP_INFO info, int updt_flag,
            ref TRCP_ERR_INFO erinfo, eng_api.CallbackS15F13 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F13", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F13(ref TRCP_INFO info, int updt_flag,
            ref TRCP_ERR_INFO erinfo, eng_api.CallbackS15F13Ptr callback, IntPtr upara);

        /// <summary>
        /// erinfo as a raw IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F13", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F13(ref TRCP_INFO info, int updt_flag,
            IntPtr erinfo, eng_api.CallbackS15F13Ptr callback, IntPtr upara);

        /// <summary>
        /// rmnsspec as raw bytes, rmnscmd by value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F3(byte[] rmnsspec, int rmnscmd,
            ref TRCP_ERR_INFO erinfo, eng_api.CallbackS15F3 callback, uint upara);

        /// <summary>
        /// String rmnsspec with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F3(String rmnsspec, int rmnscmd, ref TRCP_ERR_INFO erinfo,
            eng_api.CallbackS15F3Ptr callback, IntPtr upara);

        /// <summary>
        /// String rmnsspec with erinfo as a raw IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F3(String rmnsspec, int rmnscmd, IntPtr erinfo,
            eng_api.CallbackS15F3Ptr callback, IntPtr upara);

        /// <summary>
        /// Byte rmnsspec with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F3", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F3(byte[] rmnsspec, int rmnscmd, ref TRCP_ERR_INFO erinfo,
            eng_api.CallbackS15F3Ptr callback, IntPtr upara);

        /// <summary>
        /// Both specs as raw bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F5(byte[] rmnsspec, byte[] rmnewns,
            ref TRCP_ERR_INFO erinfo, eng_api.CallbackS15F5 callback, uint upara);

        /// <summary>
        /// Both specs as Strings copied to ANSI.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F5(String rmnsspec, String rmnewns,
            ref TRCP_ERR_INFO erinfo, eng_api.CallbackS15F5Ptr callback, IntPtr upara);

        /// <summary>
        /// String specs with erinfo as a raw IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F5(String rmnsspec, String rmnewns, IntPtr erinfo,
            eng_api.CallbackS15F5Ptr callback, IntPtr upara);

        /// <summary>
        /// objspec as bytes and a TRCP_S15F8_INFO filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F7", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F7(byte[] objspec, ref TRCP_S15F8_INFO erinfo,
            eng_api.CallbackS15F7 callback, uint upara);

        /// <summary>
        /// String objspec with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F7", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F7(String objspec, ref TRCP_S15F8_INFO erinfo,
            eng_api.CallbackS15F7Ptr callback, IntPtr upara);

        /// <summary>
        /// String objspec with erinfo as a raw IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F7", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F7(String objspec, IntPtr erinfo,
            eng_api.CallbackS15F7Ptr callback, IntPtr upara);

        /// <summary>
        /// rcpspec as bytes and a TRCP_S15F10_INFO filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F9", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F9(byte[] rcpspec, ref TRCP_S15F10_INFO erinfo,
            eng_api.CallbackS15F9 callback, uint upara);

        /// <summary>
        /// String rcpspec with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F9", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F9(String rcpspec, ref TRCP_S15F10_INFO erinfo,
            eng_api.CallbackS15F9Ptr callback, IntPtr upara);

        /// <summary>
        /// String rcpspec with erinfo as a raw IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F9", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F9(String rcpspec, IntPtr erinfo,
            eng_api.CallbackS15F9Ptr callback, IntPtr upara);

        /// <summary>
        /// rcpseccode by value and a TRCP_S15F18_INFO filled by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F17(byte[] rcpspec, int rcpseccode,
            ref TRCP_S15F18_INFO erinfo, eng_api.CallbackS15F17 callback, uint upara);

        /// <summary>
        /// String rcpspec with the Ptr callback.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F17(String rcpspec, int rcpseccode,
            ref TRCP_S15F18_INFO erinfo, eng_api.CallbackS15F17Ptr callback, IntPtr upara);

        /// <summary>
        /// String rcpspec with erinfo as a raw IntPtr.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS15F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS15F17(String rcpspec, int rcpseccode, IntPtr erinfo,
            eng_api.CallbackS15F17Ptr callback, IntPtr upara);

        /// <summary>
        /// Command request and error structs by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F5(ref TPRJ_CMD_INFO info, ref TPRJ_CMD_ERR_INFO erinfo,
            eng_api.CallbackS16F5 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F5", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F5(ref TPRJ_CMD_INFO info, ref TPRJ_CMD_ERR_INFO erinfo,
            eng_api.CallbackS16F5Ptr callback, IntPtr upara);

        /// <summary>
        /// TPRJ_INFO request with a TPRJ_ERR_INFO error struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F11", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F11(ref TPRJ_INFO info, ref TPRJ_ERR_INFO erinfo,
            eng_api.CallbackS16F11 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F11", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F11(ref TPRJ_INFO info, ref TPRJ_ERR_INFO erinfo,
            eng_api.CallbackS16F11Ptr callback, IntPtr upara);

        /// <summary>
        /// TPRJ_LIST with the same TPRJ_ERR_INFO type.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F15(ref TPRJ_LIST list, ref TPRJ_ERR_INFO erinfo,
            eng_api.CallbackS16F15 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F15", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F15(ref TPRJ_LIST list, ref TPRJ_ERR_INFO erinfo,
            eng_api.CallbackS16F15Ptr callback, IntPtr upara);

        /// <summary>
        /// TPRJ_DEQ_INFO with the same TPRJ_ERR_INFO type.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F17(ref TPRJ_DEQ_INFO info, ref TPRJ_ERR_INFO erinfo,
            eng_api.CallbackS16F17 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F17", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F17(ref TPRJ_DEQ_INFO info, ref TPRJ_ERR_INFO erinfo,
            eng_api.CallbackS16F17Ptr callback, IntPtr upara);

        /// <summary>
        /// TPRJ_STATE_LIST by reference, with no separate error struct.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F19(ref TPRJ_STATE_LIST list,
            eng_api.CallbackS16F19 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F19", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F19(ref TPRJ_STATE_LIST list,
            eng_api.CallbackS16F19Ptr callback, IntPtr upara);

        /// <summary>
        /// prjobspace comes back through the ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F21", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F21(ref int prjobspace, eng_api.CallbackS16F21 callback,
            uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F21", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F21(ref int prjobspace, eng_api.CallbackS16F21Ptr callback,
            IntPtr upara);

        /// <summary>
        /// Command request and error structs by reference.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F27", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F27(ref TCJ_CMD_INFO info, ref TCJ_CMD_ERR_INFO erinfo,
            eng_api.CallbackS16F27 callback, uint upara);

        /// <summary>
        /// Ptr callback form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSendS16F27", CharSet = CharSet.Ansi)]
        public static extern int EngSendS16F27(ref TCJ_CMD_INFO info, ref TCJ_CMD_ERR_INFO erinfo,
            eng_api.CallbackS16F27Ptr callback, IntPtr upara);

        /// <summary>
        /// stream and function by value with no callback, unlike EngRegSecsMsg.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngRegMsgFunc", CharSet = CharSet.Ansi)]
        public static extern int EngRegMsgFunc(int stream, int function);

        /// <summary>
        /// Fills a caller-supplied TMSG_QUEUE_INFO; the int return is the status.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSecsMsgReq", CharSet = CharSet.Ansi)]
        public static extern int EngGetSecsMsgReq(ref TMSG_QUEUE_INFO msg);

        /// <summary>
        /// Declared void, and evt is a 32-bit uint in this form.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngInitSecsMsgReq", CharSet = CharSet.Ansi)]
        public static extern void EngInitSecsMsgReq(int count, uint evt);

        /// <summary>
        /// Same void call with evt pointer-sized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngInitSecsMsgReq", CharSet = CharSet.Ansi)]
        public static extern void EngInitSecsMsgReq(int count, IntPtr evt);

        /// <summary>
        /// Start of the Rtc group; every id here is a byte array, with no String overloads.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocRtcInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocRtcInfo(byte[] rtcid, ref int index);

        /// <summary>
        /// TRTC_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcInfo(ref TRTC_INFO cinfo);

        /// <summary>
        /// TRTC_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcInfoX(int index, ref TRTC_INFO cinfo);

        /// <summary>
        /// Fills a TRTC_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcInfo(byte[] rtcid, ref TRTC_INFO cinfo);

        /// <summary>
        /// Fills a TRTC_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcInfoX(int index, ref TRTC_INFO cinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelRtcInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelRtcInfo(byte[] rtcid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelRtcInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelRtcInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcId", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcId(int index, byte[] rtcid);

        /// <summary>
        /// Index for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcIdIndex(byte[] rtcid, ref int index);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcState", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcState(byte[] rtcid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcState", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcState(byte[] rtcid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcStateX(int index, ref int state);

        /// <summary>
        /// Exposure count set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcExpoCount", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcExpoCount(byte[] rtcid, int expo_count);

        /// <summary>
        /// Exposure count set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcExpoCountX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcExpoCountX(int index, int expo_count);

        /// <summary>
        /// Exposure count read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcExpoCount", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcExpoCount(byte[] rtcid, ref int expo_count);

        /// <summary>
        /// Exposure count read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcExpoCountX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcExpoCountX(int index, ref int expo_count);

        /// <summary>
        /// q_time set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcQualifyTime", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcQualifyTime(byte[] rtcid, int q_time);

        /// <summary>
        /// q_time set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcQualifyTimeX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcQualifyTimeX(int index, int q_time);

        /// <summary>
        /// q_time read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcQualifyTime", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcQualifyTime(byte[] rtcid, ref int q_time);

        /// <summary>
        /// q_time read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcQualifyTimeX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcQualifyTimeX(int index, ref int q_time);

        /// <summary>
        /// Id status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcIdStatus(byte[] rtcid, int state);

        /// <summary>
        /// Id status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcIdStatusX(int index, int state);

        /// <summary>
        /// Id status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcIdStatus(byte[] rtcid, ref int state);

        /// <summary>
        /// Id status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcIdStatusX(int index, ref int state);

        /// <summary>
        /// Alloc status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcAllocStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcAllocStatus(byte[] rtcid, int alloc_status);

        /// <summary>
        /// Alloc status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcAllocStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcAllocStatusX(int index, int alloc_status);

        /// <summary>
        /// Alloc status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcAllocStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcAllocStatus(byte[] rtcid, ref int alloc_status);

        /// <summary>
        /// Alloc status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcAllocStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcAllocStatusX(int index, ref int alloc_status);

        /// <summary>
        /// Location set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcLocation", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcLocation(byte[] rtcid, byte[] location);

        /// <summary>
        /// Location set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcLocationX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcLocationX(int index, byte[] location);

        /// <summary>
        /// Location into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcLocation", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcLocation(byte[] rtcid, byte[] location);

        /// <summary>
        /// Location by index, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcLocationX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcLocationX(int index, byte[] location);

        /// <summary>
        /// Rtc list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcList", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcList(ref IntPtr list);

        /// <summary>
        /// Type set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcType", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcType(byte[] rtcid, byte[] type);

        /// <summary>
        /// Type set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetRtcTypeX", CharSet = CharSet.Ansi)]
        public static extern int EngSetRtcTypeX(int index, byte[] type);

        /// <summary>
        /// Type into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcType", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcType(byte[] rtcid, byte[] type);

        /// <summary>
        /// Type by index, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRtcTypeX", CharSet = CharSet.Ansi)]
        public static extern int EngGetRtcTypeX(int index, byte[] type);

        /// <summary>
        /// Start of the Pod group; like the Rtc group, ids are byte arrays only.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAllocPodInfo", CharSet = CharSet.Ansi)]
        public static extern int EngAllocPodInfo(byte[] podid, ref int index);

        /// <summary>
        /// TPOD_INFO setter.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodInfo", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodInfo(ref TPOD_INFO cinfo);

        /// <summary>
        /// TPOD_INFO setter by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodInfoX(int index, ref TPOD_INFO cinfo);

        /// <summary>
        /// Fills a TPOD_INFO for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodInfo(byte[] podid, ref TPOD_INFO cinfo);

        /// <summary>
        /// Fills a TPOD_INFO by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodInfoX(int index, ref TPOD_INFO cinfo);

        /// <summary>
        /// Delete by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPodInfo", CharSet = CharSet.Ansi)]
        public static extern int EngDelPodInfo(byte[] podid);

        /// <summary>
        /// Delete by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngDelPodInfoX", CharSet = CharSet.Ansi)]
        public static extern int EngDelPodInfoX(int index);

        /// <summary>
        /// Id at index into the caller's array, unsized.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodId", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodId(int index, byte[] podid);

        /// <summary>
        /// Index for a byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodIdIndex", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodIdIndex(byte[] podid, ref int index);

        /// <summary>
        /// State set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodState", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodState(byte[] podid, int state);

        /// <summary>
        /// State set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodStateX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodStateX(int index, int state);

        /// <summary>
        /// State read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodState", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodState(byte[] podid, ref int state);

        /// <summary>
        /// State read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodStateX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodStateX(int index, ref int state);

        /// <summary>
        /// Capacity set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodCapacity", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodCapacity(byte[] podid, int capacity);

        /// <summary>
        /// Capacity set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodCapacityX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodCapacityX(int index, int capacity);

        /// <summary>
        /// Capacity read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodCapacity", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodCapacity(byte[] podid, ref int capacity);

        /// <summary>
        /// Capacity read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodCapacityX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodCapacityX(int index, ref int capacity);

        /// <summary>
        /// Id status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodIdStatus(byte[] podid, int id_status);

        /// <summary>
        /// Id status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodIdStatusX(int index, int id_status);

        /// <summary>
        /// Id status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodIdStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodIdStatus(byte[] podid, ref int id_status);

        /// <summary>
        /// Id status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodIdStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodIdStatusX(int index, ref int id_status);

        /// <summary>
        /// Access status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodAccessStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodAccessStatus(byte[] podid, int acc_status);

        /// <summary>
        /// Access status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodAccessStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodAccessStatusX(int index, int acc_status);

        /// <summary>
        /// Access status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodAccessStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodAccessStatus(byte[] podid, ref int acc_status);

        /// <summary>
        /// Access status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodAccessStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodAccessStatusX(int index, ref int acc_status);

        /// <summary>
        /// Slot id at order set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodSlotid", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodSlotid(byte[] podid, int order, byte[] slotid);

        /// <summary>
        /// Slot id at order set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodSlotidX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodSlotidX(int index, int order, byte[] slotid);

        /// <summary>
        /// Slot id at order into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodSlotid", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodSlotid(byte[] podid, int order, byte[] slotid);

        /// <summary>
        /// Slot id at order by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodSlotidX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodSlotidX(int index, int order, byte[] slotid);

        /// <summary>
        /// Location set from bytes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodLocation", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodLocation(byte[] podid, byte[] location);

        /// <summary>
        /// Location set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodLocationX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodLocationX(int index, byte[] location);

        /// <summary>
        /// Location into the caller's array.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodLocation", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodLocation(byte[] podid, byte[] location);

        /// <summary>
        /// Location by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodLocationX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodLocationX(int index, byte[] location);

        /// <summary>
        /// Lock status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodLockStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodLockStatus(byte[] podid, int lock_status);

        /// <summary>
        /// Lock status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodLockStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodLockStatusX(int index, int lock_status);

        /// <summary>
        /// Lock status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodLockStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodLockStatus(byte[] podid, ref int lock_status);

        /// <summary>
        /// Lock status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodLockStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodLockStatusX(int index, ref int lock_status);

        /// <summary>
        /// Only one int's address crosses the boundary; passing ref arr[0] of an int array gives
        /// the native side contiguous storage if it reads or writes more than one value.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodAllSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodAllSlotmap(byte[] podid, ref int slotmap);

        /// <summary>
        /// Index form with the same single ref int.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodAllSlotmapX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodAllSlotmapX(int index, ref int slotmap);

        /// <summary>
        /// Read with the same ref int rule.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodAllSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodAllSlotmap(byte[] podid, ref int slotmap);

        /// <summary>
        /// Index form of the read.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodAllSlotmapX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodAllSlotmapX(int index, ref int slotmap);

        /// <summary>
        /// Pod list returned as a bare pointer.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodList", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodList(ref IntPtr list);

        /// <summary>
        /// Slot map at order set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodSlotmap(byte[] podid, int order, int slotmap);

        /// <summary>
        /// Slot map at order set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodSlotmapX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodSlotmapX(int index, int order, int slotmap);

        /// <summary>
        /// Slot map at order read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodSlotmap", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodSlotmap(byte[] podid, int order, ref int slotmap);

        /// <summary>
        /// Slot map at order read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodSlotmapX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodSlotmapX(int index, int order, ref int slotmap);

        /// <summary>
        /// Slot map status set by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodSlotmapStatus", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodSlotmapStatus(byte[] podid, int status);

        /// <summary>
        /// Slot map status set by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetPodSlotmapStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngSetPodSlotmapStatusX(int index, int status);

        /// <summary>
        /// Slot map status read by byte id.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodSlotmapStatus", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodSlotmapStatus(byte[] podid, ref int status);

        /// <summary>
        /// Slot map status read by index.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetPodSlotmapStatusX", CharSet = CharSet.Ansi)]
        public static extern int EngGetPodSlotmapStatusX(int index, ref int status);

        /// <summary>
        /// One int by value; the int return is the status.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngSetMdlnLenFree", CharSet = CharSet.Ansi)]
        public static extern int EngSetMdlnLenFree(int f);

        /// <summary>
        /// These four queries take no arguments and report only through their int return.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngAnySendReqTransaction", CharSet = CharSet.Ansi)]
        public static extern int EngAnySendReqTransaction();

        [DllImport("dsheng4-64.dll", EntryPoint = "EngAnyRecvRspTransaction", CharSet = CharSet.Ansi)]
        public static extern int EngAnyRecvRspTransaction();

        [DllImport("dsheng4-64.dll", EntryPoint = "EngAnyRecvReqTransaction", CharSet = CharSet.Ansi)]
        public static extern int EngAnyRecvReqTransaction();

        [DllImport("dsheng4-64.dll", EntryPoint = "EngAnySendRspTransaction", CharSet = CharSet.Ansi)]
        public static extern int EngAnySendRspTransaction();

        /// <summary>
        /// buff is caller-allocated unmanaged memory with no size argument, so the block must be
        /// large enough for what the native side writes.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetSendReqMgrTabInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetSendReqMgrTabInfo(IntPtr buff);

        /// <summary>
        /// Same caller-allocated pointer shape as the previous call.
        /// </summary>
        [DllImport("dsheng4-64.dll", EntryPoint = "EngGetRecvReqMgrTabInfo", CharSet = CharSet.Ansi)]
        public static extern int EngGetRecvReqMgrTabInfo(IntPtr buff);
    }
} // namespace
