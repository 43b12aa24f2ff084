''' <summary>
''' Logs process job data: the full job definition, id lists, S16 replies for single and multiple
''' jobs, job states and job commands. Each routine reads one DshEngClass structure, uses its count
''' fields to bound loops over its arrays, and writes indented lines through OutLog. Acknowledge
''' codes print as false for 0 and true otherwise, and each routine ends with a blank line.
''' </summary>
Class disp_prj_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    ''' <summary>
    ''' carid_list, mid_list and pause_ceid_list are each bounded by their own count field, so each
    ''' array must hold at least that many entries; a count of 0 prints just the count line.
    ''' </summary>
    Public Shared Sub disp_DshPrj(ByRef info As DshEngClass.DshPrj)
        OutLog("----- DshPrj Class Information -----")
        OutLog("    prjid          = " & Convert.ToString(info.prjid))
        OutLog("    state          = " & info.state.ToString)
        OutLog("    mf             = " & info.mf.ToString)
        OutLog("    carid_count    = " & info.carid_count.ToString)
        For i As Integer = 0 To info.carid_count - 1
            OutLog("       " + i.ToString + ". " + info.carid_list(i))
        Next
        OutLog("    mid_count      = " & info.mid_count.ToString)
        For i As Integer = 0 To info.mid_count - 1
            OutLog("       " & i.ToString & ". " & info.mid_list(i))
        Next
        OutLog("    prrecipemethod = " & info.prrecipemethod.ToString)
        OutLog("    rcpid          = " & Convert.ToString(info.rcpid))
        OutLog("    prprocessstart = " & info.prprocessstart.ToString)
        OutLog("    ceid_count     = " & info.ceid_count.ToString)
        For i As Integer = 0 To info.ceid_count - 1
            OutLog("       " & i.ToString & ". " & info.pause_ceid_list(i).ToString)
        Next
        OutLog("")
    End Sub


    Public Shared Sub disp_DshPrjIdList(ByRef info As DshEngClass.DshPrjIdList)
        OutLog("----- DshPrjIdList Class Information -----")
        OutLog("    id count = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            OutLog("      " & i.ToString & ". " & info.list(i))
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' func changes only the header and whether prjid is printed: it is printed only for func 6, so
    ''' S16F6 shows prjobid and S16F12 does not.
    ''' </summary>
    Public Shared Sub disp_DshS16Rsp(ByVal func As Integer, ByRef info As DshEngClass.DshS16Rsp)
        OutLog("----- DshS16Rsp Class - S16F" & func.ToString & " -----")
        If func = 6 Then
            OutLog("    prjobid   = " & Convert.ToString(info.prjid))
        End If
        ' acka 0 prints false; any other value prints true.
        If info.acka = 0 Then
            OutLog("    acka      = false")
        Else
            OutLog("    acka      = true")
        End If
        Dim cnt As Integer = info.count
        OutLog("    err_count = " & cnt.ToString)
        If cnt > 0 Then
            For i As Integer = 0 To cnt - 1
                OutLog("      " & i.ToString & ". errcode = " & info.list(i).errcode.ToString)
                OutLog("         errtext = " & info.list(i).errtext)
            Next
        End If
        OutLog("")
    End Sub


    ''' <summary>
    ''' Prints the affected job ids first, then one acka for the whole reply, then the errors;
    ''' prj_count and err_count bound their arrays independently.
    ''' </summary>
    Public Shared Sub disp_DshS16MultiPrjRsp(ByVal func As Integer, ByRef info As DshEngClass.DshS16MultiPrjRsp)
        Dim cnt As Integer

        OutLog("----- DshS16MultiPrjRsp Class - S16F" & func.ToString & " -----")
        cnt = info.prj_count
        OutLog("    prj_count = " & cnt.ToString)
        For i As Integer = 0 To cnt - 1
            OutLog("      " & i.ToString & ". prjid   = " & info.prj_list(i))
        Next
        If info.acka = 0 Then
            OutLog("    acka      = false")
        Else
            OutLog("    acka      = true")
        End If
        cnt = info.err_count
        OutLog("    err_count = " & cnt.ToString)
        For i As Integer = 0 To cnt - 1
            OutLog("      " & i.ToString & ". errcode = " & info.err_list(i).errcode.ToString)
            OutLog("         errtext = " & info.err_list(i).errtext)
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' Standalone version with its own header and trailing blank line; disp_cj_info has a nested
    ''' variant without them. prj_list and state_list are parallel by index.
    ''' </summary>
    Public Shared Sub disp_DshPrjStateList(ByRef info As DshEngClass.DshPrjStateList)
        OutLog("----- DshPrjStateList Class -----")
        Dim cnt As Integer = info.count
        OutLog("   count      = " & cnt.ToString)
        For i As Integer = 0 To cnt - 1
            OutLog("      " & i.ToString & ". prjid   = " & info.prj_list(i))
            OutLog("         state   = " & info.state_list(i).ToString)
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' Each command parameter is printed by name, with its value converted from pointer, format and
    ''' size.
    ''' </summary>
    Public Shared Sub disp_DshPrjCmd(ByRef info As DshEngClass.DshPrjCmd)
        OutLog("----- DshPrjCmd Class -----")
        OutLog("    prjobid  = " & Convert.ToString(info.prjid))
        OutLog("    command  = " & Convert.ToString(info.cmd))
        OutLog("    cp count = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            OutLog("      " & i.ToString & ". cpname = " & info.list(i).name)
            Dim paraval As String = DshEngClass.DshLib.DshPtrToFmtDataString(info.list(i).value, info.list(i).format, info.list(i).size)
            OutLog("         cpval  = " & paraval)
        Next
        OutLog("")
    End Sub


End Class
