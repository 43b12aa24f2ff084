''' <summary>
''' Declares only a private helper that appends a CRLF and forwards the text to DshLog.log.
''' </summary>
Class disp_fmt_data

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

End Class
