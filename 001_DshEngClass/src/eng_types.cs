/*
 * Declares the managed mirrors of structures that a native SECS-II engine reads and writes, plus
 * the function-pointer types it calls back through. Every struct uses sequential layout, so fields
 * sit in declaration order with the platform's default alignment, which lets the marshaler map
 * them onto native memory. Pointer-sized IntPtr fields make struct sizes and offsets differ
 * between 32-bit and 64-bit processes. Message data reaches managed code as a DSHMSG, either alone
 * or embedded in a TMSG_QUEUE_INFO, while TPACT_INFO leads through attr_list to TPACT_PARA
 * entries. Most of the nested delegates come in pairs that differ only in whether upara is a
 * 32-bit uint or a pointer-sized IntPtr.
 */
namespace DshEngClass
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// One SECS-II message as the engine hands it over: stream, function, W-bit and the body
    /// (length bytes at buffer).
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct DSHMSG
    {
        /// <summary>
        /// Stream number of the message. SECS-II confines it to 0–127, but the int type does not
        /// enforce that range.
        /// </summary>
        public int stream;
        /// <summary>
        /// Function number, 0–255 in SECS-II. By SECS-II convention an odd function is a primary
        /// message and the next even one is its reply, so S1F3 is answered by S1F4.
        /// </summary>
        public int function;
        /// <summary>
        /// Holds the SECS-II W-bit, which when set asks the other side for a reply. It is kept as a
        /// whole int rather than a single bit.
        /// </summary>
        public int wbit;
        /// <summary>
        /// Number of body bytes at buffer. To copy the body, allocate byte[length] and call
        /// Marshal.Copy(buffer, bytes, 0, length). A length of 0 means there are no body bytes, so
        /// nothing should be read through buffer.
        /// </summary>
        public int length;
        /// <summary>
        /// Unmanaged address of the body, which the marshaler never converts. It follows four
        /// 4-byte ints, so it sits at offset 16 in both 32-bit and 64-bit processes. The struct is
        /// therefore 20 bytes on 32-bit and 24 on 64-bit (16 + 8, already 8-aligned).
        /// </summary>
        public IntPtr buffer;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct SYSTEMTIME
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TAL_S5F1_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TAL_S5F6_LIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TATTR_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TBACKUP_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TBIN_DLIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCE_CONTENT
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCE_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TCE_LIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TDshList
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TEC_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TEC_NAME_LIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TERCMD_ERR_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TMSG_QUEUE_INFO
    {
        /// <summary>
        /// Transaction id of the queued message, the same uint type that CallbackSendResponse
        /// receives as trid.
        /// </summary>
        public uint trid;
        /// <summary>
        /// DSHMSG is embedded by value, not by pointer, so its fields are part of this struct.
        /// Because DSHMSG holds an IntPtr, it is 8-aligned on 64-bit: trid takes bytes 0–3, 4
        /// padding bytes follow, msg starts at 8, and the whole struct is 32 bytes. On 32-bit msg
        /// starts at 4 and the size is 24. Native code must use the same layout, or the fields
        /// shift.
        /// </summary>
        public DSHMSG msg;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TOBJ_S14_ERR_INFO
    {
    }

    /// <summary>
    /// Field order and types must match the native structure exactly, because sequential layout
    /// inserts padding before each IntPtr on 64-bit. There the offsets are dataid 0, paction 8,
    /// action_index 16, podid 24, ptn 32, attr_count 36 and attr_list 40, for 48 bytes. On 32-bit
    /// every field is 4 bytes and the size is 28.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPACT_INFO
    {
        public uint dataid;
        /// <summary>
        /// paction, podid and the other IntPtr fields are raw addresses. CharSet.Ansi only affects
        /// string and char fields, so nothing these fields point to is converted; it must be read
        /// with Marshal calls.
        /// </summary>
        public IntPtr paction;
        public int action_index;
        public IntPtr podid;
        public int ptn;
        /// <summary>
        /// Count of entries in attr_list. When it is 0 there are no entries, and attr_list should
        /// not be walked.
        /// </summary>
        public int attr_count;
        /// <summary>
        /// Array of attr_count pointers, each to a TPACT_PARA. Entry i lies at attr_list + i *
        /// IntPtr.Size: read it with Marshal.ReadIntPtr, then
        /// Marshal.PtrToStructure&lt;TPACT_PARA&gt;. On 64-bit the third entry (i = 2) is at byte
        /// offset 16; on 32-bit it is at offset 8.
        /// </summary>
        public IntPtr attr_list;        // TPACT_PARA*[]
    }

    /// <summary>A pod attribute: attrdata as in TRTC_ATTR_INFO, by attr_index.</summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPACT_PARA
    {
        /// <summary>
        /// Raw address, not converted by the marshaler. On 64-bit attrid is at offset 0, attr_index
        /// at 8 and attrdata at 16, for a 24-byte struct; on 32-bit they are at 0, 4 and 8, for 12
        /// bytes.
        /// </summary>
        public IntPtr attrid;
        public int attr_index;
        public IntPtr attrdata;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPOD_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPPID_LIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRI_PRO_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TPRJ_DEQ_ERR_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRCMD_ERR_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRP_CONTENT
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRP_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TRP_LIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TS14F21_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSV_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TSV_NAME_LIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TTEXT_DLIST
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TVLIMIT_EVENT_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TV_INFO
    {
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct TV_VALUE_LIST
    {
    }

    /// <summary>
    /// The callback types the engine calls back through. end_status is 0 when the transaction
    /// ended normally; upara is the caller's value handed back unchanged.
    /// </summary>
    public partial class eng_api
    {
        /// <summary>
        /// Every delegate below carries UnmanagedFunctionPointer with Cdecl, so when one becomes a
        /// function pointer for native code, the caller cleans the stack. This matters on 32-bit
        /// x86, where a convention mismatch corrupts the stack; x64 has a single convention. A
        /// delegate handed to native code must stay referenced, for example in a field, as long as
        /// the engine may call it. Once it is collected, the native pointer no longer leads to
        /// valid code.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackDefault(int end_status, uint upara);

        /// <summary>
        /// IntPtr twin of CallbackDefault. Here upara is pointer-sized, so it can carry a
        /// GCHandle.ToIntPtr value that the callback turns back into a managed object with
        /// GCHandle.FromIntPtr. The uint form holds only 32 bits, so a value such as 0x1_0000_0000
        /// does not fit in it.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackDefaultPtr(int end_status, IntPtr upara);

        /// <summary>
        /// Besides upara, this passes info as a raw address. The delegate type does not fix which
        /// structure info points to, so the receiver has to know it from the call it registered the
        /// callback with.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackIntPtrPtr(int end_status, IntPtr info, IntPtr upara);

        /// <summary>
        /// alid is passed as an unsigned 32-bit value; in SECS/GEM terms it is the alarm id (ALID).
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackNotifyAlarm(int end_status, uint alid, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackNotifyAlarmPtr(int end_status, uint alid, IntPtr upara);

        /// <summary>
        /// ceid is the collection event id (CEID) as an unsigned 32-bit value. The Ptr twin below
        /// differs only in the type of upara.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackNotifyEvent(int end_status, uint ceid, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackNotifyEventPtr(int end_status, uint ceid, IntPtr upara);

        /// <summary>
        /// From here the stream/function delegates come in pairs: a form with a uint upara and a
        /// Ptr form with an IntPtr upara. In both, info is a raw address, read with
        /// Marshal.PtrToStructure or Marshal.Read* calls using the correct type for that message.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS10F1(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS10F1Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS10F3(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS10F3Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS10F5(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS10F5Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F11(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F11Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F19(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F19Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F19_Rtc(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F19_RtcPtr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F21(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F21Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F9(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS14F9Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F13(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F13Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F17(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F17Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F3(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F3Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F5(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F5Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F7(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F7Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F9(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS15F9Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F11(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F11Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F15(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F15Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F17(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F17Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F19(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F19Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F21(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F21Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F27(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F27Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F5(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS16F5Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F11(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F11Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F15(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F15Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F17(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F17Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F3(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS1F3Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F13(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F13Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F15(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F15Ptr(int end_status, IntPtr info, IntPtr upara);

        /// <summary>
        /// Only the IntPtr-upara form is declared for S2F17, so a caller with a 32-bit value must
        /// widen it to IntPtr, for example new IntPtr(5).
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F17Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F23(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F23Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F29(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F29Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F31(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F31Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F33(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F33Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F35(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F35Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F37(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F37Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F41(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F41Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F43(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F43Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F45(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F45Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F47(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F47Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F49(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS2F49Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F17(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F17Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F23(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F23Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F25(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F25Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F27(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F27Ptr(int end_status, IntPtr info, IntPtr upara);

        /// <summary>
        /// Only the uint-upara form is declared for S3F35, so upara here cannot carry a 64-bit
        /// pointer or handle value.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS3F35(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS5F3(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS5F3Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS5F5(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS5F5Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS6F15(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS6F15Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS6F19(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS6F19Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS6F23(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS6F23Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F1(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F17(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F17Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F19(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F19Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F1Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F23(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F23Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F25(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F25Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F27(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F27Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F29(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F29Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F3(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F3Ptr(int end_status, IntPtr info, IntPtr upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F5(int end_status, IntPtr info, uint upara);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackS7F5Ptr(int end_status, IntPtr info, IntPtr upara);

        /// <summary>
        /// rmsg arrives by ref, so the callback reads the DSHMSG fields directly. Its body still
        /// has to be taken from rmsg.buffer, using rmsg.length bytes.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackSendPrimary(int end_status, ref DSHMSG rmsg, uint upara);

        /// <summary>
        /// Same shape as CallbackSendPrimary, except that upara is pointer-sized and can hold a
        /// GCHandle value or native address.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackSendPrimaryPtr(int end_status, ref DSHMSG rmsg, IntPtr upara);

        /// <summary>
        /// Here rmsg is a raw address instead of ref DSHMSG. Read it with
        /// Marshal.PtrToStructure&lt;DSHMSG&gt;(rmsg) before using buffer and length. When rmsg is
        /// IntPtr.Zero there is no structure to read, and PtrToStructure must not be called.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackSendPrimaryPtrA(int end_status, IntPtr rmsg, IntPtr upara);

        /// <summary>
        /// Carries no upara, so trid is the only value that ties the call back to a request. It has
        /// the same type as TMSG_QUEUE_INFO.trid.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackSendResponse(int end_status, uint trid);

        /// <summary>
        /// para is a signed int rather than a uint trid, so values above int.MaxValue (2147483647)
        /// cannot be passed through it.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackSendResponseA(int end_status, int para);

        /// <summary>
        /// para is pointer-sized here, so, like the other Ptr forms, it can hold a GCHandle value
        /// or a native address.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate int CallbackSendResponsePtrA(int end_status, IntPtr para);

    }
}
