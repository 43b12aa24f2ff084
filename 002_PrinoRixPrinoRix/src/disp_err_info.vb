' Logs one native error record, converting its ANSI string pointer to text with
' Marshal.PtrToStringAnsi.
Imports System.Runtime.InteropServices


Class disp_err_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    Public Shared Sub disp_TERR_INFO(ByVal i As Integer, ByRef info As DshEngClass.TERR_INFO)
        ' The caller passes a zero-based index, which is incremented so lines number from 1, e.g.
        ' i = 0 prints "1.".
        i += 1
        Dim errtext As String = Marshal.PtrToStringAnsi(info.errtext)
        OutLog(" " & i.ToString & ". errcode = " & info.errcode.ToString)
        OutLog(" errtext = " & errtext)
    End Sub

End Class
