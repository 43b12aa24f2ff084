/*
 * Declares the managed entry points into the native dsheng4-64.dll, plus a few User32 and kernel32
 * calls, as static extern methods that run native code directly. Arguments cross by standard
 * marshalling: ref structs pass addresses the native side can write through, byte[] arrays are
 * pinned for the call, strings go as null-terminated ANSI copies, and IntPtr values pass
 * unchanged. The signatures cluster by message, and each family shares one info struct across its
 * Init, Put/Add, Encode, Decode, Make...Response, Copy and Free exports. Overloads either reuse
 * one export with different managed types or reach a separate export through EntryPoint.
 */
using System;
using System.Runtime.InteropServices;

namespace DshEngClass
{
    /// <summary>
    /// Every member is static extern and the class declares no fields, so calls carry no managed
    /// state and an instance adds nothing. The runtime loads dsheng4-64.dll on the first call into
    /// it. An export the DLL does not provide raises EntryPointNotFoundException only when that
    /// particular method is first called, not at startup.
    /// </summary>
    public class eng_lib
    {
//===============================================================================
// Dshng4.dll Internal Use Only
//===============================================================================
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DH_set_monitor_flag();
        /// <summary>
        /// DH_set_monitor_flag above takes no arguments and returns nothing, so whatever it changes
        /// is held on the native side. This call and DH_ck_monitor_flag hand back plain ints, and
        /// the declarations attach no meaning to them.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi)]
        public static extern int DH_get_monitor_flag();
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi)]
        public static extern int DH_ck_monitor_flag();
//===============================================================================
// Dshng4.dll Binary Message Functions
//===============================================================================
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshEncodeVidList( ref DSHMSG smsg, int s, int f, byte[] buff, int bufflen, ref uint list, int count );

        /// <summary>
        /// Decode pattern used throughout the file: the DSHMSG and the target list both go by ref,
        /// so whatever the native side writes into the list's fields is visible in the caller's
        /// variable after return. The int result is the only status channel, because the marshaller
        /// turns no return code into an exception.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshDecodeVarValMsg( ref DSHMSG smsg, ref TV_VALUE_LIST list );

        /// <summary>
        /// Encode pattern: the caller supplies buff and bufflen separately, and the marshaller
        /// never checks that bufflen matches buff.Length. Passing new byte[4096] together with 4096
        /// keeps the two in step. The array is pinned only while this call runs.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshEncodeVarValMsg( ref DSHMSG smsg, int s, int f, byte[] buff, int bufflen, ref TV_VALUE_LIST list );

        /// <summary>
        /// A C# struct assignment copies pointer fields as plain values, so two copies of one
        /// TV_VALUE_LIST refer to the same native allocations. Whatever this call does to that
        /// memory therefore affects every copy, not just the variable passed here.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void   DshFreeTV_VALUE_LIST( ref TV_VALUE_LIST list );

        /// <summary>
        /// The count arrives as a plain int. The managed side neither checks it against later
        /// DshAddTV_VALUE_LIST calls nor passes any array, so the count and the number of additions
        /// stay consistent only through the caller.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void   DshInitTV_VALUE_LIST( ref TV_VALUE_LIST list, int count );

        /// <summary>
        /// The byte[] value is pinned and its first-element address is passed. asize travels as a
        /// separate int that nothing here ties to value.Length, and fmt is forwarded untouched.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int    DshAddTV_VALUE_LIST( ref TV_VALUE_LIST list, uint vid, int fmt, 
            int asize, byte[] value);

        /// <summary>
        /// Same export as the byte[] overload. C# picks this form when the caller holds an IntPtr,
        /// for example memory from Marshal.AllocHGlobal, which stays valid after the call returns,
        /// unlike a pinned array.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int    DshAddTV_VALUE_LIST( ref TV_VALUE_LIST list, uint vid, int fmt, 
            int asize, IntPtr value);

        /// <summary>
        /// TEC_NAME_LIST follows the decode, encode and free trio used for TV_VALUE_LIST above. No
        /// Init or Add export is declared for it in this class.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshDecodeEcNameMsg( ref DSHMSG smsg, ref TEC_NAME_LIST list );

        /// <summary>
        /// Shares the s, f, buff and bufflen parameters with DshEncodeVarValMsg, so the same
        /// caller-owned buffer scheme covers both encoders.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshEncodeEcNameMsg( ref DSHMSG smsg, int s, int f, byte[] buff, int bufflen, 
            ref TEC_NAME_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTEC_NAME_LIST( ref TEC_NAME_LIST list );

        /// <summary>
        /// Same decode, encode and free trio as the TEC_NAME_LIST calls above, here operating on
        /// TSV_NAME_LIST.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeSvNameMsg( ref DSHMSG smsg, ref TSV_NAME_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeSvNameMsg( ref DSHMSG smsg, int s, int f, byte[] buff, int bufflen, 
            ref TSV_NAME_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTSV_NAME_LIST( ref TSV_NAME_LIST list );

        // Get the i'th variable identifier (vid) from the variable control block.
        // vid returned, or 0 if no match found.
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern uint DshGetTV_VALUE_LIST_vid( ref TV_VALUE_LIST list, int v_order, ref int fmt, ref int asize );

        /// <summary>
        /// Counterpart of the getter above: it stores vid at position v_order. The int result is
        /// the only sign of whether v_order was accepted. Because the getter uses 0 to mean no
        /// match, a stored vid of 0 cannot be told apart from a miss when it is read back.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshPutTV_VALUE_LIST_vid( ref TV_VALUE_LIST list, int v_order, uint vid );


