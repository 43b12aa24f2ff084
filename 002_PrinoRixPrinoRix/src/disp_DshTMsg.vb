''' <summary>
''' Writes the fields of terminal message objects to DshLog. Each line goes through OutLog, which
''' appends CRLF. Each dump starts with a header line and ends with a blank line. The multi-message
''' form also lists each text line with its 0-based index.
''' </summary>
Friend Class disp_DshTMsg

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    'void disp_DshTermMsg(DshTermMsg *info)
    Public Shared Sub disp_DshTermMsg(ByRef info As DshEngClass.DshTermMsg)
        OutLog("----- DshTermMsg Class Information -----")
        OutLog("    tid   = " & info.tid.ToString)
        OutLog("    text  = " & Convert.ToString(info.text))
        OutLog("")
    End Sub

    'void disp_DshTermMultiMsg(DshTermMultiMsg *info)
    Public Shared Sub disp_DshTermMultiMsg(ByRef info As DshEngClass.DshTermMultiMsg)
        Dim i As Integer

        OutLog("----- DshTermMultiMsg Class Information -----")
        OutLog("    tid   = " & info.tid.ToString)
        OutLog("    count = " & info.count.ToString)

        ' The loop trusts info.count, so list must hold at least that many entries. A count of 0
        ' prints no lines.
        For i = 0 To info.count - 1
            OutLog("      " & i.ToString & ". " & info.list(i))
        Next
        OutLog("")
    End Sub

End Class
