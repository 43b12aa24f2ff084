''' <summary>
''' Logs a DshFPP: its identity fields, then each command code with its parameters. Both codes and
''' parameters are held as pointer, format and size and are converted by DshPtrToFmtDataString.
''' </summary>
Class disp_fpp_info

    ''' <summary>
    ''' Unlike the other dump classes, this helper writes through formMain.fm.OutLog instead of
    ''' DshLog.log.
    ''' </summary>
    Private Shared Sub OutLog(ByVal str As String)
        formMain.fm.OutLog(str & vbCrLf)
    End Sub

    Public Shared Sub disp_DshFPP(ByRef info As DshEngClass.DshFPP)
        OutLog("----- Class DshFPP - FPP_info() -----")
        OutLog("    id         = " & Convert.ToString(info.fppid))
        OutLog("    name       = " & Convert.ToString(info.name))
        OutLog("    mdln       = " & Convert.ToString(info.mdln))
        OutLog("    softrev    = " & Convert.ToString(info.softrev))
        OutLog("    state      = " & info.state.ToString)
        OutLog("    ccode_count= " & info.ccode_count.ToString)
        ' ccode_count and each code's para_count bound the loops, so the arrays must hold at least
        ' that many entries.
        For i As Integer = 0 To info.ccode_count - 1
            OutLog("     " & i.ToString & ". ccode  = " & DshEngClass.DshLib.DshPtrToFmtDataString(info.ccode_list(i).ccode, info.ccode_list(i).ccode_format, info.ccode_list(i).ccode_size))
            OutLog("      para_count = " & info.ccode_list(i).para_count.ToString)
            For j As Integer = 0 To info.ccode_list(i).para_count - 1
                OutLog("        " & j.ToString & ". ppara = " & DshEngClass.DshLib.DshPtrToFmtDataString(info.ccode_list(i).para_list(j).value, info.ccode_list(i).para_list(j).format, info.ccode_list(i).para_list(j).size))
            Next
        Next
        OutLog("")
    End Sub     ' disp_DshFPP


End Class
