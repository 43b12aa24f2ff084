' Logs S3F35 reticle pod job data and S3F36 error replies read from unmanaged memory. The request
' holds three lists, each a count plus a pointer to an array of pointers: pod attributes, remove
' instructions that carry their own nested attribute lists, and place instructions. Every list is
' unpacked the same way, by copying the pointer array with Marshal.Copy and marshalling each entry
' with PtrToStructure. Every attribute, top-level or nested, goes through disp_attr_info, which
' decides from attr_index how to read its data pointer.
Imports System.Runtime.InteropServices
Imports System.Text.Encoding
Imports DshEngClass

Friend Class disp_s3f35

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    Shared Sub disp_TS3F35_INFO(ByRef info As DshEngClass.TS3F35_INFO)
        OutLog("*----- S3F35 Information ------")
        OutLog(" jobaction = " + Marshal.PtrToStringAnsi(info.jobaction))
        OutLog(" podid = " + Marshal.PtrToStringAnsi(info.podid))
        OutLog(" attr_count = " + info.attr_count.ToString)

        If info.attr_count > 0 Then
            Dim i As Integer
            Dim j As Integer
            ' With attr_count 2 this array has slots 0 and 1; Marshal.Copy fills both from
            ' attr_list before any entry is read.
            Dim list(info.attr_count - 1) As IntPtr

            Marshal.Copy(info.attr_list, list, 0, info.attr_count)
            For i = 0 To info.attr_count - 1
                Dim attr As DshEngClass.TRTC_ATTR_INFO = _
                DirectCast(Marshal.PtrToStructure(list(i), _
                GetType(DshEngClass.TRTC_ATTR_INFO)), DshEngClass.TRTC_ATTR_INFO)
                disp_attr_info(attr)
            Next
        End If

        OutLog(" remove count= " + info.remove_inst_count.ToString)

        If info.remove_inst_count > 0 Then

            Dim i As Integer
            Dim j As Integer
            Dim list(info.remove_inst_count - 1) As IntPtr

            Marshal.Copy(info.remove_inst_list, list, 0, info.remove_inst_count)

            For i = 0 To info.remove_inst_count - 1
                Dim inst As DshEngClass.TRTC_REMOVE_INST_INFO = _
                DirectCast(Marshal.PtrToStructure(list(i), _
                GetType(DshEngClass.TRTC_REMOVE_INST_INFO)), DshEngClass.TRTC_REMOVE_INST_INFO)
                OutLog(" " + i.ToString + ". " + Marshal.PtrToStringAnsi(inst.ret_id))
                OutLog(" " + Marshal.PtrToStringAnsi(inst.inst))
                OutLog(" attr_count = " + inst.attr_count.ToString)

                ' Each remove instruction carries its own attribute pointer array. It is unpacked
                ' into a separate list2, so the outer list stays untouched while j walks the inner
                ' one.
                If inst.attr_count > 0 Then
                    Dim list2(inst.attr_count - 1) As IntPtr
                    Marshal.Copy(inst.attr_list, list2, 0, inst.attr_count)
                    For j = 0 To inst.attr_count - 1
                        Dim attr As DshEngClass.TRTC_ATTR_INFO = _
                        DirectCast(Marshal.PtrToStructure(list2(j), _
                        GetType(DshEngClass.TRTC_ATTR_INFO)), DshEngClass.TRTC_ATTR_INFO)
                        disp_attr_info(attr)
                    Next
                End If
            Next
        End If

        OutLog(" place_count = " + info.place_inst_count.ToString)

        ' Place instructions are logged as id and instruction text only; no attribute list is read
        ' for them.
        If info.place_inst_count > 0 Then
            Dim i As Integer
            Dim list(info.place_inst_count - 1) As IntPtr

            Marshal.Copy(info.place_inst_list, list, 0, info.place_inst_count)

            For i = 0 To info.place_inst_count - 1
                Dim inst As DshEngClass.TRTC_PLACE_INST_INFO = _
                DirectCast(Marshal.PtrToStructure(list(i), _
                GetType(DshEngClass.TRTC_PLACE_INST_INFO)), DshEngClass.TRTC_PLACE_INST_INFO)
                OutLog(" " + i.ToString + ". " + Marshal.PtrToStringAnsi(inst.ret_id))
                OutLog(" " + Marshal.PtrToStringAnsi(inst.inst))
            Next
        End If
    End Sub

    ''' <summary>
    ''' attr_index fixes the meaning of attrdata. Indexes 0, 1 and 6 point to ANSI strings. Indexes
    ''' 2, 3, 4, 7 and 9 keep the integer in the pointer field itself. Indexes 5 and 8 point to a
    ''' structure with a count and an array. Any other index logs " ????" after the attrid.
    ''' </summary>
    Shared Sub disp_attr_info(ByRef info As DshEngClass.TRTC_ATTR_INFO)
        OutLog(" attrid = " + Marshal.PtrToStringAnsi(info.attrid))

        Select Case info.attr_index
            Case 0
                OutLog(" attrdata = " + _
                    Marshal.PtrToStringAnsi(info.attrdata))
            Case 1
                OutLog(" attrdata = " + _
                    Marshal.PtrToStringAnsi(info.attrdata))
            Case 2, 3, 4, 7, 9
                OutLog(" attrdata = " & _
                    (CType(info.attrdata, Integer)))
            Case 5
                ' A null map pointer ends the case with only the attrid logged, so the structure
                ' is marshalled only from a non-zero address.
                If info.attrdata = Nothing Then
                    Exit Select
                Else
                    Dim j As Integer
                    Dim map As DshEngClass.TPACT_CONTENTMAP = _
                        DirectCast(Marshal.PtrToStructure(info.attrdata, _
                        GetType(DshEngClass.TPACT_CONTENTMAP)), _
                        DshEngClass.TPACT_CONTENTMAP)

                    OutLog(" attrdata - count = " & map.count)

                    If map.count > 0 Then
                        ' slotid is itself a pointer to count string pointers; for example, count
                        ' 4 copies four pointers and logs each one as an ANSI string.
                        Dim list(map.count - 1) As IntPtr
                        Marshal.Copy(map.slotid, list, 0, map.count)

                        For j = 0 To map.count - 1
                            OutLog(" slotid = " + _
                            Marshal.PtrToStringAnsi(list(j)))
                        Next
                    End If
                End If
            Case 6
                OutLog(" attrdata = " + _
                    Marshal.PtrToStringAnsi(info.attrdata))
            Case 8
                If info.attrdata = Nothing Then
                    Exit Select
                Else
                    Dim j As Integer
                    Dim map As DshEngClass.TPACT_SLOTMAP = _
                        DirectCast(Marshal.PtrToStructure(info.attrdata, _
                        GetType(DshEngClass.TPACT_SLOTMAP)), _
                        DshEngClass.TPACT_SLOTMAP)

                    OutLog(" attrdata - count = " & map.count)

                    If map.count > 0 Then
                        ' Unlike case 5, slotmap holds integers directly, so the copy targets an
                        ' Integer array and the values print without further dereferencing.
                        Dim list(map.count - 1) As Integer
                        Marshal.Copy(map.slotmap, list, 0, map.count)

                        For j = 0 To map.count - 1
                            OutLog(" slotmap = " + list(j).ToString)
                        Next
                    End If
                End If
            Case Else
                OutLog(" ????")
        End Select
    End Sub

    Shared Sub disp_TS3F36_ERR_INFO(ByRef info As DshEngClass.TS3F36_ERR_INFO)
        OutLog("----- S3F36 error information -----")
        OutLog(" rpmack = " + info.rpmack.ToString)
        OutLog(" count = " + info.err_count.ToString)

        ' Each error entry is a TERR_INFO reached through the err_list pointer array; its errtext
        ' is an ANSI string pointer read in place.
        If info.err_count > 0 Then
            Dim i As Integer
            Dim list(info.err_count - 1) As IntPtr

            Marshal.Copy(info.err_list, list, 0, info.err_count)

            For i = 0 To info.err_count - 1
                Dim err As DshEngClass.TERR_INFO = _
                DirectCast(Marshal.PtrToStructure(list(i), _
                GetType(DshEngClass.TERR_INFO)), DshEngClass.TERR_INFO)
                OutLog(" " + CType(i, String) + ". err_code = " + _
                err.errcode.ToString)
                OutLog(" err_text = " + Marshal.PtrToStringAnsi(err.errtext))
            Next
        End If
    End Sub

End Class