//===============================================================================
// Dshng4.dll GEM Message Functions
//===============================================================================

        // S2F23,24
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTV_INFO( ref TV_INFO info );

        /// <summary>
        /// Fills a TTRACE_INFO from the incoming message. The same struct type flows into
        /// DshCopyTTRACE_INFO, DshSetupDsper, DshCheckTraceSV and DshFreeTTRACE_INFO, so a decoded
        /// trace can be duplicated or checked through those calls.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS2F23( ref DSHMSG smsg, ref TTRACE_INFO info );

        /// <summary>
        /// The reply is built from one int code plus the message and a caller buffer. No
        /// TTRACE_INFO is passed, so nothing from a decoded trace reaches this call through its
        /// arguments.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F23Response( int tiaack, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// Unlike DshEncodeVarValMsg, this encoder takes no s and f arguments; only the message,
        /// the buffer with its length and the trace info cross the boundary.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS2F23( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TTRACE_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTTRACE_INFO( ref TTRACE_INFO info );

        /// <summary>
        /// Both structs go by ref, so the native side can read one and write the other in place.
        /// The two arguments have the same type, so passing them in the wrong order still compiles.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTTRACE_INFO( ref TTRACE_INFO pinfo, ref TTRACE_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshSetupDsper( ref TTRACE_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshCheckTraceSV( ref TTRACE_INFO info );

        /// <summary>
        /// byte[] overload: the marshaller adds no terminator, so if trid and dsper are read as C
        /// strings the caller appends the 0 byte itself. For example,
        /// Encoding.ASCII.GetBytes("1\0") yields two bytes, the last being the terminator.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshInitTTRACE_INFO( ref TTRACE_INFO info, byte[] trid, byte[] dsper, int totsmp, int repgsz, int svid_count );

        /// <summary>
        /// String overload of the same export. Each string is copied to a temporary null-terminated
        /// ANSI buffer for the duration of the call; under default best-fit mapping, characters
        /// outside the system code page arrive as '?'.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshInitTTRACE_INFO( ref TTRACE_INFO info, string trid, string dsper, int totsmp, int repgsz, int svid_count );

        /// <summary>
        /// order is a plain int with no managed range check. Whether it counts from 0 or 1, and how
        /// it relates to the svid_count given to DshInitTTRACE_INFO, is not visible from these
        /// declarations.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshPutTTRACE_INFO( ref TTRACE_INFO info, int order, uint svid );

        /// <summary>
        /// Takes only the text form and returns an int. No struct is involved, so it can be called
        /// independently of any TTRACE_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshDsperToBin( string dsper );

        // S2F33,34
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeS2F33( ref DSHMSG smsg, byte[] buff, int bufflen, 
            ref TRP_LIST list );

        /// <summary>
        /// Decoding counterpart of DshEncodeS2F33, which takes a TRP_LIST plus a caller buffer.
        /// DshInitTRP_LIST, DshInitTRP_LINK and DshAddTRP_LINK further down build the same list
        /// type by hand for sending.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshDecodeS2F33( ref DSHMSG smsg, ref TRP_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTRP_LIST( ref TRP_LIST list );

        /// <summary>
        /// TRP_INFO has its own release export, separate from DshFreeTRP_LIST. The declarations
        /// give no link between the two struct types.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTRP_INFO( ref TRP_INFO list );

        // S2F35,36
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeS2F35( ref DSHMSG smsg, byte[] buff, int bufflen, 
            ref TCE_LIST list );

        /// <summary>
        /// S2F35 carries a TCE_LIST. A received one arrives through this call, and an outgoing one
        /// is built with DshInitTCE_LIST, DshInitTCE_LINK and DshAddTCE_LINK before DshEncodeS2F35.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshDecodeS2F35( ref DSHMSG smsg, ref TCE_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTCE_LIST( ref TCE_LIST list );

        /// <summary>
        /// count is passed once here. Each later DshInitTCE_LINK call names its entry with
        /// ce_order, and no managed check keeps ce_order below count.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTCE_LIST( ref TCE_LIST list, int count );

        /// <summary>
        /// ce_order is the link between this call and DshAddTCE_LINK, which takes the same index
        /// plus one rpid per call. For example, entry 0 set up with rp_count 2 pairs with two
        /// DshAddTCE_LINK(ref list, 0, rpid) calls.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshInitTCE_LINK( ref TCE_LIST list, int ce_order, uint ceid, int rp_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTCE_LINK( ref TCE_LIST list, int ce_order, uint rpid );

        /// <summary>
        /// Mirrors the TCE list builders for TRP_LIST: count here, then per-entry setup with
        /// DshInitTRP_LINK.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTRP_LIST( ref TRP_LIST list, int count );

        /// <summary>
        /// rp_order ties this call to DshAddTRP_LINK, which adds one vid per call to the entry with
        /// the same rp_order; rp_count is given here alongside the entry's rpid.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshInitTRP_LINK( ref TRP_LIST list, int rp_order, uint rpid, int rp_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRP_LINK( ref TRP_LIST list, int rp_order, uint vid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern  void  DshFreeTCE_INFO( ref TCE_INFO info );

        // S2F37,38
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeS2F37( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref uint list, int count, int ceed );

        /// <summary>
        /// list is a single ref uint, so the native side receives one address. To collect several
        /// ids, the caller passes ref to element 0 of a pre-sized uint[], whose elements are
        /// contiguous and pinned for the call. count and ceed come back through their ref ints;
        /// nothing on the managed side compares count with the array length, so the array has to be
        /// large enough beforehand.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshDecodeS2F37( ref DSHMSG smsg, ref uint list, 
            ref int count, ref int ceed );

        // S2F41,42
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS2F41( ref DSHMSG smsg, ref TRCMD_INFO info );

        /// <summary>
        /// Outgoing counterpart of DshDecodeS2F41. A TRCMD_INFO built with DshInitTRCMD_INFO and
        /// DshAddTRCMD_INFO or DshAddTRCMD_PARA is passed here with a caller-owned buffer and its
        /// length.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS2F41( ref DSHMSG smsg, byte[] buffer, int bufflen, ref TRCMD_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRCMD_INFO( ref TRCMD_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRCMD_ERR_INFO( ref TRCMD_ERR_INFO info );

        /// <summary>
        /// This reply takes both the decoded request and an error struct. DshInitTRCMD_ERR_INFO and
        /// DshPutTRCMD_ERR_PARA also take the request, so the same TRCMD_INFO instance is passed to
        /// the init, fill and make steps.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F41Response( ref TRCMD_INFO info, 
            ref TRCMD_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// Alternative reply built only from a TRCMD_HERR_INFO. Its entries are named by string in
        /// DshPutTRCMD_HERR_PARA rather than referring to a request by order, so no TRCMD_INFO is
        /// needed.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F41HResponse( ref TRCMD_HERR_INFO erinfo, 
            ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// Destination first, source second, judging by the parameter names dinfo and sinfo. Both
        /// share one type, so the compiler cannot catch a swap.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTRCMD_INFO( ref TRCMD_INFO dinfo, ref TRCMD_INFO sinfo );

        /// <summary>
        /// err_count is given once here, and each later DshPutTRCMD_ERR_PARA call supplies an
        /// order. Nothing managed checks order against err_count.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshInitTRCMD_ERR_INFO( ref TRCMD_INFO info, ref TRCMD_ERR_INFO erinfo, int hcack, int err_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRCMD_ERR_PARA( ref TRCMD_INFO info, 
            ref TRCMD_ERR_INFO erinfo, int order, int cpack );

        /// <summary>
        /// S2F42 decodes into the same TRCMD_HERR_INFO type that DshMakeS2F41HResponse sends, so
        /// one struct shape serves both directions.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS2F42( ref DSHMSG smsg, ref TRCMD_HERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRCMD_HERR_INFO( ref TRCMD_HERR_INFO info );

        /// <summary>
        /// Setup for the string-keyed error reply. hcack and err_count come first, then one
        /// DshPutTRCMD_HERR_PARA per entry.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTRCMD_HERR_INFO( ref TRCMD_HERR_INFO info, int hcack, int err_count );

        /// <summary>
        /// cpname is a string copied to ANSI for the call only. Unlike DshPutTRCMD_ERR_PARA, no
        /// TRCMD_INFO is consulted, so the name is not checked against a request on the managed
        /// side.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRCMD_HERR_PARA( ref TRCMD_HERR_INFO info, 
            int order, string cpname, int cpack );

        /// <summary>
        /// byte[] and string overloads reach the same export. The string form gets a terminator
        /// from the marshaller; the byte[] form passes rcmd exactly as given.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTRCMD_INFO( ref TRCMD_INFO info, byte[] rcmd, int cp_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTRCMD_INFO( ref TRCMD_INFO info, string rcmd, int cp_count );

        /// <summary>
        /// There is no overload pairing a string name with a byte[] value, so a caller holding that
        /// mix converts one side first: a string to ANSI bytes, or a byte[] to unmanaged memory for
        /// the IntPtr form below.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRCMD_INFO( ref TRCMD_INFO info, byte[] cp_name, int fmt, int asize, byte[] cp_val );

        /// <summary>
        /// cp_val as IntPtr lets the value live in unmanaged memory that the caller allocates and
        /// later releases. IntPtr.Zero passes a null pointer.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRCMD_INFO( ref TRCMD_INFO info, string cp_name, int fmt, int asize, IntPtr cp_val );

        /// <summary>
        /// Unlike DshAddTRCMD_INFO, this form addresses an existing parameter by order and passes
        /// no name.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRCMD_PARA(ref TRCMD_INFO info, int order, int fmt, int asize, byte[] cp_val);

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRCMD_PARA( ref TRCMD_INFO info, int order, int fmt, int asize, IntPtr cp_val );

        /// <summary>
        /// S2F43 family: a decode fills TSPOOL_INFO, the reply side builds TSPOOL_ERR_INFO out of
        /// TSTRE_ERR_INFO entries, and the send side builds TSPOOL_INFO out of TSTRE_INFO entries.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS2F43( ref DSHMSG smsg, ref TSPOOL_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTSPOOL_INFO( ref TSPOOL_INFO info );

        /// <summary>
        /// Copies between two TSPOOL_INFO values passed by ref; the int result reports the outcome.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTSPOOL_INFO( ref TSPOOL_INFO pinfo, ref TSPOOL_INFO sinfo );

        /// <summary>
        /// Full reply form: it takes the request struct along with the error struct, the message
        /// and the reply buffer.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshMakeS2F43Response( ref TSPOOL_INFO info, 
            ref TSPOOL_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// EntryPoint binds this overload to a separate export, DshMakeS2F43ResponseExt. C# selects
        /// it whenever the call omits the TSPOOL_INFO argument, since native exports cannot be
        /// overloaded by signature.
        /// </summary>
        [ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS2F43ResponseExt", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F43Response( 
            ref TSPOOL_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshEncodeS2F43( ref DSHMSG smsg, byte[] buff, int bufflen, 
            ref TSPOOL_INFO info );

        /// <summary>
        /// Takes no caller buffer or length, unlike DshEncodeS2F43, so any storage for the encoded
        /// bytes is reached through the DSHMSG or arranged on the native side.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  EncodeSpoolMsg( ref DSHMSG smsg, ref TSPOOL_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTSPOOL_ERR_INFO( ref TSPOOL_ERR_INFO info );

        /// <summary>
        /// rsack and err_count are set first; each TSTRE_ERR_INFO is then added with
        /// DshPutTSPOOL_ERR_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTSPOOL_ERR_INFO( ref TSPOOL_ERR_INFO info, int rsack, int err_count );

        /// <summary>
        /// Nested build: a TSTRE_ERR_INFO is set up with DshInitTSTRE_ERR_INFO and filled with
        /// DshPutTSTRE_ERR_INFO, then handed here by ref. The ref passes its address, and the
        /// declaration does not say whether the outer struct keeps that address or copies the
        /// contents, which decides whether the inner one may be freed afterwards.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTSPOOL_ERR_INFO( ref TSPOOL_ERR_INFO info, ref TSTRE_ERR_INFO errinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTSTRE_ERR_INFO( ref TSTRE_ERR_INFO info );

        /// <summary>
        /// stream and f_count describe one entry; each DshPutTSTRE_ERR_INFO call then adds an
        /// f_code with its func_err.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTSTRE_ERR_INFO( ref TSTRE_ERR_INFO pinfo, 
            int strack, int stream, int f_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTSTRE_ERR_INFO( ref TSTRE_ERR_INFO info, 
            int f_code, int func_err );

        /// <summary>
        /// s_count sizes the TSPOOL_INFO. Entries arrive one per DshPutTSPOOL_INFO call, each a
        /// TSTRE_INFO passed by ref.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTSPOOL_INFO( ref TSPOOL_INFO info, int s_count );

        /// <summary>
        /// Same nesting as the error side: TSTRE_INFO entries built through DshInitTSTRE_INFO and
        /// DshPutTSTRE_INFO go into the TSPOOL_INFO one per call, with the same open question about
        /// whether the inner struct's storage is kept or copied.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTSPOOL_INFO( ref TSPOOL_INFO info, ref TSTRE_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTSTRE_INFO( ref TSTRE_INFO pinfo, int stream, int f_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTSTRE_INFO( ref TSTRE_INFO info, int f_code );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTSTRE_INFO( ref TSTRE_INFO info );

        // S2F44,45,46,47,48,49
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS2F44( ref DSHMSG smsg, ref TSPOOL_ERR_INFO erinfo );

        /// <summary>
        /// DshDecodeLimit and DshEncodeLimit carry a single TLIMIT_INFO. DshDecodeS2F45 and
        /// DshEncodeS2F45 below carry a TLIMIT_LIST, which DshAddTLIMIT_LIST fills from TLIMIT_INFO
        /// values.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeLimit( ref DSHMSG smsg, 
            ref TLIMIT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshCopyTLIMIT_INFO( ref TLIMIT_INFO pinfo, ref TLIMIT_INFO sinfo );

        /// <summary>
        /// Has no s and f arguments, unlike DshEncodeVarValMsg; buff and bufflen follow the usual
        /// caller-owned pattern.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeLimit( ref DSHMSG smsg, byte[] buff, int bufflen, 
            ref TLIMIT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTLIMIT_INFO( ref TLIMIT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeS2F45( ref DSHMSG smsg, 
            ref TLIMIT_LIST info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeS2F45( ref DSHMSG smsg, byte[] buff, int bufflen, 
            ref TLIMIT_LIST info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTLIMIT_LIST( ref TLIMIT_LIST info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTLIMIT_ERR_INFO( ref TLIMIT_ERR_INFO info );

        /// <summary>
        /// List-level copy, distinct from DshCopyTLIMIT_INFO for a single entry.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTLIMIT_LIST( ref TLIMIT_LIST pinfo, ref TLIMIT_LIST sinfo );

        /// <summary>
        /// Full reply form that takes the decoded TLIMIT_LIST with the error list.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F45Response( 
            ref TLIMIT_LIST info, ref TLIMIT_ERR_LIST erlist, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// Routed to DshMakeS2F45ResponseExt; it is chosen when only the error list is supplied.
        /// </summary>
        [ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS2F45ResponseExt", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F45Response( 
            ref TLIMIT_ERR_LIST erlist, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeS2F46( ref DSHMSG smsg, 
            ref TLIMIT_ERR_LIST erlist );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTLIMIT_ERR_LIST( ref TLIMIT_ERR_LIST info );

        /// <summary>
        /// vlaack and err_count set the outer error list. Entries built with DshInitTLIMIT_ERR_INFO
        /// and DshPutTLIMIT_ERR_ID are then added with DshPutTLIMIT_ERR_LIST.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTLIMIT_ERR_LIST( ref TLIMIT_ERR_LIST list, int vlaack, int err_count );

        /// <summary>
        /// errinfo goes by ref, so the native side sees the address of the caller's TLIMIT_ERR_INFO
        /// for the length of this call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshPutTLIMIT_ERR_LIST( ref TLIMIT_ERR_LIST list, 
            ref TLIMIT_ERR_INFO errinfo );

        /// <summary>
        /// One error entry per vid. lmt_count sizes how many DshPutTLIMIT_ERR_ID calls follow, each
        /// pairing a limit_id with its limitack.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTLIMIT_ERR_INFO( ref TLIMIT_ERR_INFO pinfo, 
            uint vid, int lvack, int lmt_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshPutTLIMIT_ERR_ID( ref TLIMIT_ERR_INFO pinfo, 
            int limit_id, int limitack );

        /// <summary>
        /// vid, fmt and asize are set once for the whole entry, and count gives the number of
        /// DshPutTLIMIT_INFO calls expected.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTLIMIT_INFO( ref TLIMIT_INFO info, 
            uint vid, int fmt, int asize, int count );

        /// <summary>
        /// upperdb and lowerdb share the fmt and asize given to DshInitTLIMIT_INFO; this call
        /// carries no format or size of its own. Each byte[] is pinned separately, and a null array
        /// reaches native code as a null pointer.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshPutTLIMIT_INFO( ref TLIMIT_INFO info, 
            int limit_id, byte[] upperdb, byte[] lowerdb );

        /// <summary>
        /// IntPtr variant for values already in unmanaged memory; IntPtr.Zero produces the same
        /// null pointer that a null byte[] gives in the other overload.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshPutTLIMIT_INFO( ref TLIMIT_INFO info, 
            int limit_id, IntPtr upperdb, IntPtr lowerdb );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTLIMIT_LIST( ref TLIMIT_LIST list, int count );

        /// <summary>
        /// Adds a finished TLIMIT_INFO by ref after DshInitTLIMIT_LIST sized the list.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshAddTLIMIT_LIST( ref TLIMIT_LIST list, ref TLIMIT_INFO info );

        /// <summary>
        /// S2F48 decodes into its own list type, TLIMIT_RSP_LIST, which has a dedicated release
        /// export below.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS2F48( ref DSHMSG smsg, ref TLIMIT_RSP_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTLIMIT_RSP_LIST( ref TLIMIT_RSP_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTVLIMIT_EVENT_INFO( ref TVLIMIT_EVENT_INFO info );

        /// <summary>
        /// Returns void, unlike most Copy exports in this file, so a failed copy has no status
        /// visible to managed code.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshCopyTVLIMIT_EVENT_INFO( 
            ref TVLIMIT_EVENT_INFO dinfo, ref TVLIMIT_EVENT_INFO sinfo );

        // S2F49,50
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS2F49( ref DSHMSG smsg, ref TERCMD_INFO info );

        /// <summary>
        /// Takes the TERCMD_INFO built through DshInitTERCMD_INFO and the DshAddTERCMD_* exports,
        /// plus a caller buffer and its length.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS2F49( ref DSHMSG smsg, byte[] buff, int bufflen, ref TERCMD_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTERCMD_INFO( ref TERCMD_INFO info );

        /// <summary>
        /// Releases a single TERCMD_PARA, separate from DshFreeTERCMD_INFO, which takes the
        /// enclosing struct.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeEnRCmdPara( ref TERCMD_PARA pinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTERCMD_ERR_INFO( ref TERCMD_ERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTERCMD_HERR_INFO( ref TERCMD_HERR_INFO info );

        /// <summary>
        /// Full reply form taking the request and a TERCMD_ERR_INFO, which DshInitTERCMD_ERR_INFO
        /// and DshPutTERCMD_ERR_PARA fill using the same request.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F49Response( ref TERCMD_INFO info, 
            ref TERCMD_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// Routed to DshMakeS2F49ResponseH when only a TERCMD_HERR_INFO is given; that struct names
        /// its entries by string, so no request is needed.
        /// </summary>
        [ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS2F49ResponseH", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS2F49Response( 
            ref TERCMD_HERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTERCMD_INFO( ref TERCMD_INFO dinfo, ref TERCMD_INFO sinfo );

        /// <summary>
        /// hcack and err_count set the reply. The request is passed alongside, so err entries can
        /// refer to its parameters by order.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshInitTERCMD_ERR_INFO( 
            ref TERCMD_INFO info, ref TERCMD_ERR_INFO erinfo, int hcack, int err_count );

        /// <summary>
        /// order selects a parameter of info and cepack is its code; no managed check keeps order
        /// below err_count.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTERCMD_ERR_PARA( 
            ref TERCMD_INFO info, ref TERCMD_ERR_INFO erinfo, int order, int cepack );

        /// <summary>
        /// Setup for the string-keyed error reply; entries follow through either
        /// DshPutTERCMD_HERR_PARA overload.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshInitTERCMD_HERR_INFO( 
            ref TERCMD_HERR_INFO erinfo, int hcack, int err_count );

        /// <summary>
        /// String and byte[] forms of cpname reach one export. The string form gains a terminator
        /// from the marshaller; the byte[] form does not.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTERCMD_HERR_PARA( 
            ref TERCMD_HERR_INFO erinfo, int order, string cpname, int cepack );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTERCMD_HERR_PARA( ref TERCMD_HERR_INFO erinfo, 
            int order, byte[] cpname, int cepack );

        /// <summary>
        /// objspec and rcmd are passed as raw bytes with no terminator added. cp_count sizes the
        /// parameter list filled afterwards.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTERCMD_INFO( 
            ref TERCMD_INFO info, byte[] objspec, byte[] rcmd, int cp_count );

        /// <summary>
        /// String overload of the same export; both strings become temporary ANSI copies for this
        /// call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTERCMD_INFO( 
            ref TERCMD_INFO info, string objspec, string rcmd, int cp_count );

        /// <summary>
        /// Appends one named parameter with its first value; fmt and asize describe cp_val, and
        /// nothing ties asize to the array length.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTERCMD_INFO_PARA( 
            ref TERCMD_INFO info, byte[] cp_name, int fmt, int asize, byte[] cp_val );

        /// <summary>
        /// The name as string and the value as IntPtr cover the case where the value already sits
        /// in unmanaged memory.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTERCMD_INFO_PARA( 
            ref TERCMD_INFO info, string cp_name, int fmt, int asize, IntPtr cp_val );

        /// <summary>
        /// Two-level addressing: pindex selects an added parameter and vindex a value slot under
        /// it, so one named parameter can hold several values, each with its own fmt and asize.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTERCMD_PARA_VAL( 
            ref TERCMD_INFO info, int pindex, int vindex, int fmt, int asize, byte[] cp_val );

        /// <summary>
        /// IntPtr form of the same export; the caller owns the memory behind cp_val before and
        /// after the call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTERCMD_PARA_VAL( 
            ref TERCMD_INFO info, int pindex, int vindex,
            int fmt, int asize, IntPtr cp_val );

        /// <summary>
        /// Combines naming and indexing: cp_name and pindex are given together, so a named
        /// parameter can be placed at a chosen position.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTERCMD_PARA_EXT( ref TERCMD_INFO info, byte[] cp_name, 
            int pindex, int fmt, int asize, byte[] cp_val );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTERCMD_PARA_EXT( ref TERCMD_INFO info, string cp_name, 
            int pindex, int fmt, int asize, IntPtr cp_val );

        /// <summary>
        /// Output form: the byte[] is pinned and passed as-is, so text the native side writes lands
        /// directly in the caller's array, and count comes back through the ref int. No capacity is
        /// passed, so the array has to be sized beforehand.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetTERCMD_PARA( ref TERCMD_INFO info, 
            int pindex, byte[] cp_name, ref int count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetTERCMD_PARA( ref TERCMD_INFO info,
            int pindex, string cp_name, ref int count );

        /// <summary>
        /// fmt and asize are ref here, the reverse of the Add calls: they are written back with the
        /// value placed in cp_val, and asize tells the caller how many bytes of the pre-sized array
        /// to read.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetTERCMD_PARA_VAL( 
            ref TERCMD_INFO info, int pindex, int vindex, 
            ref int fmt, ref int asize, byte[] cp_val );

        /// <summary>
        /// With an IntPtr target, the caller owns the unmanaged block. After the call, Marshal.Copy
        /// can move asize bytes out of it into a managed array.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetTERCMD_PARA_VAL( 
            ref TERCMD_INFO info, int pindex, int vindex, 
            ref int fmt, ref int asize, IntPtr cp_val );

        /// <summary>
        /// Reads name and value in one call: pindex and pxindex pick the entry, cp_name and cp_val
        /// receive its contents, and fmt and asize return by ref.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetTERCMD_PARA_EXT( 
            ref TERCMD_INFO info, int pindex, int pxindex, byte[] cp_name,
            ref int fmt, ref int asize, byte[] cp_val );

        /// <summary>
        /// IntPtr value target with a string name; of the two outputs, only the IntPtr block can
        /// carry data back to the caller.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetTERCMD_PARA_EXT( 
            ref TERCMD_INFO info, int pindex, int pxindex, string cp_name,
            ref int fmt, ref int asize, IntPtr cp_val );

        // S3F17,18
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetS3F17ActionObjectIndex( ref DSHMSG smsg );

        /// <summary>
        /// Parses the carrier-action message into TCACT_INFO. The content and slot maps are read
        /// separately through DshGetContentMap and DshGetSlotMap, which take the same DSHMSG.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F17( ref DSHMSG smsg, ref TCACT_INFO info );

        /// <summary>
        /// Sends a TCACT_INFO assembled with DshInitTCACT_INFO, DshMakeTCACT_PARA and
        /// DshAddTCACT_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS3F17( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TCACT_INFO info );

        /// <summary>
        /// count and buff accompany the TCACT_PARA. buff is pinned for the call and its length is
        /// not passed, so it has to be large enough for count entries as the native side lays them
        /// out.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetContentMap( ref DSHMSG smsg, ref TCACT_PARA info, int count, byte[] buff );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshGetSlotMap( ref DSHMSG smsg, ref TCACT_PARA info, int count, byte[] buff );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTCACT_INFO( ref TCACT_INFO info );

        /// <summary>
        /// Full reply form, pairing the decoded TCACT_INFO with its error info.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F17Response( ref TCACT_INFO info, 
            ref TCACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// Routed to DshMakeS3F17ResponseExt when the request struct is left out.
        /// </summary>
        [ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS3F17ResponseExt", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F17Response( 
            ref TCACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTCACT_INFO( ref TCACT_INFO dinfo, ref TCACT_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTCACT_ERR_INFO( ref TCACT_ERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTCACT_CONTENT( ref TCACT_CONTENT cinfo );

        /// <summary>
        /// caack and errcount are set first. Each error is then placed by order with one of the
        /// three DshPutTCACT_ERR_INFO overloads.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTCACT_ERR_INFO( 
            ref TCACT_ERR_INFO errinfo, int caack, int errcount );

        /// <summary>
        /// byte[], IntPtr and string overloads of errtext all reach one export. Only the string
        /// form gets a terminator from the marshaller; the other two pass their bytes or pointer as
        /// supplied.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshPutTCACT_ERR_INFO( 
            ref TCACT_ERR_INFO errinfo, int order, int errcode, byte[] errtext );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshPutTCACT_ERR_INFO( 
            ref TCACT_ERR_INFO errinfo, int order, int errcode, IntPtr errtext );

        /// <summary>
        /// The string overload's ANSI copy exists only during the call, so the native side sees
        /// valid text only until it returns.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshPutTCACT_ERR_INFO( 
            ref TCACT_ERR_INFO errinfo, int order, int errcode, string errtext );

        /// <summary>
        /// action_x, ptn and attr_count are plain ints set here. The attributes follow one per
        /// DshAddTCACT_INFO call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTCACT_INFO( 
            ref TCACT_INFO info, int action_x, byte[] carid, int ptn, 
            int attr_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTCACT_INFO( 
            ref TCACT_INFO info, int action_x, string carid, int ptn, 
            int attr_count );

        /// <summary>
        /// attrdata is a TCACT_PARA prepared with DshMakeTCACT_PARA and, for maps,
        /// DshPutTCACT_CONTENT or DshPutTCACT_SLOT_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTCACT_INFO( 
            ref TCACT_INFO info, ref TCACT_PARA attrdata );

        /// <summary>
        /// Both DshMakeTCACT_PARA overloads share one export but pass attrdata differently: the int
        /// form sends the value itself, the string form sends the address of a temporary ANSI copy.
        /// The same native parameter thus receives an integer in one case and a pointer in the
        /// other, leaving attr_x to tell them apart.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshMakeTCACT_PARA( ref TCACT_PARA info, 
            int attr_x, int attrdata );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshMakeTCACT_PARA( ref TCACT_PARA info, 
            int attr_x, string attrdata );


        /// <summary>
        /// order selects the content slot. lotid and substid are raw bytes here, so any terminator
        /// comes from the caller.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTCACT_CONTENT( 
            ref TCACT_PARA info, int order, byte[] lotid, byte[] substid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTCACT_CONTENT( 
            ref TCACT_PARA info, int order, string lotid, string substid );

        /// <summary>
        /// Slot-map entry: order picks the slot and mapdata is a plain int.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTCACT_SLOT_INFO( 
            ref TCACT_PARA info, int order, int mapdata );

        /// <summary>
        /// The return is the raw native pointer, not a marshalled string, so the runtime neither
        /// copies nor frees it. Declaring it as string would make the marshaller free the returned
        /// memory with CoTaskMemFree. Marshal.PtrToStringAnsi converts it and yields null for
        /// IntPtr.Zero.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern IntPtr DshGetCaActionName( int index );

        /// <summary>
        /// Sets the name at index; byte[] and string forms share the export, and the table this
        /// updates is held on the native side.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshSetCaActionName( int index, byte[] name );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshSetCaActionName( int index, string name );

        /// <summary>
        /// Reverse lookup from a name to an index in the same native table that DshGetCaActionName
        /// and DshSetCaActionName use.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetCaActionIndex( byte[] ca_action );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetCaActionIndex( string ca_action );

        /// <summary>
        /// Attribute-name lookup built like the action-name calls above, with its own native table.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetCaAttrIdIndex( byte[] attrid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetCaAttrIdIndex( string attrid );

        /// <summary>
        /// Raw pointer return like DshGetCaActionName; read it with Marshal.PtrToStringAnsi rather
        /// than keeping the IntPtr.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern IntPtr DshGetCaAttrName( int index );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshSetCaAttrName( int index, byte[] name );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshSetCaAttrName( int index, string name );

        /// <summary>
        /// Pod info copies between two TPOD_INFO values by ref; the int result reports success or
        /// failure.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCopyTPOD_INFO( ref TPOD_INFO info, ref TPOD_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPOD_INFO( ref TPOD_INFO info );

        /// <summary>
        /// The text fields podid and location are byte[] only, with no string overload, so callers
        /// encode them first. The remaining arguments are plain ints.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitPodInfo( ref TPOD_INFO info, byte[] podid, int capacity, byte[] location, int id_status, 
            int acc_status, int lock_status, int slotmap_status );

        /// <summary>
        /// order picks the slot and slotid is raw bytes; the spelling DshPutPodSlomap on the next
        /// export is part of that export's name.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutPodSlotid( ref TPOD_INFO info, int order, byte[] slotid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutPodSlomap( ref TPOD_INFO info, int order, int slotmap );

        /// <summary>
        /// Pod variant of the S3F17 decode, filling TPACT_INFO rather than TCACT_INFO. Its maps are
        /// read with DshGetPodContentMap and DshGetPodSlotMap.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS3F17_Pod( ref DSHMSG smsg, ref TPACT_INFO info );

        /// <summary>
        /// As with DshGetContentMap, buff is pinned and unsized, so count and the native layout
        /// determine how much space it needs.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetPodContentMap( ref DSHMSG smsg, ref TPACT_PARA info, int count, byte[] buff );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetPodSlotMap( ref DSHMSG smsg, ref TPACT_PARA info, int count, byte[] buff );

        /// <summary>
        /// Shares its argument type with DshFreeTPACT_INFO. The two are distinct exports, so
        /// choosing between them is a native-side difference this declaration does not express.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPACT_INFO_ALL( ref TPACT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPACT_INFO( ref TPACT_INFO info );

        /// <summary>
        /// The pod reply reuses TCACT_ERR_INFO from the carrier-action family, so
        /// DshInitTCACT_ERR_INFO and DshPutTCACT_ERR_INFO build its error part.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS3F17ResponsePod( ref TPACT_INFO info, 
            ref TCACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCopyTPACT_INFO( ref TPACT_INFO info, ref TPACT_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPACT_CONTENTMAP( ref TPACT_CONTENTMAP cinfo );

        /// <summary>
        /// count sizes the content map, which DshPutPodContent then fills by order.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitPodContent( ref TPACT_CONTENTMAP info, int count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutPodContent( ref TPACT_CONTENTMAP info, int order, byte[] slotid );

        /// <summary>
        /// Sends a TPACT_INFO built with DshInitTPACT_INFO, DshMakeTPACT_PARA and DshAddTPACT_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshEncodeS3F17Pod( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TPACT_INFO info );

        /// <summary>
        /// Takes the message and TPACT_INFO by ref with a trailing int. No buffer or length is
        /// passed, so output space comes from the DSHMSG or the native side.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutPodContentMap( ref DSHMSG smsg, ref TPACT_INFO info, int x );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutPodSlotMap( ref DSHMSG smsg, ref TPACT_INFO info, int x );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS3F18Pod( ref DSHMSG smsg, ref TCACT_ERR_INFO erinfo );

        /// <summary>
        /// Only a byte[] podid overload is declared, so a caller with a string encodes it first,
        /// adding the trailing 0 if a C string is expected.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTPACT_INFO( ref TPACT_INFO info, int action_x, byte[] podid, int ptn, int attr_count);

        /// <summary>
        /// Adds a TPACT_PARA by ref after DshMakeTPACT_PARA prepared it.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTPACT_INFO( ref TPACT_INFO info, ref TPACT_PARA attrdata );

        /// <summary>
        /// Three DshMakeTPACT_PARA overloads share one export: byte[] passes a pinned address, int
        /// passes the value itself, and IntPtr passes a caller-owned pointer.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshMakeTPACT_PARA( ref TPACT_PARA para, int attr_x, byte[] attrdata );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshMakeTPACT_PARA( ref TPACT_PARA para, int attr_x, int attrdata );

        /// <summary>
        /// IntPtr attrdata must point to memory that remains valid for as long as the native side
        /// refers to it, since the marshaller does not manage it.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshMakeTPACT_PARA( ref TPACT_PARA para, int attr_x, IntPtr attrdata );

        /// <summary>
        /// Per-slot map entries for a TPACT_PARA: content by slotid bytes here, and slot map by int
        /// in DshPutTPACT_SLOTMAP.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTPACT_CONTENTMAP( ref TPACT_PARA info, int order, byte[] slotid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTPACT_SLOTMAP( ref TPACT_PARA info, int order, int mapdata );

        /// <summary>
        /// Port action decode into TPORT_INFO; the reply uses TCACT_ERR_INFO, shared with the
        /// carrier and pod actions.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F25( ref DSHMSG smsg, ref TPORT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTPORT_INFO( ref TPORT_INFO info );

        /// <summary>
        /// Full reply form with the decoded port request.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F25Response( ref TPORT_INFO info, 
            ref TCACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS3F25ResponseExt", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F25Response( 
            ref TCACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTPORT_INFO( ref TPORT_INFO dinfo, ref TPORT_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS3F25( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TPORT_INFO info );

        /// <summary>
        /// The S3F26 decode reads back into a TCACT_ERR_INFO, the same type the S3F25 replies send.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F26( ref DSHMSG smsg, ref TCACT_ERR_INFO erinfo );

        /// <summary>
        /// paction as byte[] or string, ptn as int; para_count sizes the parameters added with
        /// DshAddTPORT_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTPORT_INFO( ref TPORT_INFO info, byte[] paction, int ptn, int para_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTPORT_INFO( ref TPORT_INFO info, string paction, int ptn, int para_count );

        /// <summary>
        /// Named parameter with fmt, asize and a byte[] value. The string-name overload below takes
        /// its value as IntPtr instead.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTPORT_INFO( ref TPORT_INFO info, byte[] pname, int fmt, int asize, byte[] pval );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTPORT_INFO( ref TPORT_INFO info, string pname, int fmt, int asize, IntPtr pval );

        /// <summary>
        /// Port-group variant of the port action; it uses TPORTG_INFO and otherwise follows the
        /// same decode, encode, reply, copy and free pattern.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F23( ref DSHMSG smsg, ref TPORTG_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS3F23( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TPORTG_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTPORTG_INFO( ref TPORTG_INFO info );

        /// <summary>
        /// Full reply form for a port-group request, again with TCACT_ERR_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F23Response( ref TPORTG_INFO info, 
            ref TCACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS3F23ResponseExt", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F23Response( 
            ref TCACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTPORTG_INFO( ref TPORTG_INFO dinfo, ref TPORTG_INFO sinfo );

        /// <summary>
        /// paction and group_name are byte[] here and string in the next overload; para_count sizes
        /// the parameter list.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTPORTG_INFO( ref TPORTG_INFO info,byte[] paction, byte[] group_name, int para_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTPORTG_INFO( ref TPORTG_INFO info,string paction, string group_name, int para_count );

        /// <summary>
        /// Adds one port-group parameter; fmt and asize describe pval and are not checked against
        /// its length.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTPORTG_INFO( ref TPORTG_INFO info, byte[] pname, int fmt, int asize, byte[] pval );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTPORTG_INFO( ref TPORTG_INFO info, string pname, int fmt, int asize, IntPtr pval );

        /// <summary>
        /// Access-mode decode into TACCESS_INFO. Its replies use TACCESS_ERR_INFO rather than the
        /// TCACT_ERR_INFO shared by the port calls.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F27( ref DSHMSG smsg, ref TACCESS_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTACCESS_INFO( ref TACCESS_INFO info );

        /// <summary>
        /// Full reply form pairing the decoded request with its error info.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F27Response( ref TACCESS_INFO info, 
            ref TACCESS_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS3F27ResponseExt", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F27Response( 
            ref TACCESS_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTACCESS_INFO( ref TACCESS_INFO dinfo, ref TACCESS_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTACCESS_ERR_INFO( ref TACCESS_ERR_INFO info );

        /// <summary>
        /// This form takes the request as well, so errors can be placed by order into its entries.
        /// The _Ext export below takes only the counts.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshInitTACCESS_ERR_INFO( ref TACCESS_ERR_INFO errinfo, 
            ref TACCESS_INFO info, int caack, int errcount );

        /// <summary>
        /// Routed to DshInitTACCESS_ERR_INFO_Ext; it is selected whenever the TACCESS_INFO argument
        /// is left out.
        /// </summary>
        [ DllImport("dsheng4-64.dll", EntryPoint="DshInitTACCESS_ERR_INFO_Ext", CharSet=CharSet.Ansi) ]
        public static extern int DshInitTACCESS_ERR_INFO( ref TACCESS_ERR_INFO errinfo, 
            int caack, int errcount );

        /// <summary>
        /// Indexes errors by order within the request passed alongside. errtext is byte[] with no
        /// terminator added.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTACCESS_ERR_INFO( ref TACCESS_ERR_INFO errinfo, 
            ref TACCESS_INFO info, int order, int errcode, byte[] errtext );

        /// <summary>
        /// Routed to DshPutTACCESS_ERR_INFO_Ext: it identifies the entry by port number instead of
        /// by order, needs no request, and takes errtext as a string.
        /// </summary>
        [ DllImport("dsheng4-64.dll", EntryPoint="DshPutTACCESS_ERR_INFO_Ext", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTACCESS_ERR_INFO( ref TACCESS_ERR_INFO errinfo, 
            int port, int errcode, string errtext );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS3F27( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TACCESS_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F28( ref DSHMSG smsg, ref TACCESS_ERR_INFO erinfo );

        /// <summary>
        /// accessmode and port_count are ints; ports are then added one per DshAddTACCESS_INFO
        /// call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTACCESS_INFO( 
            ref TACCESS_INFO info, int accessmode, int port_count );

        /// <summary>
        /// Each call adds one port number as ptn.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTACCESS_INFO( ref TACCESS_INFO info, int ptn );

        // S3:35,36
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F35( ref DSHMSG smsg, ref TS3F35_INFO info );

        /// <summary>
        /// TS3F35_INFO has its own copy and free exports, and nested parts below (attribute, remove
        /// and place entries) have separate ones.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTS3F35_INFO( ref TS3F35_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTS3F35_INFO( ref TS3F35_INFO dst, ref TS3F35_INFO src );

        /// <summary>
        /// Sends a TS3F35_INFO assembled with DshInitTS3F35_INFO and the attribute, remove and
        /// place adders below.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS3F35( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TS3F35_INFO info );

        /// <summary>
        /// The S3F36 decode fills a TS3F36_ERR_INFO, the same type DshMakeS3F35Response takes.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F36( ref DSHMSG smsg, ref TS3F36_ERR_INFO erinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTS3F36_ERR_INFO( ref TS3F36_ERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTS3F36_ERR_INFO( 
            ref TS3F36_ERR_INFO dinfo, ref TS3F36_ERR_INFO sinfo );

        /// <summary>
        /// The reply takes only the error struct; no TS3F35_INFO argument appears in this
        /// signature.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS3F35Response( ref TS3F36_ERR_INFO erinfo, 
            ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// attr_count, remove_inst_count and place_inst_count are set in one call, and each has its
        /// own adder: DshAddTS3F35_INFO_ATTR_INFO, DshAddTRTC_REMOVE_INST_INFO and
        /// DshAddTRTC_PLACE_INST_INFO. jobaction and podid are byte[] only.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTS3F35_INFO( ref TS3F35_INFO info, byte[] jobaction, byte[] podid, int in_ptn, 
			int out_ptn, int attr_count, int remove_inst_count, int place_inst_count );

        /// <summary>
        /// The attribute struct goes by ref; whether the outer struct keeps its address or copies
        /// it is not stated, which matters for when DshFreeTRTC_ATTR_INFO may be called.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTS3F35_INFO_ATTR_INFO( ref TS3F35_INFO info, 
            ref TRTC_ATTR_INFO ainfo );

        /// <summary>
        /// byte[] and int forms of attrdata share one export, so the native parameter receives a
        /// pointer in one case and a value in the other; attr_index is left to distinguish them.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshSetTRTC_ATTR_INFO( 
            ref TRTC_ATTR_INFO info, int attr_index, byte[] attrdata );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshSetTRTC_ATTR_INFO( 
            ref TRTC_ATTR_INFO info, int attr_index, int attrdata );

        /// <summary>
        /// Content and slot maps for an attribute are placed by order, slotid as bytes here and
        /// slotmap as int in DshPutS3F35_SlotMap.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshPutS3F35_ContentMap( 
            ref TRTC_ATTR_INFO info, int order, byte[] slotid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshPutS3F35_SlotMap( 
            ref TRTC_ATTR_INFO info, int order, int slotmap );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRTC_ATTR_INFO( 
            ref TRTC_ATTR_INFO info );

        /// <summary>
        /// ret_id and inst are byte[]; count sizes the attributes added with
        /// DshAddTRTC_REMOVE_INST_ATTR.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTRTC_REMOVE_INST_INFO( 
            ref TRTC_REMOVE_INST_INFO info, byte[] ret_id, 
            byte[] inst, int count );

        /// <summary>
        /// Attaches a TRTC_ATTR_INFO to a remove entry, one per call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRTC_REMOVE_INST_ATTR( ref TRTC_REMOVE_INST_INFO info, 
            ref TRTC_ATTR_INFO ainfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRTC_REMOVE_INST_INFO( 
            ref TRTC_REMOVE_INST_INFO info );

        /// <summary>
        /// Adds a finished remove entry to the TS3F35_INFO by ref.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRTC_REMOVE_INST_INFO(
           ref TS3F35_INFO info, ref TRTC_REMOVE_INST_INFO ainfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTRTC_REMOVE_INST_INFO( 
            ref TRTC_REMOVE_INST_INFO dst, ref TRTC_REMOVE_INST_INFO src );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRTC_PLACE_INST_INFO( 
            ref TRTC_PLACE_INST_INFO info );

        /// <summary>
        /// Place entries are added straight from ret_id and inst bytes, without an intermediate
        /// struct, unlike remove entries, which go through TRTC_REMOVE_INST_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTRTC_PLACE_INST_INFO( 
           ref TS3F35_INFO info, byte[] ret_id, byte[] inst );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTRTC_PLACE_INST_INFO( 
            ref TRTC_PLACE_INST_INFO dst, ref TRTC_PLACE_INST_INFO src );

        /// <summary>
        /// Returns void, so this copy reports no status to managed code.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshCopyTRTC_ATTR_INFO( 
            ref TRTC_ATTR_INFO dst, ref TRTC_ATTR_INFO src );

        /// <summary>
        /// ack and err_count are set first; errors follow through DshAddTS3F36_ERR_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTS3F36_ERR_INFO( 
            ref TS3F36_ERR_INFO info, int ack, int err_count );

        /// <summary>
        /// err_text is byte[] with no terminator added by the marshaller.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTS3F36_ERR_INFO( 
            ref TS3F36_ERR_INFO info, int err_code, byte[] err_text );

        // Stream 5
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS5F1( ref DSHMSG smsg, ref TAL_S5F1_INFO info );

        /// <summary>
        /// TAL_S5F1_INFO holds what DshDecodeS5F1 produced and has this dedicated release export.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTAL_S5F1_INFO( ref TAL_S5F1_INFO info );

        /// <summary>
        /// The ack is a single byte, so a value above 255 will not compile without a cast, and a
        /// cast truncates: (byte)256 becomes 0.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS5F1Response( byte ackc5, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// S5F6 decodes into a TAL_S5F6_LIST with its own release export; DshFreeTAL_INFO further
        /// down takes a different type, TAL_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS5F6( ref DSHMSG smsg, ref TAL_S5F6_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTAL_S5F6_LIST( ref TAL_S5F6_LIST list );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTAL_INFO( ref TAL_INFO info );

		// Stream 6

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DSH_GetALTX_length();

		/// <summary>
		/// S6F1 decodes into TTRACE_DATA, which is released with DshFreeTTRACE_DATA, not with the
		/// TTRACE_INFO calls of the S2F23 family.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS6F1( ref DSHMSG smsg, ref TTRACE_DATA info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTTRACE_DATA( ref TTRACE_DATA info );

        /// <summary>
        /// byte ack, as with the S5F1 reply; the same 0 to 255 range and truncation on cast apply.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS6F1Response( byte ackc6, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// S6F11 and S6F13 both decode into TCE_CONTENT, and DshFreeTCE_CONTENT serves either.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS6F11( ref DSHMSG smsg, ref TCE_CONTENT info );

        /// <summary>
        /// Unlike the other encoders, the output buffer is an IntPtr, so the caller supplies
        /// unmanaged memory, for example Marshal.AllocHGlobal(buflen), which the GC never moves and
        /// which stays valid after the call. ceid and dataid come before the message, and releasing
        /// the block remains with the caller.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS6F11( uint ceid, int dataid, ref DSHMSG smsg, 
            IntPtr buff, int buflen );

        /// <summary>
        /// Same target type as DshDecodeS6F11.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS6F13( ref DSHMSG smsg, ref TCE_CONTENT info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTCE_CONTENT( ref TCE_CONTENT info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRP_CONTENT( ref TRP_CONTENT info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTV_CONTENT( ref TV_CONTENT info );

        /// <summary>
        /// S6F11 and S6F13 replies both take a byte ack, the message and a caller buffer with its
        /// size.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS6F11Response( byte ackc6, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS6F13Response( byte ackc6, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// Takes only the TCE_CONTENT by ref, with no message.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitGetTCE_CONTENT( ref TCE_CONTENT info );

        /// <summary>
        /// rpid goes in by value and selects which report the native side fills into the
        /// TRP_CONTENT.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS6F20( ref DSHMSG smsg, uint rpid, ref TRP_CONTENT info );

        // Stream 7

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeS7F3( ref DSHMSG smsg, ref TPP_INFO info );

        /// <summary>
        /// DshDecodeS7F3 and DshDecodePp share the argument shape (DSHMSG, TPP_INFO) and differ
        /// only in export.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodePp( ref DSHMSG smsg, ref TPP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTPP_INFO( ref TPP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeS7F3( ref DSHMSG smsg, byte[] buff,int bufflen,
            ref TPP_INFO info );

        /// <summary>
        /// No buffer arguments, unlike DshEncodeS7F3; output space comes from the DSHMSG or the
        /// native side.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodePp( ref DSHMSG smsg, ref TPP_INFO info );

        /// <summary>
        /// byte ack again, limited to 0 to 255.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshMakeS7F3Response( byte ackc7, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// The inquiry decode fills a TPPINQ_INFO, released by DshFreePpInqInfo rather than a
        /// DshFreeT... name.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeS7F1( ref DSHMSG smsg, ref TPPINQ_INFO pinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void   DshFreePpInqInfo( ref TPPINQ_INFO info );

        /// <summary>
        /// ppgnt is a byte, like the other stream 7 acks.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshMakeS7F1Response( byte ppgnt, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshCopyTPP_INFO( ref TPP_INFO pinfo, ref TPP_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshCopyTPPINQ_INFO( ref TPPINQ_INFO pinfo, ref TPPINQ_INFO sinfo );

        /// <summary>
        /// S7F3XX encode and decode take no buffers, matching DshEncodePp.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeS7F3XX( ref DSHMSG smsg, ref TPP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeS7F3XX( ref DSHMSG smsg, ref TPP_INFO info );

        /// <summary>
        /// Each of ppid and ppbody comes with its own fmt and size, so a binary body containing 0
        /// bytes can be passed with its exact length.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void   DshInitPpInfo( ref TPP_INFO info, int ppid_fmt, int ppid_size, byte[] ppid, 
            int ppbody_fmt, int ppbody_size, byte[] ppbody );

        /// <summary>
        /// Routed to DshInitPpInfoExt. The string form drops the fmt and size arguments, so lengths
        /// cannot be given explicitly; text containing a '\0' character cannot be fully delimited
        /// this way, and the byte[] overload with explicit sizes covers such bodies.
        /// </summary>
        [ DllImport("dsheng4-64.dll", EntryPoint="DshInitPpInfoExt", CharSet=CharSet.Ansi) ]
        public static extern void   DshInitPpInfo(
            ref TPP_INFO info, string ppid, string ppbody );

        /// <summary>
        /// S7F20 and S7F17 both decode into TPPID_LIST, which DshFreeTPPID_LIST releases.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS7F20( ref DSHMSG smsg, ref TPPID_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTPPID_LIST( ref TPPID_LIST list );

        /// <summary>
        /// Same list type as DshDecodeS7F20.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS7F17( ref DSHMSG smsg, ref TPPID_LIST list );

        // S7F27,28

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS7F27( ref DSHMSG smsg, ref TPP_PVS_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTPP_PVS_LIST( ref TPP_PVS_LIST list );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS7F27( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TPP_PVS_LIST list );

        /// <summary>
        /// ppid as byte[] or string; err_count sizes the entries added with DshAddTPP_PVS_LIST.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTPP_PVS_LIST( ref TPP_PVS_LIST list, byte[] ppid, int err_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTPP_PVS_LIST( ref TPP_PVS_LIST list, string ppid, int err_count );

        /// <summary>
        /// Each entry carries ackc7a and seqnum as ints and errw7 as text, byte[] here and string
        /// in the next overload.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTPP_PVS_LIST( ref TPP_PVS_LIST list, int ackc7a, int seqnum, byte[] errw7 );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTPP_PVS_LIST( ref TPP_PVS_LIST list, int ackc7a, int seqnum, string errw7 );

        // S7F29

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS7F29( ref DSHMSG smsg, ref int length );

        // S7F5,6
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshDecodeS7F5( ref DSHMSG smsg, IntPtr ppid_ptr, int buffsize );

		/// <summary>
		/// buffsize tells the native side the capacity of ppid; passing ppid.Length keeps them
		/// consistent, for example new byte[64] with 64.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshDecodeS7F5( ref DSHMSG smsg, byte[] ppid, int buffsize );

		// S7F23,24
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeS7F23( ref DSHMSG smsg, ref TFPP_INFO info );

		/// <summary>
		/// DshDecodeS7F23 and DshDecodeFpp share one argument shape.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeFpp( ref DSHMSG smsg, ref TFPP_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCopyTFPP_INFO( ref TFPP_INFO info, ref TFPP_INFO sinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshFreeTFPP_INFO( ref TFPP_INFO info );

		/// <summary>
		/// Exported without the Dsh prefix. With no EntryPoint given, the method name has to match
		/// that spelling exactly.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   FreeTFPP_CCODE( ref TFPP_CCODE info );

		/// <summary>
		/// The ack is an int here, whereas the S7F3 and S7F1 replies take a byte, and the reply
		/// also takes the decoded TFPP_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshMakeS7F23Response( int ackc7, ref TFPP_INFO info, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshEncodeS7F23( ref DSHMSG smsg, byte[] buff,int bufflen,
			ref TFPP_INFO info );

		/// <summary>
		/// No buffer arguments, like DshEncodePp.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshEncodeFpp( ref DSHMSG smsg, ref TFPP_INFO info );

		// S7F229,30

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshDecodeS7F231( ref DSHMSG smsg, ref TFPP_INFO info );

		/// <summary>
		/// S7F231 encode and decode take no buffers.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshEncodeS7F231( ref DSHMSG smsg, ref TFPP_INFO info );

		/// <summary>
		/// ppid, mdln and softrev as strings or byte[]; ccode_count sizes the code list filled by
		/// DshPutFppCCode.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshInitFppInfo( ref TFPP_INFO info, string ppid, string mdln, string softrev, int ccode_count );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshInitFppInfo( ref TFPP_INFO info, byte[] ppid, byte[] mdln, byte[] softrev, int ccode_count );

		/// <summary>
		/// Both ccode_size and max_ccode_size are passed; ppara_count sizes the parameters that the
		/// DshPutFppPPara forms then add to this code.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutFppCCode( ref TFPP_INFO info, 
			int ccode_fmt, int ccode_size, int max_ccode_size, IntPtr ccode, int ppara_count );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutFppCCode( ref TFPP_INFO info, 
			int ccode_fmt, int ccode_size, int max_ccode_size, byte[] ccode, int ppara_count );

		/// <summary>
		/// Adds a parameter to one TFPP_CCODE passed by ref, with both size and max size given.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutFppPPara( ref TFPP_CCODE info, 
			int ppara_fmt, int ppara_size, int max_ppara_size, IntPtr ppara );

		/// <summary>
		/// IntPtr ccode_ptr lets a caller target a TFPP_CCODE that already lives in unmanaged
		/// memory, such as one inside a decoded TFPP_INFO, without marshalling a copy of it.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutFppPPara( IntPtr ccode_ptr, 
			int ppara_fmt, int ppara_size, int max_ppara_size, IntPtr ppara );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshPutFppPPara( ref TFPP_CCODE info, 
			int ppara_fmt, int ppara_size, int max_ppara_size, byte[] ppara );

		/// <summary>
		/// Addresses the code entry by index inside TFPP_INFO instead of taking a TFPP_CCODE, so no
		/// pointer to the inner entry is needed on the managed side.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutFppPParaInfo( ref TFPP_INFO pinfo, int index, 
			int ppara_fmt, int ppara_size, int max_ppara_size, IntPtr ppara );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutFppPParaInfo( ref TFPP_INFO pinfo, int index, 
			int ppara_fmt, int ppara_size, int max_ppara_size, byte[] ppara );

		// S7:25
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS7F25( ref DSHMSG smsg, byte[] ppid, int buffsize );

		/// <summary>
		/// buffsize is the capacity of the block behind ppid_ptr; nothing checks it on the managed
		/// side.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS7F25( ref DSHMSG smsg, IntPtr ppid_ptr, int buffsize );

