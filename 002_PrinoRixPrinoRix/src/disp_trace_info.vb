' Logs trace definitions and collected trace samples. Status variable names are resolved by
' building a DshSV from each id and disposing it right after its line is written.
Imports DshEngClass

Friend Class disp_trace_info


    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    Shared Sub disp_DshTrace(ByRef info As DshEngClass.DshTrace)
        OutLog("----- DshTrace Class Information -----")
        OutLog("    traceid      = " + Convert.ToString(info.traceid))
        OutLog("    dsper        = " + Convert.ToString(info.dsper))
        OutLog("    total_sample = " + info.total_sample.ToString)
        OutLog("    group size   = " + info.group_size.ToString)
        OutLog("    svid_count   = " + info.svid_count.ToString)

        If info.svid_count > 0 Then
            For i As Integer = 0 To info.svid_count - 1
                Dim sv As New DshEngClass.DshSV(info.svid_list(i))
                OutLog("      " + i.ToString + ". " + DshEngClass.DshLib.LeftPad(sv.id.ToString, 5) + "  " + sv.name)
                sv.Dispose()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Samples are stored flat, group by group: idx = i * vid_count + j. With vid_count 3, the
    ''' third variable of group 1 sits at 1*3+2 = 5. Names come from the trace definition's
    ''' svid_list by j alone, since each group repeats the same variables.
    ''' </summary>
    Shared Sub disp_DshTraceData(ByRef info As DshEngClass.DshTraceData)
        OutLog("----- DshTraceDatas Class Information -----")
        OutLog("    traceid   = " + Convert.ToString(info.traceid))
        OutLog("    smpln     = " + info.sample_no.ToString)
        OutLog("    stime     = " + Convert.ToString(info.sample_time))
        Dim count As Integer = info.count
        OutLog("    count     = " + count.ToString)
        Dim group_size As Integer = info.trace_class.group_size
        ' The loops are bounded by the definition's group_size and by vid_count; the count field
        ' is only printed.
        For i As Integer = 0 To group_size - 1
            OutLog("     g-" + i.ToString)
            For j As Integer = 0 To info.vid_count - 1
                Dim idx As Integer = i * info.vid_count + j
                Dim sv As New DshEngClass.DshSV(info.trace_class.svid_list(j))
                OutLog("        " + j.ToString + ". svid = " + sv.id.ToString + "  " + sv.name)
                Dim sval As String = DshEngClass.DshLib.DshPtrToFmtDataString(info.list(idx).value, _
                                    info.list(idx).format, info.list(idx).size)
                OutLog("           sval = " + sval)
                sv.Dispose()
            Next
        Next
    End Sub

End Class
