''' <summary>
''' Handles received process program messages and prepares ID lists and state names for the
''' simulator screens. s7f3_proc and s7f23_proc each decode the incoming message, store and display
''' the program when decoding succeeds, and reply with the matching acknowledge message on every
''' path. setup_id_list fills a DshIdList with the alarm or collection-event IDs and names the
''' engine holds, and copies those names into a combo box. sim_const holds the simulator's state
''' numbers and converts a step number into its name for display.
''' </summary>
Class s7f3_proc

    ''' <summary>
    ''' trid is passed unchanged to the S7F4 reply, so the reply belongs to the same transaction as
    ''' the request.
    ''' </summary>
    Shared Sub s7f3(trid As UInt32, ByRef smsg As DshEngClass.DSHMSG)

        OutLog(" S7F3 : Process Program Rcvd ")

        Dim pp As New DshEngClass.DshPP
        Dim ack As Integer = 0
        Dim ei As Integer = pp.decode(smsg)
        ' Only a decoded program is stored and shown. On that path the ack comes from the
        ' operator-chosen entry in formAckSet, not from the result of set(), which is only logged.
        ' A decode failure sends ack 1.
        If (ei = 0) Then
            ei = pp.set()
            OutLog(" pp_class.set() ei=" + ei.ToString)
            Call disp_pp_info.disp_DshPP(pp)
            ack = formAckSet.get_ack_data(12)   ' S7F4 // PP Acknowledge
        Else
            ack = 1
        End If

        '
        '   S7F4 making & sending
        '
        Dim s7f4 As New DshEngClass.DshS7F4Response

        ' The reply is sent on both the success and the failure path, so every S7F3 gets an
        ' answer; the return value is not checked.
        ei = s7f4.response(trid, ack)


        pp.Dispose()
        s7f4.Dispose()

    End Sub

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

End Class
'
'
'
Class s7f23_proc

    Shared Sub s7f23(trid As UInt32, ByRef smsg As DshEngClass.DSHMSG)

        OutLog(" S7F23 : Formatted Process Program Rcvd ")
        Dim ack As Integer = 0
        Dim ei As Integer = 0
        Dim fpp As New DshEngClass.DshFPP
        ei = fpp.decode(smsg)
        ' Same flow as s7f3: on a successful decode, store, display and take the ack from
        ' formAckSet; on a decode failure, send ack 1.
        If (ei = 0) Then
            '
            ei = fpp.set()

            OutLog("  fpp_class.set() ei=" + ei.ToString)
            Call disp_fpp_info.disp_DshFPP(fpp)
            ack = formAckSet.get_ack_data(13)  'S7F24 // FPP Acknowledge
            '
        Else
            ack = 1
        End If

        '
        '   S7F24 making & sending
        '
        Dim s7f24 As New DshEngClass.DshS7F24Response

        ei = s7f24.response(trid, ack)

        s7f24.Dispose()

    End Sub

    Private Shared Sub OutLog(ByVal str As String)
        ' This class writes its log through the main form, while s7f3_proc writes through DshLog.
        formMain.fm.OutLog(str + vbCrLf)
    End Sub

