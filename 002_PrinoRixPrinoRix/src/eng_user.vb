''' <summary>
''' Defines integer constants in groups: FMT_ format codes for each kind of data item, index
''' constants for object types, attributes and actions, reserved-slot indexes, and control state
''' values. The FMT_ codes repeat: 44 serves VID, CEID, SVID, ECID, RPID, ALID, DATAID and both
''' length items. Each is still its own constant, so changing one entry affects only that item. The
''' other groups each count from 0 on their own, and numbers overlap freely between groups.
''' </summary>
Class eng_user
    Public Const FMT_VID As Integer = 44
    Public Const FMT_CEID As Integer = 44
    Public Const FMT_SVID As Integer = 44
    Public Const FMT_ECID As Integer = 44
    Public Const FMT_RPID As Integer = 44
    Public Const FMT_ALID As Integer = 44
    Public Const FMT_ALCD As Integer = 8
    Public Const FMT_DATAID As Integer = 44
    Public Const FMT_PTN As Integer = 41
    Public Const FMT_TALED As Integer = 9

    Public Const FMT_DATALENGTH As Integer = 44
    Public Const FMT_LENGTH As Integer = 44

    ''' <summary>
    ''' FMT_LIMITID shares 8 with FMT_ALCD, and PPID, PPBODY, TRID, CARID, PRJID and OBJID all share
    ''' 16.
    ''' </summary>
    Public Const FMT_LIMITID As Integer = 8
    Public Const FMT_PPID As Integer = 16
    Public Const FMT_PPBODY As Integer = 16

    Public Const FMT_TRID As Integer = 16

    Public Const FMT_SMPLN As Integer = 42

    Public Const FMT_CARID As Integer = 16
    Public Const FMT_PRJID As Integer = 16

    Public Const FMT_OBJID As Integer = 16

    ''' <summary>
    ''' MAX_OBJ_TYPE is 16, above the highest object index defined here, EN_xxx2 = 2.
    ''' </summary>
    Public Const MAX_OBJ_TYPE As Integer = 16

    Public Const EN_ControlJob As Integer = 0
    Public Const EN_xxx1 As Integer = 1
    Public Const EN_xxx2 As Integer = 2

    ''' <summary>
    ''' Attribute indexes run from 0 to 11 here, below MAX_CJ_ATTRID's 16. EN_ObjID takes 0, the
    ''' same value as EN_ControlJob in the separate object-type sequence above.
    ''' </summary>
    Public Const MAX_CJ_ATTRID As Integer = 16
    Public Const EN_ObjID As Integer = 0
    Public Const EN_CarrierInputSpec As Integer = 1
    Public Const EN_CurrentPRJob As Integer = 2
    Public Const EN_DataCollectionPlan As Integer = 3
    Public Const EN_MtrlOutByStatus As Integer = 4
    Public Const EN_MtrlOutSpec As Integer = 5
    Public Const EN_PauseSpec As Integer = 6
    Public Const EN_ProcessingCtrlSpec As Integer = 7
    Public Const EN_ProcessingOrderMgmt As Integer = 8
    Public Const EN_PRJobStatusList As Integer = 9
    Public Const EN_StartMethod As Integer = 10
    Public Const EN_State As Integer = 11

    ''' <summary>
    ''' Actions run from 0 to 11 and the attributes below run from 0 to 9, both under their MAX_
    ''' value of 16.
    ''' </summary>
    Public Const MAX_CA_ACTION As Integer = 16
    Public Const CA_Bind As Integer = 0
    Public Const CA_CancelBind As Integer = 1
    Public Const CA_CancelCarrier As Integer = 2
    Public Const CA_CancelCarrierAtPort As Integer = 3
    Public Const CA_CancelCarrierNotification As Integer = 4
    Public Const CA_CancelCarrierOut As Integer = 5
    Public Const CA_CarrierIn As Integer = 6
    Public Const CA_CarrierNotification As Integer = 7
    Public Const CA_CarrierOut As Integer = 8
    Public Const CA_CarrierReCreate As Integer = 9
    Public Const CA_CarrierRelease As Integer = 10
    Public Const CA_ProceedWithCarrier As Integer = 11

    Public Const MAX_CA_ATTRID As Integer = 16
    Public Const CA_ObjId As Integer = 0
    Public Const CA_Capacity As Integer = 1
    Public Const CA_CarrierAccessingStatus As Integer = 2
    Public Const CA_CarrierIDStatus As Integer = 3
    Public Const CA_ContentMap As Integer = 4
    Public Const CA_LocationID As Integer = 5
    Public Const CA_SlotMap As Integer = 6
    Public Const CA_SlotMapStatus As Integer = 7
    Public Const CA_SubStrateCount As Integer = 8
    Public Const CA_Usage As Integer = 9

    ''' <summary>
    ''' CEX_, ECX_ and SVX_ each count from 0 independently; for example, SVX_RSV_LIMIT_DIR is 10,
    ''' the eleventh slot of its sequence.
    ''' </summary>
    Public Const CEX_RSV_COMMUNICATING As Integer = 0
    Public Const CEX_RSV_SPOOL_END As Integer = 1
    Public Const CEX_RSV_LIMIT As Integer = 2

    Public Const ECX_RSV_MDLN As Integer = 0
    Public Const ECX_RSV_SOFTREV As Integer = 1
    Public Const ECX_RSV_SPOOL_MAX As Integer = 2
    Public Const ECX_RSV_SPOOL_OVERWRITE As Integer = 3

    Public Const ECX_RSV_INIT_COMMSTATE As Integer = 4
    Public Const ECX_RSV_SPOOL_ENABLE As Integer = 5

    Public Const SVX_RSV_CLOCK As Integer = 0
    Public Const SVX_RSV_COMMUNICATING As Integer = 1
    Public Const SVX_RSV_SPOOL_STATE As Integer = 2

    Public Const SVX_RSV_SPOOL_TOTAL As Integer = 3
    Public Const SVX_RSV_SPOOL_ACTUAL As Integer = 4

    Public Const SVX_RSV_SPOOL_STIME As Integer = 5
    Public Const SVX_RSV_SPOOL_FTIME As Integer = 6

    Public Const SVX_RSV_LIMIT_VID As Integer = 7
    Public Const SVX_RSV_LIMIT_DVVAL As Integer = 8
    Public Const SVX_RSV_LIMIT_ID As Integer = 9
    Public Const SVX_RSV_LIMIT_DIR As Integer = 10

    ''' <summary>
    ''' ST_CONTROL_ONLINE and ST_CONTROL_LOCAL are both 1, so a state value of 1 means either one
    ''' depending on which pair is being read.
    ''' </summary>
    Public Const ST_CONTROL_OFFLINE As Integer = 0
    Public Const ST_CONTROL_ONLINE As Integer = 1

    Public Const ST_CONTROL_LOCAL As Integer = 1
    Public Const ST_CONTROL_REMOTE As Integer = 2

End Class
