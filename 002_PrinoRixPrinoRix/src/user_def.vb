''' <summary>
''' Collects the format numbers, the index numbers and the state numbers used for carrier, control
''' job and process job data. Each data item has its own FMT_ constant, so one item's format can
''' change without affecting the others; items with the same value, such as the IDs set to 44, are
''' encoded the same way. Each EN_ and CA_ group counts up from 0 and stays below 16, the value of
''' the MAX_ constant placed before it. The ST_ groups hold state numbers, and they repeat the
''' sim_const values exactly.
''' </summary>
Class user_def
    '
    '    Common defines
    '
    Public Const FMT_VID = 44
    Public Const FMT_CEID = 44
    Public Const FMT_SVID = 44
    Public Const FMT_ECID = 44
    Public Const FMT_RPID = 44
    Public Const FMT_ALID = 44
    Public Const FMT_ALCD = 8
    Public Const FMT_DATAID = 44
    Public Const FMT_PTN = 41
    Public Const FMT_TALED = 9

    Public Const FMT_DATALENGTH = 44    ' user define


    Public Const FMT_LENGTH = 44


    Public Const FMT_LIMITID = 8

    ''' <summary>
    ''' The program IDs and bodies, the transaction IDs and the carrier, process job and object IDs
    ''' below all use 16.
    ''' </summary>
    Public Const FMT_PPID = 16
    Public Const FMT_PPBODY = 16
    Public Const FMT_TRID = 16

    '
    'G_SamplingPlans
    '
    Public Const FMT_SMPLN = 42

    '
    '   common
    '
    Public Const FMT_CARID = 16
    Public Const FMT_PRJID = 16
    Public Const FMT_OBJID = 16

    Public Const MAX_OBJ_TYPE = 16
    Public Const EN_ControlJob = 0
    Public Const EN_xxx1 = 1
    Public Const EN_xxx2 = 2

    ''' <summary>
    ''' Control job attribute indexes run from 0 to 11, below the value of MAX_CJ_ATTRID.
    ''' </summary>
    Public Const MAX_CJ_ATTRID = 16
    Public Const EN_ObjID = 0
    Public Const EN_CarrierInputSpec = 1
    Public Const EN_CurrentPRJob = 2
    Public Const EN_DataCollectionPlan = 3
    Public Const EN_MtrlOutByStatus = 4
    Public Const EN_MtrlOutSpec = 5
    Public Const EN_PauseSpec = 6
    Public Const EN_ProcessingCtrlSpec = 7
    Public Const EN_ProcessingOrderMgmt = 8
    Public Const EN_PRJobStatusList = 9
    Public Const EN_StartMethod = 10
    Public Const EN_State = 11

    '
    '   state defines
    '
    Public Const MAX_CA_ACTION = 16
    Public Const CA_Bind = 0
    Public Const CA_CancelBind = 1
    Public Const CA_CancelCarrier = 2
    Public Const CA_CancelCarrierAtPort = 3
    Public Const CA_CancelCarrierNotification = 4
    Public Const CA_CancelCarrierOut = 5
    Public Const CA_CarrierIn = 6
    Public Const CA_CarrierNotification = 7
    Public Const CA_CarrierOut = 8
    Public Const CA_CarrierReCreate = 9
    Public Const CA_CarrierRelease = 10
    Public Const CA_ProceedWithCarrier = 11

    ''' <summary>
    ''' Carrier attribute indexes run from 0 to 9, below MAX_CA_ATTRID.
    ''' </summary>
    Public Const MAX_CA_ATTRID = 16
    Public Const CA_ObjId = 0
    Public Const CA_Capacity = 1
    Public Const CA_CarrierAccessingStatus = 2
    Public Const CA_CarrierIDStatus = 3
    Public Const CA_ContentMap = 4
    Public Const CA_LocationID = 5
    Public Const CA_SlotMap = 6
    Public Const CA_SlotMapStatus = 7
    Public Const CA_SubStrateCount = 8
    Public Const CA_Usage = 9

    '
    '   state define
    '


    Public Const ST_PortTrOutOfService = 0
    Public Const ST_PortTrTransferBlocked = 1
    Public Const ST_PortTrReadyToLoad = 2
    Public Const ST_PortTrReadyToUnload = 3

    Public Const ST_PortNotAssociated = 0
    Public Const ST_PortAssociated = 1

    Public Const ST_CarIdNotRead = 0
    Public Const ST_CarIdWaitingForHost = 1
    Public Const ST_CarIdVerificationOK = 2
    Public Const ST_CarIdVerificationFail = 3
    Public Const ST_CarIdNotExist = 4

    Public Const ST_CarProcNotAccess = 0
    Public Const ST_CarProcInAccess = 1
    Public Const ST_CarProcComplete = 2
    Public Const ST_CarProcStopped = 3
    Public Const ST_CarProcNotExist = 4

    Public Const ST_SlotMapNotRead = 0
    Public Const ST_SlotMapWaitingForHost = 1
    Public Const ST_SlotMapVerificationOK = 2
    Public Const ST_SlotMapVerificationFail = 3
    Public Const ST_SlotNotExist = 4

    Public Const USAGE_Product = "PRODUCT"
    Public Const USAGE_NPW = "NPW"
    '
    ' Loc Port
    '
    Public Const LOC_PT1_UNDOCK = "L11"
    Public Const LOC_PT1_DOCK = "L12"
    Public Const LOC_PT2_UNDOCK = "L21"
    Public Const LOC_PT2_DOCK = "L22"
    Public Const LOC_PT3_UNDOCK = "L31"
    Public Const LOC_PT3_DOCK = "L32"


    Public Const ST_AtSource = 0
    Public Const ST_AtWork = 1
    Public Const ST_AtDestinatin = 2


    Public Const ST_SUBST_NeedsProcessing = 0 ' (wafer unprocessed or partially processed)
    Public Const ST_SUBST_InProcess = 1       ' (wafer being processed)
    Public Const ST_SUBST_Processed = 2       ' (wafer processing complete)
    Public Const ST_SUBST_Aborted = 3         ' (PRJob was aborted when the wafer was either
    Public Const ST_SUBST_Stopped = 4         ' Processing partially done or not done)
    Public Const ST_SUBST_Rejected = 5
    Public Const ST_SUBST_Lost = 6

    Public Const ST_SUBST_Unoccupied = 0
    Public Const ST_SUBST_Occupied = 1

    Public Const SUBST_TYPE_Wafer = 0
    Public Const SUBST_TYPE_FlatPanel = 1
    Public Const SUBST_TYPE_CD = 2
    Public Const SUBST_TYPE_Mask = 3

    Public Const SUBST_USAGE_Product = 0
    Public Const SUBST_USAGE_Test = 1
    Public Const SUBST_USAGE_Filler = 2

    Public Const ST_SUBST_NotConfirmed = 0
    Public Const ST_SUBST_WaitingForHost = 1
    Public Const ST_SUBST_Confirmed = 2
    Public Const ST_SUBST_ConfirmationFailed = 3

    Public Const ST_CJ_Queued = 0
    Public Const ST_CJ_Selected = 1
    Public Const ST_CJ_WaitingForHost = 2
    Public Const ST_CJ_Executing = 3
    Public Const ST_CJ_Paused = 4
    Public Const ST_CJ_Completed = 5

    Public Const ST_PRJ_Pooled = 0
    Public Const ST_PRJ_Settingup = 1
    Public Const ST_PRJ_WaitingForHost = 2
    Public Const ST_PRJ_Processing = 3
    Public Const ST_PRJ_ProcessComplete = 4
    Public Const ST_PRJ_Reserved = 5
    Public Const ST_PRJ_Pausing = 6
    Public Const ST_PRJ_Paused = 7
    Public Const ST_PRJ_Stopping = 8
    Public Const ST_PRJ_Aborting = 9


End Class
