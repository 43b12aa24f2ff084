Friend Class disp_PrilavelTMsg

    ''' <summary>
    ''' Every log call ends its line with CRLF.
    ''' </summary>
    Private Shared Sub OutLog(ByVal str As String)
        PrilavelLog.log(str & vbCrLf)
    End Sub

    'void disp_PrilavelTermMsg(PrilavelTermMsg *info)
    Public Shared Sub disp_PrilavelTermMsg(ByRef info As PrilavelEngClass.PrilavelTermMsg)
        OutLog("----- PrilavelTermMsg Class Information -----")
        OutLog("    tid   = " & info.tid.ToString)
        OutLog("    text  = " & Convert.ToString(info.text))
        OutLog("")
    End Sub

    'void disp_PrilavelTermMultiMsg(PrilavelTermMultiMsg *info)
    Public Shared Sub disp_PrilavelTermMultiMsg(ByRef info As PrilavelEngClass.PrilavelTermMultiMsg)
        Dim i As Integer

        OutLog("----- PrilavelTermMultiMsg Class Information -----")
        OutLog("    tid   = " & info.tid.ToString)
        OutLog("    count = " & info.count.ToString)

        ' count decides how many entries are printed, so zero prints none and list must hold at
        ' least count entries.
        For i = 0 To info.count - 1
            OutLog("      " & i.ToString & ". " & info.list(i))
        Next
        OutLog("")
    End Sub

End Class
