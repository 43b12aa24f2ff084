''' <summary>
''' Collects the fixed numeric IDs, grouped by prefix into EC_, SV_, DV_, CE_, RP_ and AL_ sets,
''' plus a few string names at the end. The IDs are UInt32, the same type the display code passes to
''' the DshV constructor. Values repeat across prefixes: &amp;H64 is both CE_ControlState and
''' RP_ControlState, and &amp;HFE is used by SV_List1, CE_TestList and RP_TestList. So a bare number
''' only makes sense together with the kind of item it names.
''' </summary>
Class eng_id
    ''' <summary>
    ''' Within the EC_ set, 3 is not used by any constant here, and EC_ControlMode is written in
    ''' decimal as 80, which is &amp;H50.
    ''' </summary>
    Public Const EC_Mdln As UInt32 = 1
    Public Const EC_SoftRev As UInt32 = 2

    Public Const EC_InitCommState As UInt32 = 4
    Public Const EC_InitControlState As UInt32 = 5
    Public Const EC_InitOfflineSubState As UInt32 = 6

    Public Const EC_SpoolEnable As UInt32 = 7
    Public Const EC_ControlMode As UInt32 = 80
    ''' <summary>
    ''' Per-port IDs follow base plus port number: EC_PortAccessMode + 2 = &amp;H102 =
    ''' EC_Port2AccessMode. The CE_ group from &amp;H898 and the RP_ group from &amp;H4B0 follow the
    ''' same pattern.
    ''' </summary>
    Public Const EC_PortAccessMode As UInt32 = &H100
    Public Const EC_Port1AccessMode As UInt32 = &H101
    Public Const EC_Port2AccessMode As UInt32 = &H102
    Public Const EC_Port3AccessMode As UInt32 = &H103

    Public Const EC_UndockStyle As UInt32 = &H110
    Public Const EC_UnClampStyle As UInt32 = &H112
    Public Const EC_ManualTimer As UInt32 = &H113
    Public Const EC_ManualInType As UInt32 = &H114
    Public Const EC_ManualOutType As UInt32 = &H116

    Public Const EC_MaxSpoolTransmit As UInt32 = &H200
    Public Const EC_OverWriteSpool As UInt32 = &H201

    ''' <summary>
    ''' These six EC_ IDs are consecutive, &amp;H400 through &amp;H405.
    ''' </summary>
    Public Const EC_BinTest As UInt32 = &H400
    Public Const EC_Int1Test As UInt32 = &H401
    Public Const EC_Int2Test As UInt32 = &H402
    Public Const EC_Int4Test As UInt32 = &H403
    Public Const EC_SingleTest As UInt32 = &H404
    Public Const EC_DoubleTest As UInt32 = &H405

    ''' <summary>
    ''' The SV_ IDs mostly run consecutively from &amp;H2000 to &amp;H202F, then from &amp;H203A to
    ''' &amp;H203D; no two SV_ constants share a value.
    ''' </summary>
    Public Const SV_Clock As UInt32 = &H2000
    Public Const SV_CommunicationState As UInt32 = &H2001
    Public Const SV_ControlState As UInt32 = &H2002

    Public Const SV_CJExecName1 As UInt32 = &H2003
    Public Const SV_CJExecName2 As UInt32 = &H2004
    Public Const SV_CJExecName3 As UInt32 = &H2005

    Public Const SV_ReadyToLoad As UInt32 = &H2006
    Public Const SV_LoadPortTransferStatus As UInt32 = &H2007
    Public Const SV_LoadPortId As UInt32 = &H2008
    Public Const SV_LoadCarId As UInt32 = &H2009
    Public Const SV_LoadCarIdStatus As UInt32 = &H200A
    Public Const SV_LoadSlotMapStatus As UInt32 = &H200B
    Public Const SV_LoadPortAssociationStatus As UInt32 = &H200C
    Public Const SV_LoadCarAccessStatus As UInt32 = &H200D

    Public Const SV_TransferStatus As UInt32 = &H200E
    Public Const SV_LotId As UInt32 = &H200F
    Public Const SV_SubstID As UInt32 = &H2010
    Public Const SV_SubstProcState As UInt32 = &H2011
    Public Const SV_SubstState As UInt32 = &H2012
    Public Const SV_CarUsage As UInt32 = &H2013
    Public Const SV_CarLocation As UInt32 = &H2014
    Public Const SV_SubstList As UInt32 = &H2015

    Public Const SV_UnloadPortId As UInt32 = &H2016
    Public Const SV_UnloadCarId As UInt32 = &H2017
    Public Const SV_UnloadCarIdStatus As UInt32 = &H2018
    Public Const SV_UnloadSlotMapStatus As UInt32 = &H2019
    Public Const SV_UnloadPortAssociationStatus As UInt32 = &H201A
    Public Const SV_UnloadCarAccessStatus As UInt32 = &H201B

    Public Const SV_AccessModeStatus As UInt32 = &H201C
    Public Const SV_Access1ModeStatus As UInt32 = &H201D
    Public Const SV_Access2ModeStatus As UInt32 = &H201E
    Public Const SV_Access3ModeStatus As UInt32 = &H201F
    Public Const SV_Port1ReservedStatus As UInt32 = &H2020
    Public Const SV_Port2ReservedStatus As UInt32 = &H2021

    Public Const SV_PPID As UInt32 = &H2022
    Public Const SV_PrjID As UInt32 = &H2023
    Public Const SV_PrjState As UInt32 = &H2024
    Public Const SV_CJID As UInt32 = &H2025
    Public Const SV_CjState As UInt32 = &H2026

    ''' <summary>
    ''' SV_SpoolState and SV_SpoolStartTime sit at &amp;H337 and &amp;H338, outside the &amp;H20xx
    ''' run, and &amp;H2027 is not used by any SV_ constant here.
    ''' </summary>
    Public Const SV_SpoolState As UInt32 = &H337
    Public Const SV_SpoolCountActual As UInt32 = &H2028
    Public Const SV_SpoolCountTotal As UInt32 = &H2029
    Public Const SV_SpoolFullTime As UInt32 = &H202A
    Public Const SV_ControlJobStatus As UInt32 = &H202B
    Public Const SV_ProcessJobStatus As UInt32 = &H202C
    Public Const SV_WaferTransportState As UInt32 = &H202D
    Public Const SV_WaferProcesStatus As UInt32 = &H202E
    Public Const SV_WaferLocationStatus As UInt32 = &H202F
    Public Const SV_SpoolStartTime As UInt32 = &H338

    Public Const SV_LimitVid As UInt32 = &H203A
    Public Const SV_LimitDir As UInt32 = &H203B
    Public Const SV_LimitDVVal As UInt32 = &H203C
    Public Const SV_LimitLimitid As UInt32 = &H203D

    ''' <summary>
    ''' List1 and List2 each pair a start ID with an _End ID (&amp;HFE/&amp;HFF and
    ''' &amp;HFC/&amp;HFD), and SV_ListEnd is &amp;HFB; all lie far below the &amp;H20xx block.
    ''' </summary>
    Public Const SV_List1 As UInt32 = &HFE
    Public Const SV_List1_End As UInt32 = &HFF

    Public Const SV_List2 As UInt32 = &HFC
    Public Const SV_List2_End As UInt32 = &HFD

    Public Const SV_ListEnd As UInt32 = &HFB


    Public Const DV_StartTime As UInt32 = &H206C
    Public Const DV_EndTime As UInt32 = &H206D

    ''' <summary>
    ''' Each temperature ID is followed by its _bin companion at the next value:
    ''' &amp;H206E/&amp;H206F and &amp;H2070/&amp;H2071.
    ''' </summary>
    Public Const DV_Temp1 As UInt32 = &H206E
    Public Const DV_Temp1_bin As UInt32 = &H206F

    Public Const DV_Temp2 As UInt32 = &H2070
    Public Const DV_Temp2_bin As UInt32 = &H2071

    Public Const CE_Communicating As UInt32 = &H2
    Public Const CE_SpoolDeactivated As UInt32 = &H3E7
    Public Const CE_ControlState As UInt32 = &H64
    Public Const CE_AlarmOn As UInt32 = &HC8
    Public Const CE_AlarmOff As UInt32 = &HC9

    Public Const CE_PortAccessMode As UInt32 = &H898
    Public Const CE_Port1AccessMode As UInt32 = &H899
    Public Const CE_Port2AccessMode As UInt32 = &H89A
    Public Const CE_Port3AccessMode As UInt32 = &H89B

    ''' <summary>
    ''' The load and job event IDs form runs of &amp;H3DB0-&amp;H3DB9, &amp;H3DC0-&amp;H3DC9 and
    ''' &amp;H3DD0-&amp;H3DD5. Several of them share a value with an RP_ constant: &amp;H3DB0 is
    ''' also RP_LoadPort and &amp;H3DC0 is also RP_UnloadPort.
    ''' </summary>
    Public Const CE_ReadyToLoad As UInt32 = &H3CF0
    Public Const CE_LoadTransferBlocked As UInt32 = &H3DB0
    Public Const CE_LoadMaterialArrived As UInt32 = &H3DB1
    Public Const CE_LoadWaitingForHost As UInt32 = &H3DB2
    Public Const CE_LoadAssociated As UInt32 = &H3DB3
    Public Const CE_IdVerifyOK As UInt32 = &H3DB4
    Public Const CE_OpenFoup As UInt32 = &H3DB5
    Public Const CE_SlotMapVerifyOK As UInt32 = &H3DB6
    Public Const CE_SubstAtSource As UInt32 = &H3DB7
    Public Const CE_SubstOccupied As UInt32 = &H3DB8
    Public Const CE_PrJobPooled As UInt32 = &H3DB9

    Public Const CE_CJobQueued As UInt32 = &H3DC0
    Public Const CE_CJobSelected As UInt32 = &H3DC1
    Public Const CE_ExecBegan As UInt32 = &H3DC2
    Public Const CE_PrJobSetup As UInt32 = &H3DC3
    Public Const CE_CarInAccess As UInt32 = &H3DC4
    Public Const CE_SubstAtWork As UInt32 = &H3DC5
    Public Const CE_SubstInProcess As UInt32 = &H3DC6
    Public Const CE_PrJobProcessing As UInt32 = &H3DC7
    Public Const CE_SubstProcessingComplete As UInt32 = &H3DC8
    Public Const CE_ProcessingComplete As UInt32 = &H3DC9
    Public Const CE_SubstAtDestination As UInt32 = &H3DD0
    Public Const CE_PrJobComplete As UInt32 = &H3DD1
    Public Const CE_CJobComplete As UInt32 = &H3DD2
    Public Const CE_CJobDeleted As UInt32 = &H3DD3
    Public Const CE_CloseFoup As UInt32 = &H3DD4
    Public Const CE_CarComplete As UInt32 = &H3DD5

    ''' <summary>
    ''' This run skips &amp;H3DF4, going from CE_CarDeleted at &amp;H3DF3 to CE_LoadNotAssociated at
    ''' &amp;H3DF5.
    ''' </summary>
    Public Const CE_ReadyToUnload As UInt32 = &H3DF0
    Public Const CE_UnLoadTransferBlocked As UInt32 = &H3DF1
    Public Const CE_MaterialRemoved As UInt32 = &H3DF2
    Public Const CE_CarDeleted As UInt32 = &H3DF3
    Public Const CE_LoadNotAssociated As UInt32 = &H3DF5
    Public Const CE_LimitChange As UInt32 = &H3DF6

    Public Const CE_TestList As UInt32 = &HFE

    ''' <summary>
    ''' Several RP_ values equal CE_ values of a different name: RP_SubstAtSource is &amp;H3DF0, the
    ''' same as CE_ReadyToUnload, while CE_SubstAtSource is &amp;H3DB7. Look an ID up within its own
    ''' prefix.
    ''' </summary>
    Public Const RP_Communicating As UInt32 = &HA
    Public Const RP_ControlState As UInt32 = &H64
    Public Const RP_PortAccessMode As UInt32 = &H4B0
    Public Const RP_Port1AccessMode As UInt32 = &H4B1
    Public Const RP_Port2AccessMode As UInt32 = &H4B2
    Public Const RP_Port3AccessMode As UInt32 = &H4B3

    Public Const RP_ReadyToLoad As UInt32 = &H3CF0
    Public Const RP_LoadPort As UInt32 = &H3DB0
    Public Const RP_SubstAtSource As UInt32 = &H3DF0
    Public Const RP_SubstReport As UInt32 = &H3DF1
    Public Const RP_PrJobReport As UInt32 = &H3DFE
    Public Const RP_CJobReport As UInt32 = &H3DFF
    Public Const RP_LimitChange As UInt32 = &H3E00
    Public Const RP_UnloadPort As UInt32 = &H3DC0

    Public Const RP_TestList As UInt32 = &HFE

    ''' <summary>
    ''' One alarm is at 1, and the three pressure alarms take consecutive IDs from &amp;H65.
    ''' </summary>
    Public Const AL_AlarmTempOver As UInt32 = &H1
    Public Const AL_AlarmPressure_1_Low As UInt32 = &H65
    Public Const AL_AlarmPressure_2_Low As UInt32 = &H66
    Public Const AL_AlarmPressure_3_Low As UInt32 = &H67

    ''' <summary>
    ''' The trailing space in pp_1 is part of the string, so any text compared against it has to
    ''' include that space.
    ''' </summary>
    Public Const pp_1 As String = "PP-1111 "
    Public Const fpp_1 As String = "PPID001"
    Public Const rcp_process_A As String = "RCP100"
    Public Const trace_1 As String = "TRACE1"
    Public Const spool_2 As String = "spool_2"
    Public Const spool_3 As String = "spool_3"
    Public Const spool_6 As String = "spool_6"

End Class
