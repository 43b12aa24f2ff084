' Logs S14F19 reticle action requests and their S14F20 replies as they are held in unmanaged
' memory. Both top-level routines read a count plus a pointer to an array of pointers and copy
' that array with Marshal.Copy. They then marshal each element into a TRACT_PARA with
' PtrToStructure and pass it to disp_TRACT_PARA. Reply errors take the same path to
' disp_err_info.disp_TERR_INFO.
Imports System.Runtime.InteropServices
Imports System.Text.Encoding
Imports DshEngClass

Friend Class disp_s14f19

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub


    Shared Sub disp_TRACT_INFO(ByRef info As DshEngClass.TRACT_INFO)
        OutLog("----- TRACT_INFO - S14F19 Reticle Action Information ----")
        OutLog(" opid = " + info.opid.ToString)

        Dim objspec As String = ""
        Dim action As String

        ' Nothing here compares against IntPtr.Zero, so a null objspec pointer leaves the empty
        ' string and logs a blank value.
        If info.objspec <> Nothing Then
            objspec = Marshal.PtrToStringAnsi(info.objspec)
        End If

        OutLog(" objspec = " + objspec)

        action = Marshal.PtrToStringAnsi(info.action)
        OutLog(" action = " + action)

        OutLog(" sp_count = " + info.sp_count.ToString)
        If info.sp_count > 0 Then

            ' Dim list(n - 1) gives n slots; for example, sp_count 3 yields indices 0 to 2,
            ' matching the Marshal.Copy length.
            Dim list(info.sp_count - 1) As IntPtr

            Marshal.Copy(info.sp_list, list, 0, info.sp_count)

            For i As Integer = 0 To info.sp_count - 1
                Dim para As DshEngClass.TRACT_PARA = DirectCast(Marshal.PtrToStructure(list(i), GetType(DshEngClass.TRACT_PARA)), DshEngClass.TRACT_PARA)
                disp_TRACT_PARA(i, para)
            Next

        End If
    End Sub


    Shared Sub disp_TRACT_PARA(ByVal i As Integer, ByRef para As DshEngClass.TRACT_PARA)
        Dim name As String

        name = Marshal.PtrToStringAnsi(para.sp_name)

        OutLog(" i-" + i.ToString)
        OutLog(" sp_name = " + name)

        ' sp_index tells how sp_val is held. For 0, 2 and 3 it points to an ANSI string. For 1, 4
        ' and 5 the pointer field itself carries the number, so it is converted, not dereferenced.
        ' Any other index logs the name but no value.
        Select Case para.sp_index
            Case 0
                Dim f0 As String = Marshal.PtrToStringAnsi(para.sp_val)
                OutLog(" sp_val = " + f0)
            Case 1
                Dim f1 As Integer = CType(para.sp_val, Integer)
                OutLog(" sp_val = " + f1.ToString)
            Case 2
                Dim f2 As String = Marshal.PtrToStringAnsi(para.sp_val)
                OutLog(" sp_val = " + f2)
            Case 3
                Dim f3 As String = Marshal.PtrToStringAnsi(para.sp_val)
                OutLog(" sp_val = " + f3)
            Case 4
                Dim f4 As Integer = CType(para.sp_val, Integer)
                OutLog(" sp_val = " + f4.ToString)
            Case 5
                Dim f5 As Integer = CType(para.sp_val, Integer)
                OutLog(" sp_val = " + f5.ToString)
        End Select
    End Sub

    Shared Sub disp_TRACT_ERR_INFO(ByRef pinfo As DshEngClass.TRACT_ERR_INFO)

        Dim i As Integer

        OutLog("----- TRACT_ERR_INFO - S14F20 Response Information -----")
        OutLog(" svcack = " + pinfo.svcack.ToString)
        OutLog(" linkid = " + pinfo.linkid.ToString)
        OutLog(" sp_count = " + pinfo.sp_count.ToString)

        If pinfo.sp_count > 0 Then

            Dim list(pinfo.sp_count - 1) As IntPtr
            Marshal.Copy(pinfo.sp_list, list, 0, pinfo.sp_count)

            For i = 0 To pinfo.sp_count - 1
                Dim para As DshEngClass.TRACT_PARA
                para = DirectCast(Marshal.PtrToStructure(list(i), GetType(DshEngClass.TRACT_PARA)), DshEngClass.TRACT_PARA)
                disp_TRACT_PARA(i, para)
            Next
        End If

        ' Errors are copied out into their own pointer array, sized by err_count, and each is sent
        ' to the shared TERR_INFO printer with its position.
        OutLog(" err_count = " + pinfo.err_count.ToString)

        If pinfo.err_count > 0 Then

            Dim list(pinfo.err_count - 1) As IntPtr
            Marshal.Copy(pinfo.err_list, list, 0, pinfo.err_count)

            For i = 0 To pinfo.err_count - 1
                Dim inf As DshEngClass.TERR_INFO
                inf = DirectCast(Marshal.PtrToStructure(list(i), GetType(DshEngClass.TERR_INFO)), DshEngClass.TERR_INFO)
                disp_err_info.disp_TERR_INFO(i, inf)
            Next
        End If

    End Sub

End Class