//===============================================================================
// Dshng4.dll SECS2-TE Message Functions
//===============================================================================

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS10F1( ref DSHMSG smsg, ref int tid, byte[] text );

        /// <summary>
        /// Neither S10F1 overload passes a capacity for text, so the caller's buffer has to be
        /// large enough beforehand; tid returns through the ref int.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS10F1( ref DSHMSG smsg, ref int tid, IntPtr text );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS10F3( ref DSHMSG smsg, ref int tid, byte[] text );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS10F3( ref DSHMSG smsg, ref int tid, IntPtr text );

        /// <summary>
        /// S10F5 uses a TTERMTEXT_INFO that holds several text lines.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS10F5( ref DSHMSG smsg, ref TTERMTEXT_INFO pinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS10F5( ref DSHMSG smsg, byte[] buff, int bufflen, 
            ref TTERMTEXT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTTERMTEXT_INFO( ref TTERMTEXT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshCopyTTERMTEXT_INFO( ref TTERMTEXT_INFO pinfo, ref TTERMTEXT_INFO info );

        /// <summary>
        /// tid and count are set here, and each DshAddTTERMTEXT_INFO call adds one line.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTTERMTEXT_INFO( ref TTERMTEXT_INFO info, int tid, int count );

        /// <summary>
        /// byte[] text gets no terminator from the marshaller, whereas the string overload below
        /// does.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTTERMTEXT_INFO( ref TTERMTEXT_INFO info, byte[] text );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddTTERMTEXT_INFO( ref TTERMTEXT_INFO info, string text );

//===============================================================================
// Dshng4.dll SECS2 Message Decode Functions
//===============================================================================
        // S3F101, S104
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F101( ref DSHMSG smsg, ref TCAR_INFO info );

        /// <summary>
        /// DshDecodeS3F101 and DshDecodeCar share one argument shape.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeCar( ref DSHMSG smsg, ref TCAR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS3F101( ref DSHMSG smsg, byte[] buff, int bufflen, 
            ref TCAR_INFO info );

        /// <summary>
        /// No buffer arguments, unlike DshEncodeS3F101.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeCar( ref DSHMSG smsg, ref TCAR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTCAR_INFO( ref TCAR_INFO info, ref TCAR_INFO sinfo );

        /// <summary>
        /// Slot entries have their own copy and free exports, separate from the carrier struct.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTSLOT_INFO( ref TSLOT_INFO dinfo, ref TSLOT_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTCAR_INFO( ref TCAR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTSLOT_INFO( ref TSLOT_INFO info );

        /// <summary>
        /// carid, usage and location as byte[] here, string in the next overload. map_status,
        /// id_status and acc_status are positional ints, so a swap among them compiles unnoticed.
        /// slot_count sizes the slots.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCarInfo( ref TCAR_INFO info, byte[] carid, byte[] usage, int map_status, 
			int id_status, int acc_status, byte[] location, int slot_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCarInfo( ref TCAR_INFO info, string carid, string usage, int map_status, 
			int id_status, int acc_status, string location, int slot_count );

        /// <summary>
        /// DshPutCarSlotInfo and DshPutCarSlotInfoCopy take identical arguments. Whether the
        /// TSLOT_INFO's storage is taken over or duplicated, and so whether the caller still
        /// releases it with DshFreeTSLOT_INFO, is decided natively.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCarSlotInfo( ref TCAR_INFO info, ref TSLOT_INFO sinfo );

        /// <summary>
        /// The Copy-suffixed twin of DshPutCarSlotInfo; the managed declaration is otherwise the
        /// same.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCarSlotInfoCopy( ref TCAR_INFO info, ref TSLOT_INFO sinfo );

        /// <summary>
        /// slotid as int; mid, substid and substloc as byte[] here and string in the next overload.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCarSlotInfo( ref TSLOT_INFO sinfo, int slotid, byte[] mid, byte[] substid, 
            byte[] substloc );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCarSlotInfo( ref TSLOT_INFO sinfo, int slotid, string mid, string substid, 
            string substloc );

        /// <summary>
        /// count sizes a TCACT_CONTENT that DshPutCarContent fills by order with lotid and substid
        /// bytes.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCarContent( ref TCACT_CONTENT info, int count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCarContent( ref TCACT_CONTENT info, int order, 
            byte[] lotid, byte[] substid );

        // S3F199, S3F200
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS3F199( ref DSHMSG smsg, ref TSUBST_INFO info );

        /// <summary>
        /// Substrate info copies between two TSUBST_INFO values by ref.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTSUBST_INFO( ref TSUBST_INFO info, ref TSUBST_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTSUBST_INFO( ref TSUBST_INFO info );

        // S3F203,204
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTSUBST_LOC_HIST( ref TSUBST_LOC_HIST sinfo );

        /// <summary>
        /// Builds a TSUBST_INFO from a TOBJ_INFO, both by ref.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshObjToSubstInfo( ref TOBJ_INFO info, ref TSUBST_INFO sinfo );

        /// <summary>
        /// Location-history decode into TSUBST_LOC_HIST.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeLocHistory( ref DSHMSG smsg, ref TSUBST_LOC_HIST info );

        /// <summary>
        /// The parameter order differs from the other encoders: the struct comes before buff and
        /// length.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeLocHistory( ref DSHMSG smsg, ref TSUBST_LOC_HIST info, byte[] buff, int length );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTSUBST_LOC_HIST( ref TSUBST_LOC_HIST dinfo, ref TSUBST_LOC_HIST sinfo );

        /// <summary>
        /// Fifteen positional arguments follow info: eight text values, then seven ints. Swapping
        /// two of the texts or two of the ints compiles silently, so named arguments such as
        /// substid: and lotID: help keep them straight in C#.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitSubstInfo( ref TSUBST_INFO info, byte[] substid, byte[] acquiredID, byte[] lotID, 
			byte[] subst_locID, byte[] subst_source, byte[] subst_destination, byte[] batch_locID, byte[] subst_pos_in_batch,
            int substIDstatus, int material_status, int subst_proc_state, int subst_state, int subst_loc_state, 
            int subst_usage, int subst_type );

        /// <summary>
        /// String overload of the same export; each of the eight strings becomes a temporary ANSI
        /// copy for the call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitSubstInfo( ref TSUBST_INFO info, string substid, string acquiredID, string lotID, 
             string subst_locID, string subst_source, string subst_destination, string batch_locID, string subst_pos_in_batch,
            int substIDstatus, int material_status, int subst_proc_state, int subst_state, int subst_loc_state, 
            int subst_usage, int subst_type );

        /// <summary>
        /// Adds one history entry directly to a TSUBST_INFO. loc, time_in and time_out are text the
        /// marshaller passes without checking any format.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutSubstLocHist( ref TSUBST_INFO info, byte[] loc, byte[] time_in, byte[] time_out );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutSubstLocHist( ref TSUBST_INFO info, string loc, string time_in, string time_out );

        /// <summary>
        /// count sizes a standalone TSUBST_LOC_HIST filled by DshAddSubstLocHist;
        /// DshSetSubstLocHist attaches it to a TSUBST_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitSubstLocHist( ref TSUBST_LOC_HIST info, int count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddSubstLocHist( ref TSUBST_LOC_HIST info, byte[] loc, byte[] time_in, byte[] time_out );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshAddSubstLocHist( ref TSUBST_LOC_HIST info, string loc, string time_in, string time_out );

        /// <summary>
        /// h_count is passed alongside the history struct, and nothing on the managed side checks
        /// it against the entries added.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshSetSubstLocHist( ref TSUBST_INFO sinfo, int h_count, ref TSUBST_LOC_HIST info );

        // Stream 14

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS14F1( ref DSHMSG smsg, ref TATTR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTATTR_INFO( ref TATTR_INFO info );

        /// <summary>
        /// objack and errcount are set first; errors follow through DshPutTOBJ_ERR_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTOBJ_ERR_INFO( ref TOBJ_ERR_INFO obj_errinfo, 
            int objack, int errcount );

        /// <summary>
        /// errtext as byte[] here and string in the next overload.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTOBJ_ERR_INFO( ref TOBJ_ERR_INFO errinfo, 
            int errcode, byte[] errtext );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTOBJ_ERR_INFO( ref TOBJ_ERR_INFO errinfo, 
            int errcode, string errtext );

        /// <summary>
        /// erlist is ref with a list_size, so callers pass ref to element 0 of a TERR_INFO[]. That
        /// reaches native code as one contiguous block only if TERR_INFO is blittable; otherwise
        /// the marshaller copies just that single element.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
         public static extern int DshPutTERR_INFO_LIST( ref TERR_INFO erlist, 
             int list_size, int errcode, byte[] errtext );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTERR_INFO_LIST( ref TERR_INFO erlist, 
            int list_size, int errcode, string errtext );

        /// <summary>
        /// Fills a single TERR_INFO rather than an entry in a list.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
         public static extern void DshPutTERR_INFO( ref TERR_INFO erinfo, 
             int errcode, byte[] errtext );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshPutTERR_INFO( ref TERR_INFO erinfo, 
            int errcode, string errtext );

        /// <summary>
        /// Same element-0 rule as DshPutTERR_INFO_LIST applies to the erlist and list_size passed
        /// here.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTERR_INFO_LIST( ref TERR_INFO erlist, int list_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTERR_INFO( ref TERR_INFO erinfo );

        /// <summary>
        /// DshDecodeS14F9 and DshDecodeObject share the (DSHMSG, TOBJ_INFO) shape.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS14F9( ref DSHMSG smsg, ref TOBJ_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeObject( ref DSHMSG smsg, ref TOBJ_INFO info );

        /// <summary>
        /// ainfo, count and a pinned unsized buff: the buffer has to be big enough for count
        /// attributes as the native side lays them out.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeMOStat( ref DSHMSG smsg, ref TOBJ_ATTR_INFO ainfo, int count, byte[] buff );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeMOSpec( ref DSHMSG smsg, ref TOBJ_ATTR_INFO info, int count, byte[] buff );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int  DshDecodePrCtrlSpec( ref DSHMSG smsg, 
            ref TOBJ_ATTR_INFO info, int count, byte[] buff );

        /// <summary>
        /// pinfo is a byte[] here while the decode side uses TOBJ_INFO. If the native side expects
        /// a TOBJ_INFO layout, a caller holding the struct has to lay it out in bytes first, for
        /// example with Marshal.StructureToPtr into unmanaged memory and Marshal.Copy into the
        /// array.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS14F9( ref DSHMSG smsg, byte[] buff, int bufflen,
            byte[] pinfo );

        /// <summary>
        /// Takes a TOBJ_INFO by ref and no buffer.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeObjAttr( ref DSHMSG smsg, ref TOBJ_INFO pinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTOBJ_INFO( ref TOBJ_INFO info, ref TOBJ_INFO sinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTOBJ_INFO( ref TOBJ_INFO info );

        /// <summary>
        /// Full reply form taking the object info and its error info.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS14F9Response( ref TOBJ_INFO pinfo, 
            ref TOBJ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTOBJ_ERR_INFO( ref TOBJ_ERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS14F11( ref DSHMSG smsg, ref TOBJ_INFO info );

        /// <summary>
        /// Same byte[] pinfo form as DshEncodeS14F9.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS14F11( ref DSHMSG smsg, byte[] buff, int bufflen,
            byte[] pinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshMakeS14F11Response( ref TOBJ_INFO pinfo, 
            ref TOBJ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        /// <summary>
        /// objid, objspec and objtype as byte[] here, string in the next overload; attr_count sizes
        /// the attributes placed with DshPutCjAttrInfo.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjInfo( ref TOBJ_INFO info, byte[] objid, byte[] objspec, 
            byte[] objtype, int attr_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjInfo( ref TOBJ_INFO info, string objid, string objspec, 
            string objtype, int attr_count );

        /// <summary>
        /// Eight overloads share one export. The third argument reaches native code as an IntPtr,
        /// the address of a string's ANSI copy, an int value, or the address of one of five struct
        /// types, so the native side tells them apart only through attr_index.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, IntPtr attr_info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, string attr_info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, int attr_info );

        /// <summary>
        /// Passing a struct by ref hands over its address. If TCJ_TEXT_INFO is not blittable, that
        /// address belongs to a temporary native copy that exists only during the call, so an
        /// address kept past the call would point at freed memory.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, ref TCJ_TEXT_INFO attr_info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, ref TVOID_LIST attr_info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, ref TPAUSE_EVENT attr_info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, ref TCTRL_SPEC attr_info );

        /// <summary>
        /// TPRJ_STATE_LIST here is the same type that DshDecodeS16F20 fills.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjAttrInfo( ref TOBJ_INFO info, int attr_index, ref TPRJ_STATE_LIST attr_info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTMTRL_OUT_STAT( ref TMTRL_OUT_STAT info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTMTRL_OUT_SPEC( ref TMTRL_OUT_SPEC info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTCTRL_SPEC( ref TCTRL_SPEC info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTCJ_TEXT_INFO( ref TCJ_TEXT_INFO info );

        /// <summary>
        /// Three release exports take TVOID_LIST, and the element type is not part of the
        /// signature. By name, each pairs with DshPutCjVoidList_TMTRL_OUT_STAT,
        /// DshPutCjVoidList_TMTRL_OUT_SPEC or DshPutCjVoidList_TCTRL_SPEC respectively.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeMtrlOutByStatus( ref TVOID_LIST info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeMtrlOutSpec( ref TVOID_LIST info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeProcessingCtrlSpec( ref TVOID_LIST info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTPAUSE_EVENT( ref TPAUSE_EVENT info );

        /// <summary>
        /// void_count sizes the list; elements are added one per DshPutCjVoidList call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjVoidList( ref TVOID_LIST info, int void_count );

        /// <summary>
        /// Untyped byte[] element, pinned for the call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjVoidList( ref TVOID_LIST info, byte[] void_info );

        /// <summary>
        /// Typed adders, one for each of the three element structs, each passed by ref.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjVoidList_TMTRL_OUT_STAT( ref TVOID_LIST info, ref TMTRL_OUT_STAT void_info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjVoidList_TMTRL_OUT_SPEC( ref TVOID_LIST info, ref TMTRL_OUT_SPEC minfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjVoidList_TCTRL_SPEC( ref TVOID_LIST info, ref TCTRL_SPEC minfo );

        /// <summary>
        /// text_count sizes the text list; lines are added with DshPutCjTextInfo.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjTextInfo( ref TCJ_TEXT_INFO info, int text_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjTextInfo( ref TCJ_TEXT_INFO info, byte[] text );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjTextInfo( ref TCJ_TEXT_INFO info, string text );

        /// <summary>
        /// mtrl_status as int, carid as byte[] or string; slot_count sizes the slot ids added with
        /// DshPutCjMtrlOutByStatus.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjMtrlOutByStatus( ref TMTRL_OUT_STAT info, int mtrl_status, byte[] carid, int slot_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjMtrlOutByStatus( ref TMTRL_OUT_STAT info, int mtrl_status, string carid, int slot_count );

        /// <summary>
        /// Adds one slot id as an int per call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjMtrlOutByStatus( ref TMTRL_OUT_STAT info, int slotid );

        /// <summary>
        /// Separate source and destination carriers, each with its own slot count.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjMtrlOutSpec( ref TMTRL_OUT_SPEC info, byte[] src_carid, int src_slot_count, byte[] dst_carid, int dst_slot_count  );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjMtrlOutSpec( ref TMTRL_OUT_SPEC info, string src_carid, int src_slot_count, string dst_carid, int dst_slot_count  );

        /// <summary>
        /// Three entry points: a source and destination pair, source only, or destination only.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjMtrlOutSpec( ref TMTRL_OUT_SPEC info, int src_slotid, int dst_slotid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjMtrlOutSpecSrc( ref TMTRL_OUT_SPEC info, int src_slotid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjMtrlOutSpecDst( ref TMTRL_OUT_SPEC info, int dst_slotid );

        /// <summary>
        /// prjobid plus ctrl_rule_count and out_rule_count, which size the lists filled by
        /// DshPutCjCtrlRuleInfo and DshPutCjOutRuleInfo.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjProcessCtrlSpec( ref TCTRL_SPEC info, byte[] prjobid, int ctrl_rule_count, int out_rule_count  );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjProcessCtrlSpec( ref TCTRL_SPEC info, string prjobid, int ctrl_rule_count, int out_rule_count  );

        /// <summary>
        /// Named rule with fmt, asize and value; the string-name overload takes an IntPtr value.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjCtrlRuleInfo( ref TCTRL_SPEC info, byte[] name, int fmt, int asize, byte[] value );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjCtrlRuleInfo( ref TCTRL_SPEC info, string name, int fmt, int asize, IntPtr value );

        /// <summary>
        /// Output rules are keyed by an int status instead of a name.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjOutRuleInfo( ref TCTRL_SPEC info, int status, int fmt, int asize, byte[] value );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjOutRuleInfo( ref TCTRL_SPEC info, int status, int fmt, int asize, IntPtr value );

        /// <summary>
        /// prj_count sizes the list; each DshPutCjPRJobStatus adds a prjid with its state.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjPRJobStatusList( ref TPRJ_STATE_LIST info, int prj_count );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjPRJobStatus( ref TPRJ_STATE_LIST info, byte[] prjid, int state );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjPRJobStatus( ref TPRJ_STATE_LIST info, string prjid, int state );

        /// <summary>
        /// ce_count sizes the pause-event list.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitCjPauseEvent( ref TPAUSE_EVENT info, int ce_count );

        /// <summary>
        /// ceid is int here while DshInitTCE_LINK takes uint. Values above int.MaxValue
        /// (2147483647) need an unchecked cast: unchecked((int)3000000000u) gives -1294967296,
        /// which carries the same 32 bits.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutCjPauseEvent( ref TPAUSE_EVENT info, int ceid );

        /// <summary>
        /// S14F10 decodes into TOBJ_S14_ERR_INFO, also used by DshDecodeS14F1XAttr and
        /// DshDecodeS14F12.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS14F10( ref DSHMSG smsg, ref TOBJ_S14_ERR_INFO erinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTOBJ_S14_ERR_INFO( ref TOBJ_S14_ERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTOBJ_ATTR_INFO( ref TOBJ_ATTR_INFO ainfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeTOBJ_ATTR( ref DSHMSG smsg, ref TOBJ_ATTR_INFO info );

        /// <summary>
        /// Same target type as DshDecodeS14F10.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS14F1XAttr( ref DSHMSG smsg, ref TOBJ_S14_ERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeTOBJ_ATTR_INFO( ref DSHMSG smsg, ref TOBJ_ATTR_INFO ainfo ); 

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS14F12( ref DSHMSG smsg, ref TOBJ_S14_ERR_INFO erinfo );

        /// <summary>
        /// Decodes one TERR_INFO from the message; DshDecodeTERR_INFO_LIST further down handles
        /// several.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeTERR_INFO( ref DSHMSG smsg, ref TERR_INFO erinfo );

        // Client Objects

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshSetObjTypeName( int index, byte[] name );

        /// <summary>
        /// Object type names and indexes map through a native table; only byte[] forms are declared
        /// for these two.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshGetObjTypeIndex( byte[] objtype );

        /// <summary>
        /// Raw pointer return; convert it with Marshal.PtrToStringAnsi, which yields null for
        /// IntPtr.Zero.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern IntPtr   DshGetCjObjAttrIdByIndex( int index );

        /// <summary>
        /// string lookup in the same table whose byte[] form appears as DshGetObjAttrIdIndex under
        /// a different export name.
        /// </summary>
        [DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
       public static extern int     DshGetCjObjAttrIdIndex( string attrid );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshGetObjAttrIdIndex( byte[] attrid );


        /// <summary>
        /// Sets the name at index; byte[] and string forms share one export.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshSetCjObjAttrIdName( int index, byte[] name );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshSetCjObjAttrIdName( int index, string name );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshSetCjCmdName( int index, byte[] name );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshSetCjCmdName( int index, string name );

        /// <summary>
        /// Reverse lookup for command names set with DshSetCjCmdName.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshGetCjCmdIndex( byte[] cmd );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshGetCjCmdIndex( string cmd );

        /// <summary>
        /// Substrate tables have only byte[] forms declared here.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshSetSubstObjAttrIdName( int index, byte[] name );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int    DshSetSubstCmdName( int index, byte[] name );


        /// <summary>
        /// Reverse lookup for names set through DshSetSubstCmdName.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int     DshGetSubstCmdIndex( byte[] cmd );

		// S14F19,20

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeS14F19_Rtc( ref DSHMSG smsg, ref TRACT_INFO info );

        /// <summary>
        /// Shares its argument type with DshFreeTRACT_INFO. Which one fits depends on native
        /// behavior that this declaration does not express.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTRACT_INFO_ALL( ref TRACT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTRACT_INFO( ref TRACT_INFO info );

		/// <summary>
		/// The reply takes only the error struct, with no TRACT_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshMakeS14F19_RtcResponse( 
			ref TRACT_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTRACT_INFO( ref TRACT_INFO dinfo, ref TRACT_INFO sinfo );

        /// <summary>
        /// opid and action_index are ints, objspec is byte[] or string, and spcount sizes the
        /// parameters placed with DshPutTRACT_PARA_INFO.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTRACT_INFO( ref TRACT_INFO info, int opid, byte[] objspec, 
			int action_index, int spcount );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTRACT_INFO( ref TRACT_INFO info, int opid, string objspec, 
            int action_index, int spcount );

        /// <summary>
        /// byte[], IntPtr and int forms of spval share one export, so sp_index is what tells the
        /// native side whether it received a pointer or a value.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRACT_PARA_INFO( ref TRACT_INFO info, int sp_index, byte[] spval );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRACT_PARA_INFO( ref TRACT_INFO info, int sp_index, IntPtr spval );

        /// <summary>
        /// The int form sends the value itself rather than an address.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRACT_PARA_INFO( ref TRACT_INFO info, int sp_index, int spval );

        /// <summary>
        /// Sends a TRACT_INFO built by the init and put calls above.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS14F19_Rtc( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TRACT_INFO info );

		// S14F20

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeS14F20_Rtc( ref DSHMSG smsg, ref TRACT_ERR_INFO erinfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshFreeTRACT_ERR_INFO( ref TRACT_ERR_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTRACT_ERR_INFO( ref TRACT_ERR_INFO info, ref TRACT_ERR_INFO sinfo );

        /// <summary>
        /// linkid is uint, while svcack, sp_count and err_count are int.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitTRACT_ERR_INFO( ref TRACT_ERR_INFO erinfo, 
            int svcack, uint linkid, int sp_count, int err_count );

        /// <summary>
        /// Parameter values for the error reply, by sp_index, as byte[] or IntPtr.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRACT_ERR_INFO_PARA( ref TRACT_ERR_INFO erinfo, 
            int sp_index, byte[] spval );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRACT_ERR_INFO_PARA( ref TRACT_ERR_INFO erinfo, 
            int sp_index, IntPtr spval );

        /// <summary>
        /// errtext is byte[] only in this family.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutTRACT_ERR_INFO( ref TRACT_ERR_INFO erinfo, 
            int errcode, byte[] errtext );

        // S14F17,18

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshCopyTRTC_INFO( ref TRTC_INFO info, ref TRTC_INFO sinfo );

        /// <summary>
        /// Shares its argument type with DshFreeTRTC_INFO, like the TRACT pair above.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRTC_INFO_ALL( ref TRTC_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeTRTC_INFO( ref TRTC_INFO info );

        /// <summary>
        /// rtcid, location and rtc_type as byte[]; expo_count, q_time, id_status and alloc_status
        /// are positional ints.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitRtcInfo( ref TRTC_INFO info, byte[] rtcid, int expo_count, int q_time, 
			int id_status, int alloc_status, byte[] location, byte[] rtc_type );

        /// <summary>
        /// Init and Term take no arguments, so the table they act on is held natively; the managed
        /// class keeps none. DshGetSvcNameIndex and DshSetSvcName below work on it by name.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitSvcNameTab();

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshTermSvcNameTab();

		/// <summary>
		/// Only byte[] forms are declared for the service-name lookup and set.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetSvcNameIndex( byte[] ca_action );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshSetSvcName( int index, byte[] name );

        /// <summary>
        /// Same argument-free Init and Term pair for the parameter-name table used by
        /// DshGetSpNameIndex and DshSetSpName.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshInitSvParaNameTab();

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshTermSvParaNameTab();

		/// <summary>
		/// byte[] only, like the service-name calls.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshGetSpNameIndex( byte[] attrid );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshSetSpName( int index, byte[] name );

		/// <summary>
		/// S14F19 decodes into TS14F19_INFO. Its nested TGSV_PARA entries have a separate release
		/// export, DshFreeTGSV_PARA.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS14F19( ref DSHMSG smsg, ref TS14F19_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshCopyTS14F19_INFO( ref TS14F19_INFO dinfo, ref TS14F19_INFO sinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTS14F19_INFO( ref TS14F19_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTGSV_PARA( ref TGSV_PARA pinfo );

		/// <summary>
		/// The reply takes only a TS14F20_ERR_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshMakeS14F19Response( ref TS14F20_ERR_INFO erinfo, 
			ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCopyTS14F20_ERR_INFO( 
			ref TS14F20_ERR_INFO dinfo, ref TS14F20_ERR_INFO sinfo );

		/// <summary>
		/// opid is uint; objspec and svcname are byte[]; spcount sizes the entries added with
		/// DshPutTS14F19_SP_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshInitTS14F19_INFO( ref TS14F19_INFO info, uint opid, 
			byte[] objspec, byte[] svcname, int spcount );

		/// <summary>
		/// Named parameter with fmt, size and a byte[] value; nothing ties size to spval.Length.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutTS14F19_SP_INFO( ref TS14F19_INFO info, byte[] spname, 
			int fmt, int size, byte[] spval );

		/// <summary>
		/// Parameter order is svcack, linkid, sp_count, err_count; DshInitTS14F21_INFO uses a
		/// different order for similar values.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitTS14F20_ERR_INFO( ref TS14F20_ERR_INFO erinfo, 
			int svcack, uint linkid, int sp_count, int err_count );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTS14F20_SP_INFO( ref TS14F20_ERR_INFO erinfo, 
			byte[] spname, int fmt, int size, byte[] spval );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTS14F20_ERR_INFO( ref TS14F20_ERR_INFO erinfo, 
			int errcode, byte[] errtext );

		/// <summary>
		/// Sends a TS14F19_INFO built by the init and put calls above.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshEncodeS14F19( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TS14F19_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS14F20( ref DSHMSG smsg, ref TS14F20_ERR_INFO erinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTS14F20_ERR_INFO( ref TS14F20_ERR_INFO info );

		// S14F21,22
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS14F21( ref DSHMSG smsg, ref TS14F21_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTS14F21_INFO( ref TS14F21_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCopyTS14F21_INFO( ref TS14F21_INFO dinfo, ref TS14F21_INFO sinfo );

		/// <summary>
		/// Sends a TS14F21_INFO built with DshInitTS14F21_INFO and the put calls below it.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshEncodeS14F21( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TS14F21_INFO info );

		/// <summary>
		/// dataack is an int, unlike the byte acks of streams 5 to 7.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS14F21Response( int dataack, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// Order here is opid, linkid, spcount, svcack, errcount. spcount, svcack and errcount are
		/// all int, so swapping any two of them compiles without warning.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTS14F21_INFO( 
			ref TS14F21_INFO info, uint opid, uint linkid, int spcount, int svcack, int errcount );

		/// <summary>
		/// byte[] name and value with fmt and size.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutTS14F21_SP_INFO( ref TS14F21_INFO info, byte[] spname, 
			int fmt, int size, byte[] spval );

		/// <summary>
		/// errtext is byte[] only.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutTS14F21_ERR_INFO( ref TS14F21_INFO info, 
			int errcode, byte[] errtext );

        // Stream 15

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS15F3( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TRCP_ACT_INFO info );

        /// <summary>
        /// Recipe action decode into TRCP_ACT_INFO, the same type DshEncodeS15F3 sends.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS15F3( ref DSHMSG smsg, ref TRCP_ACT_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTRCP_ACT_INFO( ref TRCP_ACT_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCopyTRCP_ACT_INFO( ref TRCP_ACT_INFO dinfo, ref TRCP_ACT_INFO sinfo );

		/// <summary>
		/// Full reply form taking the decoded recipe action and a TRCP_ERR_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS15F3Response( ref TRCP_ACT_INFO pinfo, 
			ref TRCP_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// Routed to DshMakeS15F3ResponseExt when only the error info is supplied.
		/// </summary>
		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS15F3ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS15F3Response( 
			ref TRCP_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

        // S15F5,6
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshDecodeS15F5( ref DSHMSG smsg, ref TRCP_RENAME_INFO info );

		/// <summary>
		/// Rename info has its own free and copy exports.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTRCP_RENAME_INFO( ref TRCP_RENAME_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCopyTRCP_RENAME_INFO( ref TRCP_RENAME_INFO dinfo, ref TRCP_RENAME_INFO sinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS15F5Response( ref TRCP_RENAME_INFO pinfo, 
			ref TRCP_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS15F5ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS15F5Response(ref TRCP_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		// Stream 15F8
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshDecodeS15F8( ref DSHMSG smsg, ref TRCP_S15F8_INFO erinfo );

		/// <summary>
		/// S15F8 decodes into TRCP_S15F8_INFO, released by its own export.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTRCP_S15F8_INFO( ref TRCP_S15F8_INFO info );

		// Stream 15F13,14
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeS15F13( ref DSHMSG smsg, ref TRCP_INFO info, ref int updt_flag );

		/// <summary>
		/// updt_flag goes in by value here and comes back by ref from DshDecodeS15F13, so a decoded
		/// flag can be passed straight through when re-encoding.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshEncodeS15F13( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TRCP_INFO rinfo, int updt_flag );

		/// <summary>
		/// Full reply form taking the recipe and its error info.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshMakeS15F13Response( ref TRCP_INFO pinfo, 
			ref TRCP_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS15F13ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS15F13Response( 
			ref TRCP_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeTRCP_ERR_INFO( ref TRCP_ERR_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeTRCP_INFO( ref TRCP_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeTRCP_PARA( ref TRCP_PARA info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCopyTRCP_INFO( ref TRCP_INFO info, ref TRCP_INFO sinfo );

		/// <summary>
		/// Returns void, so this copy reports no status.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshCopyTRCP_PARA( ref TRCP_PARA info, ref TRCP_PARA sinfo );

		// Stream 15F17,18
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshMakeS15F17Response( ref TRCP_INFO pinfo, 
			ref TRCP_ERR_INFO erinfo, int sect, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// Routed to DshMakeS15F17ResponseExt. It takes a TRCP_S15F18_INFO instead of the
		/// TRCP_INFO, TRCP_ERR_INFO and sect triple of the other overload.
		/// </summary>
		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS15F17ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int  DshMakeS15F17Response( ref TRCP_S15F18_INFO erinfo, 
			ref DSHMSG smsg, byte[] buff, int buff_size );

		// Stream 15F131,132
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshDecodeS15F131( ref DSHMSG smsg, 
			ref TRCP_INFO info );

		/// <summary>
		/// Encodes a TRCP_INFO into a caller buffer; DshEncodeRcp below takes no buffer.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshEncodeS15F131( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TRCP_INFO rinfo );

		/// <summary>
		/// No buffer arguments; output space comes from the DSHMSG or the native side.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshEncodeRcp( ref DSHMSG smsg, ref TRCP_INFO rinfo );

		// Stream S15F5X
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS15F5X( ref DSHMSG smsg, byte[] rcpid, byte[] new_rcpid );

		/// <summary>
		/// rcpid and new_rcpid are byte[] with no terminator added by the marshaller; the decode
		/// above takes the same two as pinned output arrays without sizes.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshEncodeS15F5X( ref DSHMSG smsg, byte[] buff, int bufflen,
			byte[] rcpid, byte[] new_rcpid );

		/// <summary>
		/// rcpspec and rcpbody as byte[] or string; para_count sizes the parameters added with
		/// DshPutRcpPara.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitRcpInfo( ref TRCP_INFO info, byte[] rcpspec, byte[] rcpbody, int para_count );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitRcpInfo( ref TRCP_INFO info, string rcpspec, string rcpbody, int para_count );

		/// <summary>
		/// para_fmt and para_size describe rcpparval; nothing on the managed side checks them.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutRcpPara( ref TRCP_INFO info, byte[] rcpparnm, int para_fmt, int para_size, byte[] rcpparval );

		/// <summary>
		/// String name with an IntPtr value, the usual mix for unmanaged data.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutRcpPara( ref TRCP_INFO info, string rcpparnm, int para_fmt, int para_size, IntPtr rcpparval );

		// Recipe Error Message S15FA = 250
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS15FRsp( ref DSHMSG smsg, ref TRCP_ERR_INFO erinfo );

		// Stream S15F17,18

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshDecodeS15F17( ref DSHMSG smsg, ref TRCP_RETRIEVE_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshFreeTRCP_RETRIEVE_INFO( ref TRCP_RETRIEVE_INFO info );

		/// <summary>
		/// S15F18 decodes into the same TRCP_S15F18_INFO that the Ext S15F17 reply sends.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS15F18( ref DSHMSG smsg, ref TRCP_S15F18_INFO info );

		// decode S15F18 S15F17
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeTRCP_SECNM( ref DSHMSG smsg, byte[] buff, ref TRCP_SECNM info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTRCP_S15F18_INFO( ref TRCP_S15F18_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern  void DshFreeTRCP_SECNM( ref TRCP_SECNM info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTRCP_ATTR( ref TRCP_ATTR info );

		/// <summary>
		/// Six ints and one text value in a fixed order: q_count, r_count, rcpbody, s_count, rmack,
		/// err_count. A swap among the ints compiles silently.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshInitTRCP_S15F18_INFO( 
			ref TRCP_S15F18_INFO info, int q_count, int r_count, 
			byte[] rcpbody, int s_count, int rmack, int err_count );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshInitTRCP_S15F18_INFO( 
			ref TRCP_S15F18_INFO info, int q_count, int r_count, 
			string rcpbody, int s_count, int rmack, int err_count );

		/// <summary>
		/// The M_SECNM and SECNM variants take the same arguments but are separate exports.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTRCP_S15F18_M_SECNM_INFO( 
			ref TRCP_S15F18_INFO info, string rcpsecname, int attrcount );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTRCP_S15F18_SECNM_INFO( 
			ref TRCP_S15F18_INFO info, string rcpsecname, int attrcount );

		/// <summary>
		/// This form takes no order, while DshPutTRCP_SECNM_ATTR below adds an int order before
		/// attrid.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutTRCP_M_SECNM_ATTR( 
			ref TRCP_S15F18_INFO info, string attrid, int fmt, int size, IntPtr val );

		/// <summary>
		/// order, attrid, fmt, size and an IntPtr value; the value's memory stays the caller's.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutTRCP_SECNM_ATTR( 
			ref TRCP_S15F18_INFO info, int order, string attrid, int fmt, int size, IntPtr val );

		/// <summary>
		/// errtext is a string copied to ANSI for the call.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutTRCP_S15F18_ERR( 
			ref TRCP_S15F18_INFO info, int errcode, string errtext );

		// Stream 15F10,11
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS15F10( ref DSHMSG smsg, ref TRCP_S15F10_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTRCP_S15F10_INFO( ref TRCP_S15F10_INFO info );

		/// <summary>
		/// buff is pinned and unsized, and list with count follows the element-0 rule described for
		/// DshPutTERR_INFO_LIST.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeTERR_INFO_LIST( ref DSHMSG smsg, 
			byte[] buff, ref TERR_INFO list, int count );

		/// <summary>
		/// rmack and errcount are set first; errors follow through DshPutTRCP_ERR_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitTRCP_ERR_INFO( 
			ref TRCP_ERR_INFO obj_errinfo, int rmack, int errcount );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutTRCP_ERR_INFO( 
			ref TRCP_ERR_INFO errinfo, int errcode, byte[] errtext );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshPutTRCP_ERR_INFO( 
			ref TRCP_ERR_INFO errinfo, int errcode, string errtext );

		// Stream 16,PRJOB Message Functions
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS16F11( ref DSHMSG smsg, ref TPRJ_INFO info );

		/// <summary>
		/// S16F15 decodes a TPRJ_LIST, while S16F11 decodes a single TPRJ_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS16F15( ref DSHMSG smsg, ref TPRJ_LIST tlist );

		/// <summary>
		/// Takes both a TPRJ_INFO and a TPRJ_LIST plus an int, covering both shapes in one export.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodePrj( ref DSHMSG smsg, ref TPRJ_INFO info, ref TPRJ_LIST tlist, int lx );

		/// <summary>
		/// Single-job and list encoders both use the buff and bufflen scheme.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS16F11( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TPRJ_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshEncodeS16F15( ref DSHMSG smsg, byte[] buff, int bufflen,
            ref TPRJ_LIST plist );

		/// <summary>
		/// No buffer arguments, like the other buffer-less encoders.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshEncodePrj( ref DSHMSG smsg, ref TPRJ_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCopyTPRJ_LIST( ref TPRJ_LIST list, ref TPRJ_LIST slist );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCopyTPRJ_INFO( ref TPRJ_INFO info, ref TPRJ_INFO sinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPRJ_LIST( ref TPRJ_LIST list );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPRJ_INFO( ref TPRJ_INFO info );

		/// <summary>
		/// Full reply form taking the decoded job and its error info.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F11Response( ref TPRJ_INFO pinfo, 
			ref TPRJ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS16F11ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F11Response( 
			ref TPRJ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// List reply: the full form takes the TPRJ_LIST, and the Ext form below takes only the
		/// error info.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F15Response( ref TPRJ_LIST pinfo, 
			ref TPRJ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS16F15ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F15Response( 
			ref TPRJ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// Returns void and takes the error info and the job list by ref; no status comes back.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshCopyPrjObId( ref TPRJ_ERR_INFO erinfo, ref TPRJ_LIST plist );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeTPRJ_ERR_INFO( ref TPRJ_ERR_INFO info );

		/// <summary>
		/// prj_count, acka and errcount are positional ints.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshInitTPRJ_ERR_INFO( ref TPRJ_ERR_INFO errinfo, 
			int prj_count, int acka, int errcount );

		/// <summary>
		/// prjid as byte[] here and string in the next overload.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTPRJ_ERR_PRJID( ref TPRJ_ERR_INFO errinfo, byte[] prjid );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTPRJ_ERR_PRJID( ref TPRJ_ERR_INFO errinfo, string prjid );

		/// <summary>
		/// errtext as byte[] here and string in the next overload.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTPRJ_ERR_INFO( ref TPRJ_ERR_INFO errinfo, 
			int errcode, byte[] errtext );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTPRJ_ERR_INFO( ref TPRJ_ERR_INFO errinfo, 
			int errcode, string errtext );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitPrjInfo( 
			ref TPRJ_INFO info, byte[] prjobid, int mf, int cj_index, int m_count, 
			int prrecipemethod/*=0*/, int prprocessstart/*=0*/, int ceid_count /*=0*/ );

		/// <summary>
		/// String overload of the same export; the same rule about passing every argument applies.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitPrjInfo( 
			ref TPRJ_INFO info, string prjobid, int mf, int cj_index, int m_count, 
			int prrecipemethod/*=0*/, int prprocessstart/*=0*/, int ceid_count /*=0*/ );

		/// <summary>
		/// Returns void, so attaching the recipe gives no managed-visible status.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshPutPrjRcpInfo( ref TPRJ_INFO info, ref TRCP_INFO rcp_info );

		/// <summary>
		/// Carrier info goes by ref, and the int result reports the outcome.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutPrjCarInfo( ref TPRJ_INFO info, ref TCAR_INFO cinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutPrjMid( ref TPRJ_INFO info, byte[] mid );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutPrjMid( ref TPRJ_INFO info, string mid );

		/// <summary>
		/// ceid as int, with the same unchecked-cast rule as DshPutCjPauseEvent.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshPutPrjPauseCeid( ref TPRJ_INFO info, int ceid );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshInitTPRJ_LIST( ref TPRJ_LIST list, int prj_count );

		/// <summary>
		/// Adds a TPRJ_INFO by ref after DshInitTPRJ_LIST sized the list.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshAddTPRJ_LIST( ref TPRJ_LIST list, ref TPRJ_INFO prj_info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS16FRsp( ref DSHMSG smsg, ref TPRJ_ERR_INFO erinfo );

		/// <summary>
		/// S16F20 decodes into TPRJ_STATE_LIST, the same type DshPutCjAttrInfo accepts.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshDecodeS16F20( ref DSHMSG smsg, ref TPRJ_STATE_LIST list );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshFreeTPRJ_STATE_LIST( ref TPRJ_STATE_LIST list );

		// Stream 16F5,6
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeS16F5( ref DSHMSG smsg, ref TPRJ_CMD_INFO info );

		/// <summary>
		/// Sends a TPRJ_CMD_INFO built with DshInitTPRJ_CMD_INFO and DshAddTPRJ_CMD_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshEncodeS16F5( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TPRJ_CMD_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeTPRJ_CMD_INFO( ref TPRJ_CMD_INFO info );

		/// <summary>
		/// Full reply form with the decoded job command.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F5Response( ref TPRJ_CMD_INFO info, 
			ref TPRJ_CMD_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// Routed to DshMakeS16F5ResponseExt for the error-info-only call.
		/// </summary>
		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS16F5ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F5Response( 
			ref TPRJ_CMD_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCopyTPRJ_CMD_INFO( ref TPRJ_CMD_INFO dinfo, ref TPRJ_CMD_INFO sinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshFreeTPRJ_CMD_ERR_INFO( ref TPRJ_CMD_ERR_INFO info );

		/// <summary>
		/// prjobid, acka and errcount are set first; errors follow through DshPutTPRJ_CMD_ERR_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTPRJ_CMD_ERR_INFO( ref TPRJ_CMD_ERR_INFO errinfo, 
			byte[] prjobid, int acka, int errcount );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTPRJ_CMD_ERR_INFO( ref TPRJ_CMD_ERR_INFO errinfo, 
			string prjobid, int acka, int errcount );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTPRJ_CMD_ERR_INFO( ref TPRJ_CMD_ERR_INFO errinfo, 
			int errcode, byte[] errtext );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshPutTPRJ_CMD_ERR_INFO( ref TPRJ_CMD_ERR_INFO errinfo, 
			int errcode, string errtext );

		/// <summary>
		/// prjobid and cmd as byte[] or string; cp_count sizes the parameters added afterwards.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTPRJ_CMD_INFO( ref TPRJ_CMD_INFO info, byte[] prjobid, 
			byte[] cmd, int cp_count );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTPRJ_CMD_INFO( ref TPRJ_CMD_INFO info, string prjobid,
			string cmd, int cp_count );

		/// <summary>
		/// byte[] name and value; the string-name overload takes an IntPtr value.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshAddTPRJ_CMD_INFO( ref TPRJ_CMD_INFO info, byte[] cpname,
            int cpval_fmt, int cpval_size, byte[] cpval);

		/// <summary>
		/// The IntPtr cpval memory stays the caller's to release.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshAddTPRJ_CMD_INFO( 
			ref TPRJ_CMD_INFO info, string cpname, int cpval_fmt, int cpval_size, IntPtr cpval);

		// Stream S16F6
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeS16F6( ref DSHMSG smsg, ref TPRJ_CMD_ERR_INFO info );

		// Stream 16F17,18
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeS16F17( ref DSHMSG smsg, ref TPRJ_DEQ_INFO info );

		/// <summary>
		/// Sends a TPRJ_DEQ_INFO built with DshInitTPRJ_DEQ_INFO and DshAddTPRJ_DEQ_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshEncodeS16F17( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TPRJ_DEQ_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPRJ_DEQ_INFO( ref TPRJ_DEQ_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F17Response( ref TPRJ_DEQ_INFO info, 
			ref TPRJ_DEQ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// Routed to DshMakeS16F17ResponseExt; this form takes a TPRJ_ERR_INFO, the error type of
		/// the S16F11 and S16F15 replies, not TPRJ_DEQ_ERR_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS16F17ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F17Response( 
			ref TPRJ_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCopyTPRJ_DEQ_INFO( ref TPRJ_DEQ_INFO dinfo, ref TPRJ_DEQ_INFO sinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshFreeTPRJ_DEQ_ERR_INFO( ref TPRJ_DEQ_ERR_INFO info );

		/// <summary>
		/// Takes the request and its error info together, both by ref.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshDeqPrjId( ref TPRJ_DEQ_INFO info, 
			ref TPRJ_DEQ_ERR_INFO erinfo  );

		/// <summary>
		/// The error info comes first and the request second, the reverse of DshDeqPrjId's order.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitTPRJ_DEQ_ERR_INFO( ref TPRJ_DEQ_ERR_INFO errinfo, 
			ref TPRJ_DEQ_INFO info, int acka, int errcount );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void DshInitTPRJ_DEQ_INFO( ref TPRJ_DEQ_INFO info, int prj_count );

		/// <summary>
		/// prjid as byte[] here and string in the next overload.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshAddTPRJ_DEQ_INFO( ref TPRJ_DEQ_INFO info, byte[] prjid );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshAddTPRJ_DEQ_INFO( ref TPRJ_DEQ_INFO info, string prjid );

		// Stream 16,27-28
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshDecodeS16F27( ref DSHMSG smsg, ref TCJ_CMD_INFO info );

		/// <summary>
		/// Sends a TCJ_CMD_INFO built with DshInitTCJ_CMD_INFO and DshAddTCJ_CMD_INFO.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int  DshEncodeS16F27( ref DSHMSG smsg, byte[] buff, int bufflen,
			ref TCJ_CMD_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeTCJ_CMD_INFO( ref TCJ_CMD_INFO info );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F27Response( ref TCJ_CMD_INFO info, 
			ref TCJ_CMD_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		/// <summary>
		/// Routed to DshMakeS16F27ResponseExt for the error-info-only call.
		/// </summary>
		[ DllImport("dsheng4-64.dll", EntryPoint="DshMakeS16F27ResponseExt", CharSet=CharSet.Ansi) ]
		public static extern int DshMakeS16F27Response( 
			ref TCJ_CMD_ERR_INFO erinfo, ref DSHMSG smsg, byte[] buff, int buff_size );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCopyTCJ_CMD_INFO( ref TCJ_CMD_INFO dinfo, ref TCJ_CMD_INFO sinfo );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshFreeTCJ_CMD_ERR_INFO( ref TCJ_CMD_ERR_INFO info );

		/// <summary>
		/// Three overloads share one export, differing in err_flag (int or bool) and errtext
		/// (byte[], IntPtr or string).
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTCJ_CMD_ERR_INFO( ref TCJ_CMD_ERR_INFO errinfo, 
			int acka, int err_flag, int errcode, byte[] errtext );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTCJ_CMD_ERR_INFO( ref TCJ_CMD_ERR_INFO errinfo, 
			int acka, int err_flag, int errcode, IntPtr errtext );

		/// <summary>
		/// A bool marshals by default as a 4-byte Win32 BOOL, so true reaches the export as 1 and
		/// false as 0, matching what the int overload sends for those values.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTCJ_CMD_ERR_INFO( ref TCJ_CMD_ERR_INFO errinfo, 
			int acka, bool err_flag, int errcode, string errtext );

		/// <summary>
		/// ctljobid as byte[] or string; cmd is a plain int.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshInitTCJ_CMD_INFO( 
			ref TCJ_CMD_INFO info, byte[] ctljobid, int cmd );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void  DshInitTCJ_CMD_INFO( 
			ref TCJ_CMD_INFO info, string ctljobid, int cmd );


		/// <summary>
		/// byte[] name and value; the string-name overload takes an IntPtr value.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshAddTCJ_CMD_INFO( ref TCJ_CMD_INFO info, 
			byte[] cpname, int cpval_fmt, int cpval_size, byte[] cpval);

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshAddTCJ_CMD_INFO( ref TCJ_CMD_INFO info, 
			string cpname, int cpval_fmt, int cpval_size, IntPtr cpval);

		// Extend Data Type Processing

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void    DshFreeTBIN_DLIST(
			/* TBIN_DLIST */ IntPtr list );

		/// <summary>
		/// name is byte[] with no terminator added; id is uint.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int    DshAddBinDlist( 
			ref TBIN_DLIST list, int i, uint id, byte[] name );

        /// <summary>
        /// The parameter order puts the list before buff and bufflen.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeBinDlist( 
			ref DSHMSG smsg, ref TBIN_DLIST list, byte[] buff, int bufflen);

        /// <summary>
        /// Both DshFreeTBIN_DLIST and DshFreeTTEXT_DLIST take a raw IntPtr, while the add, encode
        /// and decode calls take the list by ref. A list held as a managed struct must therefore be
        /// reached through unmanaged memory, for example via Marshal.StructureToPtr, before it can
        /// be passed here.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void    DshFreeTTEXT_DLIST( 
			/* TTEXT_DLIST */ IntPtr list );

		/// <summary>
		/// id and name are both byte[] here.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int    DshAddTextDlist( 
			ref TTEXT_DLIST list, int i, byte[] id, byte[] name );

        /// <summary>
        /// Decodes into a TTEXT_DLIST by ref.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshDecodeTextDlist( 
			ref DSHMSG smsg, ref TTEXT_DLIST list);

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshEncodeTextDlist( 
			ref DSHMSG smsg, ref TTEXT_DLIST list, byte[] buff, int bufflen );

		// Utilities
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshSetupMsgForSend( 
			ref DSHMSG smsg, int s, int f, int wbit, byte[] buff, int len );

		/// <summary>
		/// DshSetupMsgForSend wraps an existing buffer rather than encoding one. The IntPtr form
		/// suits unmanaged memory that outlives the call; the byte[] form's array is pinned only
		/// while the call runs.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshSetupMsgForSend( 
			ref DSHMSG smsg, int s, int f, int wbit, IntPtr buff, int len );

		/// <summary>
		/// The ref overload passes the address of the caller's DSHMSG variable. The IntPtr overload
		/// suits a DSHMSG that already lives in unmanaged memory, such as one reached through a
		/// pointer from native code.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeMsg( ref DSHMSG smsg );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void   DshFreeMsg( IntPtr smsg );

		// GEM Interface
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshRegDefaultSxFyFunc( ref TPRI_PRO_INFO pri_pro_info_tab );

		/// <summary>
		/// A separate export from DshFreeMsg that takes the same ref DSHMSG argument.
		/// </summary>
		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void    U_FreeMsg( ref DSHMSG smsg );

        // this must execute last to send response
        
        [DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi)]
        public static extern  int DshResponseSxFy(uint trid, ref DSHMSG prmsg, eng_api.CallbackSendResponse callback);

        /// <summary>
        /// No length accompanies bb, so the buffer's capacity is settled outside this signature and
        /// has to cover whatever the native side writes.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void    DshGetSerialNo( IntPtr bb );

		[ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void    DshGetSerialNo( byte[] bb );

        /// <summary>
        /// Fourteen exports share the signature (string dir, int up_flag, ref TBACKUP_INFO info),
        /// one per data kind named in the suffix. dir crosses as an ANSI copy, so path characters
        /// outside the system code page become '?'.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupEcInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupSvInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupDvInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupRpInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupCeInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupPpInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupFppInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupRcpInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupCarInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupSubstInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupCjInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupPrjInfo( string dir,int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshCkBkupRtcInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int DshCkBkupPodInfo( string dir, int up_flag, ref TBACKUP_INFO info );

        /// <summary>
        /// Unlike most Free calls here, this one returns an int. It takes the same TBACKUP_INFO
        /// type that all fourteen DshCkBkup calls fill.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern int   DshFreeTBACKUP_INFO( ref TBACKUP_INFO info );

        /// <summary>
        /// The same int index appears in the start and stop calls. The unit of the float that
        /// DshStopPerformanceTimer returns is not stated by either declaration.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshStartPerformanceTimer( int index );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern float DshStopPerformanceTimer( int index );

        /// <summary>
        /// n and interval are plain ints; the declaration states no unit for interval.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
		public static extern void  DshBeep( int n, int interval );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshBeepAccept();

        /// <summary>
        /// buff is pinned and unsized, so it has to be large enough for the formatted text; fmt is
        /// byte[] here and string in the next overload.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFormatDateTime( byte[] buff, byte[] fmt );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFormatDateTime( byte[] buff, string fmt );

        /// <summary>
        /// Takes a single int and returns nothing.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshSetMemLeakCkFlag( int flag );

        /// <summary>
        /// Writes through a raw pointer: pos and max_size are plain ints the marshaller does not
        /// check against the block behind ptr.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int DshPutNullChar(
            IntPtr ptr, int pos, int max_size );

        /// <summary>
        /// Each list call takes TDshList by ref, so any state stored in the struct is updated in
        /// the caller's variable. Working on a copy leaves the original unchanged.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void 	DshInitList( ref TDshList list, 
            int max_list, int wtime );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void 	DshTermList( ref TDshList list );

        /// <summary>
        /// Three overloads reach one export: byte[] passes its pinned address, ref TMSG_QUEUE_INFO
        /// the struct's address, and IntPtr a raw pointer. The native side gets one pointer in
        /// every case, and with the first two it is valid only during the call.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshPutList( ref TDshList list, byte[] tab );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshPutList( ref TDshList list, ref TMSG_QUEUE_INFO minfo );

        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshPutList( ref TDshList list, IntPtr minfo );

        /// <summary>
        /// The byte[] form hands the native side the caller's array; the next overload instead
        /// receives a pointer written back through a ref IntPtr.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshGetList( ref TDshList list, byte[] tab );

        /// <summary>
        /// The pointer comes back by ref. DshFreeMem below takes the same IntPtr type.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshGetList( ref TDshList list, ref IntPtr minfo );

        /// <summary>
        /// Returns the count as int and takes the list by ref like the other list calls.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshListCount( ref TDshList list );

        /// <summary>
        /// byte[] only, mirroring the first DshPutList overload.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern int   DshPutBackList( ref TDshList list, byte[] tab );

        /// <summary>
        /// Takes a raw IntPtr; the runtime does no tracking of what it points to.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void DshFreeMem(
            IntPtr ptr );

        /// <summary>
        /// Takes a label, an address and a byte count. The address is not range-checked, so
        /// bytesize must not exceed the block behind ptr.
        /// </summary>
        [ DllImport("dsheng4-64.dll", CharSet=CharSet.Ansi) ]
        public static extern void hex_dump(
            string title, IntPtr ptr, int bytesize );

