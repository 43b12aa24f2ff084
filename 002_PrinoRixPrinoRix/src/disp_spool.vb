' Logs stream and function lists from the engine's spool configuration and from a spool reply.
' Each stream entry names its stream number once and lists its functions in SxFy form.
Imports DshEngClass

Friend Class disp_spool


    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    Shared Sub disp_DshSpool(ByRef info As DshEngClass.DshSpool)
        OutLog("----- DshSpool Class Information -----")

        ' Scans a fixed 128 slots, so list needs at least that many entries; empty slots, whether
        ' Nothing or with count 0, are skipped without output.
        For i As Integer = 0 To 127
            If info.list(i) Is Nothing Then Continue For
            If info.list(i).count = 0 Then Continue For

            Dim stream As Integer = info.list(i).stream
            OutLog("      stream  = S" + stream.ToString)
            OutLog("      f count = " + info.list(i).count.ToString)
            For k As Integer = 0 To info.list(i).count - 1
                OutLog("      " + k.ToString + ". S" + stream.ToString + _
                    "F" + info.list(i).func_list(k).ToString)
            Next
            OutLog("")

        Next
        OutLog("")
    End Sub

    Shared Sub disp_DshSpoolRsp(ByRef info As DshEngClass.DshSpoolRsp)
        OutLog("----- DshSpoolRsp Class Information -----")
        OutLog("    rsack   = " + info.rsack.ToString)
        OutLog("    count   = " + info.count.ToString)


        ' The reply's count, not a fixed size, bounds the loop, and each stream also shows its
        ' strack value.
        For i As Integer = 0 To info.count - 1
            Dim stream As Integer = info.list(i).stream
            OutLog("      stream  = S" + stream.ToString)
            OutLog("      strack  = " + info.list(i).strack.ToString)
            OutLog("      f count = " + info.list(i).count.ToString)
            For k As Integer = 0 To info.list(i).count - 1
                OutLog("      " + k.ToString + "S" + stream.ToString + "F" + _
                    info.list(i).func_list(k).ToString)
            Next
        Next

        OutLog("")
    End Sub

End Class