End Class
Class setup_id_list

    Public Shared Function setup_al_list(id_list As DshIdList) As Integer

        ' Emptying the list first means that when the engine has no alarms, the caller gets back a
        ' list with zero entries and a result of 0.
        id_list.init_list(0, 0, 0)
        Dim al As New DshEngClass.DshAlarm
        Dim c As Integer = al.id_count
        If (c <= 0) Then
            Return 0
        End If

        ' The list is sized to the engine count c before get_id_list writes c IDs and names into
        ' its arrays; the function returns the list's own count.
        id_list.init_list(c, 0, c)
        al.get_id_list(id_list.id_list, id_list.name_list, c)

        Return id_list.get_id_count

    End Function

    ''' <summary>
    ''' Same steps as setup_al_list, using collection-event IDs instead of alarm IDs.
    ''' </summary>
    Public Shared Function setup_ce_list(id_list As DshIdList) As Integer

        id_list.init_list(0, 0, 0)
        Dim ce As New DshEngClass.DshCE
        Dim c As Integer = ce.id_count
        If (c <= 0) Then
            Return 0
        End If

        id_list.init_list(c, 0, c)
        ce.get_id_list(id_list.id_list, id_list.name_list, c)

        Return id_list.get_id_count

    End Function

    Public Shared Sub setup_cb_items(cb As System.Windows.Forms.ComboBox, list As DshIdList)

        cb.Items.Clear()
        ' When there are entries, each name is added in list order and the first one is selected,
        ' which raises the combo box's SelectedIndexChanged event. When there are none, only the
        ' placeholder text is shown and nothing is selected.
        If (list.get_id_count > 0) Then

            For i = 0 To list.get_id_count - 1
                cb.Items.Add(list.get_name(i))
            Next
            cb.SelectedIndex = 0

        Else
            cb.Text = "(----)"
        End If

    End Sub

End Class
''' <summary>
''' Steps 0 to 19 have the same values as in DshWpInfo; the other constants repeat those in user_def
''' with the same values.
''' </summary>
Class sim_const

    Public Const SOPE_IDLE = 0
    Public Const SOPE_LOAD_START = 1
    Public Const SOPE_LOAD_END = 2
    Public Const SOPE_READ_CARID = 3
    Public Const SOPE_PORT_ASSOCIATED = 4
    Public Const SOPE_ID_VERIFY_END = 5
    Public Const SOPE_OPEN_FOUP = 6
    Public Const SOPE_READ_SLOTMAP = 7
    Public Const SOPE_SLOTMAP_VERIFY_END = 8
    Public Const SOPE_PPID_READY = 9
    Public Const SOPE_PRJ_READY = 10
    Public Const SOPE_CJ_READY = 11
    Public Const SOPE_PROC_START = 12
    Public Const SOPE_PROC_END = 13
    Public Const SOPE_PRJ_COMPLETE = 14
    Public Const SOPE_CJ_COMPLETE = 15
    Public Const SOPE_CJ_DELETE = 16
    Public Const SOPE_CLOSE_FOUP = 17
    Public Const SOPE_UNLOAD_START = 18
    Public Const SOPE_UNLOAD_END = 19

    Public Const ST_COMM_DISABLED = 0
    Public Const ST_COMM_ENABLED = 1
    Public Const ST_NOT_COMMUNICATING = 2
    Public Const ST_WAIT_CRA = 3
    Public Const ST_WAIT_DELAY = 4
    Public Const ST_COMMUNICATING = 5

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

    ''' <summary>
    ''' Each known step returns its constant's name as text; any other value, such as -1 or 100,
    ''' returns "SOPE_??????????".
    ''' </summary>
    Public Shared Function get_sim_state_name(st As Integer) As String
        If (st = SOPE_IDLE) Then
            Return "SOPE_IDLE"
        ElseIf (st = SOPE_LOAD_START) Then
            Return "SOPE_LOAD_START"
        ElseIf (st = SOPE_LOAD_END) Then
            Return "SOPE_LOAD_END"
        ElseIf (st = SOPE_READ_CARID) Then
            Return "SOPE_READ_CARID"
        ElseIf (st = SOPE_PORT_ASSOCIATED) Then
            Return "SOPE_PORT_ASSOCIATED"
        ElseIf (st = SOPE_ID_VERIFY_END) Then
            Return "SOPE_ID_VERIFY_END"
        ElseIf (st = SOPE_OPEN_FOUP) Then
            Return "SOPE_OPEN_FOUP"
        ElseIf (st = SOPE_READ_SLOTMAP) Then
            Return "SOPE_READ_SLOTMAP"
        ElseIf (st = SOPE_SLOTMAP_VERIFY_END) Then
            Return "SOPE_SLOTMAP_VERIFY_END"
        ElseIf (st = SOPE_PPID_READY) Then
            Return "SOPE_PPID_READY"
        ElseIf (st = SOPE_PRJ_READY) Then
            Return "SOPE_PRJ_READY"
        ElseIf (st = SOPE_CJ_READY) Then
            Return "SOPE_CJ_READY"
        ElseIf (st = SOPE_PROC_START) Then
            Return "SOPE_PROC_START"
        ElseIf (st = SOPE_PROC_END) Then
            Return "SOPE_PROC_END"
        ElseIf (st = SOPE_PRJ_COMPLETE) Then
            Return "SOPE_PRJ_COMPLETE"
        ElseIf (st = SOPE_CJ_COMPLETE) Then
            Return "SOPE_CJ_COMPLETE"
        ElseIf (st = SOPE_CJ_DELETE) Then
            Return "SOPE_CJ_DELETE"
        ElseIf (st = SOPE_CLOSE_FOUP) Then
            Return "SOPE_CLOSE_FOUP"
        ElseIf (st = SOPE_UNLOAD_START) Then
            Return "SOPE_UNLOAD_START"
        ElseIf (st = SOPE_UNLOAD_END) Then
            Return "SOPE_UNLOAD_END"
        Else
            Return "SOPE_??????????"
        End If
    End Function
End Class
