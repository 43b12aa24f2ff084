''' <summary>
''' Writes readable dumps of control-job data from DshEngClass into the log, one OutLog call per
''' line, with fixed indentation so nested items line up under their parent. disp_DshCj is the entry
''' point for a whole control job. It walks the attribute list and, by each attribute's attr_index,
''' hands the payload to the smaller disp_ routines for text lists, material status and spec, pause
''' events, process control specs and project state lists. The S14 response, the S16F27 command and
''' its response are printed by separate standalone routines. Each routine only reads its argument,
''' and count fields stored in the structures bound every loop.
''' </summary>
Class disp_cj_info

    ''' <summary>
    ''' Appends a CRLF to each line before passing it to DshLog.log, so callers pass text without
    ''' line endings; every line this class writes goes through here.
    ''' </summary>
    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub


    ''' <summary>
    ''' Prints the control job header fields, then one entry per attribute. attr_count bounds the
    ''' loop, so attr_list must hold at least attr_count entries.
    ''' </summary>
    Public Shared Sub disp_DshCj(ByRef info As DshEngClass.DshCj)
        OutLog("----- DshCj - Control Job Class Information")
        OutLog("    objspec    = " & Convert.ToString(info.objspec))
        OutLog("    objtype    = " & Convert.ToString(info.objtype))
        OutLog("    objid      = " & Convert.ToString(info.cjid))
        OutLog("    state      = " & info.state.ToString)
        Dim cnt As Integer = info.attr_count
        OutLog("    attr_count = " & cnt.ToString)
        For i As Integer = 0 To cnt - 1
            OutLog("      " & i.ToString & ". attrid  = " & info.attr_list(i).attrid & " x=" & info.attr_list(i).attr_index.ToString)
            ' attr_index selects which field carries the data: str_data for 0 and 3, text_list for
            ' 1 and 2, num_data for 8 and 10, and a nested structure for 4 to 7 and 9. Any other
            ' index prints only the attrid line above.
            Select Case info.attr_list(i).attr_index
                Case 0
                    OutLog("         objid   = " & info.attr_list(i).str_data)
                ' Indexes 1 and 2 both carry a text list and are printed identically.
                Case 1
                    disp_DshTextList(info.attr_list(i).text_list)
                Case 2
                    disp_DshTextList(info.attr_list(i).text_list)
                Case 3
                    OutLog("         plan    = " & info.attr_list(i).str_data)
                Case 4      ' DshMaterialOutStatus
                    disp_DshMaterialOutStatus(info.attr_list(i).status_count, info.attr_list(i).mtrl_out_status)
                Case 5      ' DshMaterialOutSpec
                    disp_DshMaterialOutSpec(info.attr_list(i).spec_count, info.attr_list(i).mtrl_out_spec)
                Case 6      ' DshPauseEvent
                    disp_DshPauseEvent(info.attr_list(i).pause_event)
                Case 7      ' DshProcControlSpec
                    disp_DshProcControlSpec(info.attr_list(i).proc_count, info.attr_list(i).proc_control_spec)
                Case 8
                    OutLog("         order mgmt   = " & info.attr_list(i).num_data.ToString)
                Case 10
                    ' num_data is treated as a flag here: 0 prints False, and any other value,
                    ' e.g. 1 or 5, prints True.
                    If info.attr_list(i).num_data = 0 Then
                        OutLog("         start method = False")
                    Else
                        OutLog("         start method = True")
                    End If
                ' Select Case matches by value, so listing 9 after 10 does not change which branch
                ' runs.
                Case 9      ' DshPrjStateList
                    disp_DshPrjStateList(info.attr_list(i).prj_state_list)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Nested variant used inside a control job dump: it has no header line and is indented to sit
    ''' under the attribute entry. prj_list and state_list are parallel arrays read with the same i,
    ''' and both must hold count entries. disp_prj_info has a standalone version with its own
    ''' header.
    ''' </summary>
    Public Shared Sub disp_DshPrjStateList(ByRef info As DshEngClass.DshPrjStateList)
        OutLog("         count   = " & info.count.ToString)
        If info.count > 0 Then
            For i As Integer = 0 To info.count - 1
                OutLog("           " & i.ToString & ". prjid = " & info.prj_list(i))
                OutLog("              state  = " & info.state_list(i).ToString)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Prints count, then each string with its zero-based position; with count 0 only the count
    ''' line appears.
    ''' </summary>
    Public Shared Sub disp_DshTextList(ByRef info As DshEngClass.DshTextList)
        OutLog("         count   = " & info.count.ToString)
        If info.count > 0 Then
            For i As Integer = 0 To info.count - 1
                OutLog("           " & i.ToString & ". " & info.text_list(i))
            Next
        End If      '   (list output size != 0)
    End Sub

    ''' <summary>
    ''' The count is passed separately from the array, so list may be longer than count but not
    ''' shorter. For each status it prints the carrier id, then that carrier's slot ids one level
    ''' deeper, bounded by its own slot_count.
    ''' </summary>
    Public Shared Sub disp_DshMaterialOutStatus(ByVal count As Integer, ByRef list() As DshEngClass.DshMaterialOutStatus)
        OutLog("         count   = " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("           " & i.ToString & ". status    = " & list(i).status.ToString)
            OutLog("              carid     = " & Convert.ToString(list(i).car_slot.carid))
            OutLog("              slotcount = " & list(i).car_slot.slot_count.ToString)
            For j As Integer = 0 To list(i).car_slot.slot_count - 1
                OutLog("                " & j.ToString & ". " & list(i).car_slot.slotid_list(j).ToString)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same layout as the status dump, but each entry has a source and a destination carrier, each
    ''' printed with its own slot list and slot_count.
    ''' </summary>
    Public Shared Sub disp_DshMaterialOutSpec(ByVal count As Integer, ByRef list() As DshEngClass.DshMaterialOutSpec)
        OutLog("         count   = " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("           " & i.ToString & ".")
            OutLog("              src carid = " & Convert.ToString(list(i).src_car_slot.carid))
            OutLog("              slotcount = " & list(i).src_car_slot.slot_count.ToString)
            For j As Integer = 0 To list(i).src_car_slot.slot_count - 1
                OutLog("                " & j.ToString & ". " & list(i).src_car_slot.slotid_list(j).ToString)
            Next
            OutLog("              dst carid = " & Convert.ToString(list(i).dst_car_slot.carid))
            OutLog("              slotcount = " & list(i).dst_car_slot.slot_count.ToString)
            For j As Integer = 0 To list(i).dst_car_slot.slot_count - 1
                OutLog("                " & j.ToString & ". " & list(i).dst_car_slot.slotid_list(j).ToString)
            Next
        Next
    End Sub

    ''' <summary>
    ''' For each event id, a DshEngClass.DshCE is built from the id only to obtain its name, so each
    ''' line shows the raw id and the resolved name side by side.
    ''' </summary>
    Public Shared Sub disp_DshPauseEvent(ByRef info As DshEngClass.DshPauseEvent)
        OutLog("         count   = " & info.count.ToString)
        If info.count > 0 Then
            For i As Integer = 0 To info.count - 1
                Dim dceid As New DshEngClass.DshCE(info.ceid_list(i))
                OutLog("           " & i.ToString & ". " & info.ceid_list(i) & "  " & dceid.name)
            Next
        End If  '   (list output size != 0)
    End Sub


    ''' <summary>
    ''' Each spec has two sub-lists printed in turn. Control rules have their values rendered by
    ''' DshPtrToFmtDataString from value, format and size. Output rules pair a material status with
    ''' a value rendered by ptr_to_string from value and format only. The working variables are
    ''' declared once and overwritten for each item.
    ''' </summary>
    Public Shared Sub disp_DshProcControlSpec(ByVal count As Integer, ByRef list() As DshEngClass.DshProcControlSpec)
        OutLog("         count   = " & count.ToString)
        If count > 0 Then
            Dim ncr As Integer
            Dim nos As Integer
            Dim Para As DshEngClass.DshObjPara
            Dim paraval As String
            Dim output As DshEngClass.DshStatusPara
            Dim opval As String
            For i As Integer = 0 To count - 1
                OutLog("           " & i.ToString & ". prjid =  " & Convert.ToString(list(i).prjobid))
                ncr = list(i).control_rule_list.count
                OutLog("             control rule count = " & ncr.ToString)
                For j As Integer = 0 To ncr - 1
                    Para = list(i).control_rule_list.control_list(j)
                    OutLog("              " & j.ToString & ". name  = " & Para.name)
                    paraval = DshEngClass.DshLib.DshPtrToFmtDataString(Para.value, Para.format, Para.size)
                    OutLog("                 value = " & paraval)
                Next
                nos = list(i).output_rule_list.count
                OutLog("             output rule count  = " & nos.ToString)
                For j As Integer = 0 To nos - 1
                    output = list(i).output_rule_list.output_list(j)
                    OutLog("              " & j.ToString & ". material status = " & output.status.ToString)
                    opval = DshEngClass.DshLib.ptr_to_string(output.value, output.format)
                    OutLog("                 value = " & opval)
                Next
            Next
        End If      '   (list output size != 0)
    End Sub


    ''' <summary>
    ''' func appears only in the header, e.g. func 2 prints S14F2; objack and the error list are
    ''' printed the same way for every function number. The blank line at the end separates
    ''' consecutive dumps.
    ''' </summary>
    Public Shared Sub disp_DshS14Rsp(ByVal func As Integer, ByRef info As DshEngClass.DshS14Rsp)
        OutLog("----- Class DshS14Rsp - S14F" & func.ToString & " -----")
        OutLog("    objack    = " & info.objack.ToString)
        OutLog("    err_count = " & info.count.ToString)
        Dim cnt As Integer = info.count
        If cnt > 0 Then
            For i As Integer = 0 To cnt - 1
                OutLog("      " & i.ToString & ". errcode = " & info.list(i).errcode.ToString)
                OutLog("         errtext = " & info.list(i).errtext)
            Next
        End If
        OutLog("")
    End Sub


    ''' <summary>
    ''' Prints the job id and command; the parameter name and value are printed only when para_flag
    ''' is True, and obj_para is ignored otherwise.
    ''' </summary>
    Public Shared Sub disp_DshCjCmd(ByRef info As DshEngClass.DshCjCmd)
        OutLog("----- Class DshCjCmd - S16F27 Information")
        OutLog("    cjid    = " & Convert.ToString(info.cjid))
        OutLog("    cmd     = " & info.cmd.ToString)
        If info.para_flag = True Then
            OutLog("    cpname = " & Convert.ToString(info.obj_para.name))
            ' The parameter value is held as a pointer plus format and size, so it is converted to
            ' text before logging.
            Dim cpval As String = DshEngClass.DshLib.DshPtrToFmtDataString(info.obj_para.value, info.obj_para.format, info.obj_para.size)
            OutLog("    cpval  = " & cpval)
        End If
    End Sub  ' disp_DshCjCmd


    ''' <summary>
    ''' acka is shown as a boolean: 0 prints false and any nonzero value prints true. errcode and
    ''' errtext are printed only when err_flag is True; otherwise a single "(no error)" line is
    ''' written.
    ''' </summary>
    Public Shared Sub disp_DshS16F27Rsp(ByRef info As DshEngClass.DshS16F27Rsp)
        OutLog("----- Class DshS16F27Rsp ------")
        If info.acka = 0 Then
            OutLog("    acka      = false")
        Else
            OutLog("    acka      = true")
        End If
        If info.err_flag = True Then
            OutLog("    errcode = " & info.errcode.ToString)
            OutLog("    errtext = " & Convert.ToString(info.errtext))
        Else
            OutLog("    (no error)")
        End If
        OutLog("")
    End Sub    ' disp_DshS16F27Rsp


End Class