//===============================================================================
// User32.dll functions
//===============================================================================

        [DllImport("User32.dll")]
		public static extern IntPtr SendMessage(
            IntPtr hWnd,
            int msg, 
            int wp, 
            int lp );

        /// <summary>
        /// The four SendMessage overloads differ only in whether wParam and lParam are int or
        /// IntPtr; with no CharSet set, the runtime binds to SendMessageA. The call is synchronous:
        /// it returns after the target window's procedure has handled the message, and the IntPtr
        /// result is that procedure's return value.
        /// </summary>
        [DllImport("User32.dll")]
		public static extern IntPtr SendMessage(
            IntPtr hWnd,
            int msg, 
            IntPtr wp, 
            int lp );

        /// <summary>
        /// IntPtr in lParam lets a pointer, such as one from Marshal.StringToHGlobalAnsi, travel at
        /// full pointer width.
        /// </summary>
        [DllImport("User32.dll")]
		public static extern IntPtr SendMessage(
            IntPtr hWnd,
            int msg, 
            int wp, 
            IntPtr lp );

        /// <summary>
        /// Both parameters as IntPtr, for messages where each carries a pointer or handle.
        /// </summary>
        [DllImport("User32.dll")]
		public static extern IntPtr SendMessage(
            IntPtr hWnd,
            int msg, 
            IntPtr wp, 
            IntPtr lp );

        /// <summary>
        /// Binds to CreateMutexA under the default ANSI setting, so the byte[] name should be ANSI
        /// bytes ending in 0. own = true requests initial ownership for the calling thread; if a
        /// mutex with that name already exists, its handle is returned, own is ignored, and
        /// GetLastError reports ERROR_ALREADY_EXISTS (183). A null name creates an unnamed mutex,
        /// and failure returns IntPtr.Zero.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern IntPtr CreateMutex(
         IntPtr attr, bool own, byte[] name );

        /// <summary>
        /// String form of the same export; the marshaller supplies the ANSI conversion and
        /// terminator.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern IntPtr CreateMutex(
            IntPtr attr, bool own, string name );

        /// <summary>
        /// man_reset true keeps the event signaled until ResetEvent; false releases one waiter and
        /// resets automatically. init_state sets the starting state, and evt_name IntPtr.Zero gives
        /// an unnamed event. A failure returns IntPtr.Zero.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern IntPtr CreateEvent(
            int security,
            bool man_reset,
            bool init_state,
            IntPtr evt_name
            );

        /// <summary>
        /// Signals the event: for a manual-reset event every waiter is released and it stays
        /// signaled; for an auto-reset event one waiter is released and the state clears.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern bool SetEvent( IntPtr hevent );

        /// <summary>
        /// Clears a manual-reset event so later waits block again.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern bool ResetEvent( IntPtr hevent );

        /// <summary>
        /// t is in milliseconds, and 0xFFFFFFFF waits without limit; t = 5000 waits up to 5
        /// seconds. Results: 0 when signaled, 0x80 for an abandoned mutex, 0x102 on timeout,
        /// 0xFFFFFFFF on failure. A successful wait on a mutex gives the calling thread ownership.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern uint WaitForSingleObject( IntPtr h, uint t );

        /// <summary>
        /// Must come from the thread that owns the mutex. A mutex acquired twice by the same thread
        /// needs two releases before another thread's wait succeeds.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern void ReleaseMutex( IntPtr h );

        /// <summary>
        /// Closes mutex and event handles from the calls above; a named object is destroyed only
        /// after its last handle anywhere is closed.
        /// </summary>
        [DllImport("kernel32.dll")]
        public static extern bool CloseHandle( IntPtr h );

        [DllImport("kernel32.dll")]
        public static extern int GetLastError();

        /// <summary>
        /// Maps to RtlMoveMemory, which copies correctly even when source and destination overlap:
        /// copying 16 bytes from p to p + 4 shifts the data without corrupting it. Neither address
        /// is checked, so both blocks must hold inNumOfBytes bytes.
        /// </summary>
        [DllImport("Kernel32.Dll", EntryPoint="RtlMoveMemory")]
        public static extern void CopyMemory(
                IntPtr outDest,
                IntPtr inSrc,
                uint inNumOfBytes );

	}
}
