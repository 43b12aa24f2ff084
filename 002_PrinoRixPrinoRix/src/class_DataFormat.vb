''' <summary>
''' Optionally writes data format codes into the engine, then logs the format currently set for
''' eight identifier kinds. Only fmt_index 2 changes anything: it sets selectors 0, 8, 9, 1, 2, 4, 3
''' and 10 to 42. show_data_format then reads each selector back and logs a labelled line. The form
''' is used only as the log sink. Any other fmt_index skips the writes and only logs.
''' </summary>
Friend Class class_DataFormat
    Public Shared Sub setup_data_format(fm As formMain, ByVal eng_class As DshEngClass.DshEngine, fmt_index As Integer)
        If fmt_index = 2 Then
            eng_class.set_data_format(0, 42)
            eng_class.set_data_format(8, 42)
            eng_class.set_data_format(9, 42)
            eng_class.set_data_format(1, 42)
            eng_class.set_data_format(2, 42)
            eng_class.set_data_format(4, 42)
            eng_class.set_data_format(3, 42)
            eng_class.set_data_format(10, 42)
        End If

        show_data_format(fm, eng_class)
    End Sub

    ''' <summary>
    ''' Logs in the order VID, ECID, SVID, DVID, ALID, RPID, CEID, DATAID, which maps to selectors
    ''' 1, 2, 4, 3, 0, 8, 9, 10. This is not the order setup_data_format writes them.
    ''' </summary>
    Private Shared Sub show_data_format(ByVal fm As formMain, ByVal eng_class As DshEngClass.DshEngine)
        Dim ty As Integer
        Dim ty_name As String = ""
        fm.OutLog("")
        fm.OutLog("----- EQ Variable Data Format ----------------")
        ty = eng_class.get_data_format(1)
        ' Only code 44 is labelled U4. Every other value, 42 included, is labelled U2. The raw
        ' code is appended to each line so the label can be checked against it.
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" VID  format   = " & ty_name & ty.ToString)

        ty = eng_class.get_data_format(2)
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" ECID format   = " & ty_name & ty.ToString)

        ty = eng_class.get_data_format(4)
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" SVID format   = " & ty_name & ty.ToString)

        ty = eng_class.get_data_format(3)
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" DVID format   = " & ty_name & ty.ToString)

        ty = eng_class.get_data_format(0)
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" ALID format   = " & ty_name & ty.ToString)

        ty = eng_class.get_data_format(8)
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" RPID format   = " & ty_name & ty.ToString)

        ty = eng_class.get_data_format(9)
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" CEID format   = " & ty_name & ty.ToString)

        ty = eng_class.get_data_format(10)
        If (ty = 44) Then
            ty_name = "U4 "
        Else
            ty_name = "U2 "
        End If
        fm.OutLog(" DATAID format = " & ty_name & ty.ToString)
        fm.OutLog("")
    End Sub

End Class
