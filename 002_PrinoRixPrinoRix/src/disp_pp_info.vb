' Logs process program data in three managed forms (full program, id with length, list of strings)
' and one native form, TPP_INFO. The id and body of TPP_INFO are pointers to ANSI strings that
' Marshal.PtrToStringAnsi converts before printing.
Imports System.Runtime.InteropServices

Class disp_pp_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    Public Shared Sub disp_DshPP(ByRef info As DshEngClass.DshPP)
        OutLog("----- DshPP Class Infromation -----")
        OutLog(" ppid = " & info.ppid)
        ' The whole body is written as a single log line.
        OutLog(" ppbody = " & info.ppbody)
        OutLog("")
    End Sub


    Public Shared Sub disp_DshPPI(ByRef info As DshEngClass.DshPPI)
        OutLog("----- DshPPI Class Information -----")
        OutLog(" ppid = " & info.id)
        OutLog(" length = " & info.length.ToString)
        OutLog("")
    End Sub


    Public Shared Sub disp_DshStrList(ByRef info As DshEngClass.DshStrList)
        OutLog("----- DshStrList Class Infromation -----")
        OutLog(" count = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            OutLog(" " & i.ToString & ". " & info.list(i))
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' Unlike the other routines here, no blank line follows this block.
    ''' </summary>
    Public Shared Sub disp_TPP_INFO(ByRef info As DshEngClass.TPP_INFO)
        Dim ppid As String
        Dim ppbody As String
        OutLog("----- PP Information -----")
        ppid = Marshal.PtrToStringAnsi(info.ppid)
        OutLog(" ppid = " & ppid)
        ppbody = Marshal.PtrToStringAnsi(info.ppbody)
        OutLog(" ppbody = " & ppbody)
    End Sub


End Class
