' Writes a substrate object to the engine log in readable form: one routine dumps its scalar
' fields, and the other walks its location history. Both take the object ByRef only to read it.
' Every line goes through OutLog, which appends CR LF before handing the text to DshLog.log, so
' each OutLog call produces one log line.
Imports DshEngClass

Friend Class disp_substrate_info
    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    Shared Sub disp_DshSubst(ByRef info As DshEngClass.DshSubst)
        OutLog("----- DshSubst Class Information ----")
        OutLog("   state           = " + info.state.ToString)
        ' String-valued fields go through Convert.ToString, so a field holding Nothing prints as a
        ' blank value rather than raising an error.
        OutLog("   name            = " + Convert.ToString(info.name))
        OutLog("   acquired_id     = " + Convert.ToString(info.acquired_id))
        OutLog("   lot_id          = " + Convert.ToString(info.lot_id))
        OutLog("   location        = " + Convert.ToString(info.location))
        OutLog("   source          = " + Convert.ToString(info.source))
        OutLog("   destination     = " + Convert.ToString(info.destination))
        OutLog("   batch_location  = " + Convert.ToString(info.batch_location))
        OutLog("   pos_in_batch    = " + Convert.ToString(info.pos_in_batch))
        OutLog("   id_status       = " + info.id_status.ToString)
        OutLog("   material_status = " + info.material_status.ToString)
        OutLog("   proc_state      = " + info.proc_state.ToString)
        OutLog("   loc_state       = " + info.loc_state.ToString)
        OutLog("   usage           = " + info.usage.ToString)
        OutLog("   type            = " + info.type.ToString)
        OutLog("   hist_count      = " + info.hist_count.ToString)
    End Sub

    Shared Sub disp_DshLocHist(ByRef info As DshEngClass.DshSubst)
        OutLog("----- DshSubst - LocHist information -----")
        OutLog("  hist count = " + info.hist_count.ToString)

        ' hist_count, not the array length, bounds the loop; a count of 0 logs only the header and
        ' count lines.
        If info.hist_count > 0 Then
            For i As Integer = 0 To info.hist_count - 1
                OutLog("    " + i.ToString + ". Location = " + info.hist_list(i).location)
                OutLog("       TimeIn     = " + info.hist_list(i).time_in)
                OutLog("       TimeOut    = " + info.hist_list(i).time_out)
            Next
        End If
    End Sub
End Class
