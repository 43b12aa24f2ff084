''' <summary>
''' Writes readable dumps of variable objects to the log, one line per field, through OutLog, which
''' appends CRLF to each line before passing it to DshLog.log. The four class dumps share the same
''' shape: a header, an early stop with an invalid marker when the object is not valid, then name,
''' format name and size. They go on to the value, nominal, max and min fields, rendered by
''' DshLib.DshPtrToFmtDataString using the object's own format and size. When the format is the list
''' type, the dump continues into disp_linked_var, which opens each child variable by ID, prints it
''' and recurses into nested lists with deeper indentation.
''' </summary>
Class disp_v_info
    ''' <summary>
    ''' Every log line goes through here so each entry ends with CRLF; passing an empty string
    ''' writes a blank separator line.
    ''' </summary>
    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + ControlChars.CrLf)
    End Sub
    ''' <summary>
    ''' info is only read; the same header, fields and list follow-up are repeated in the SV, DV and
    ''' V dumps below, so a change to the layout has to be made in all four.
    ''' </summary>
    Public Shared Sub disp_DshEC(ByRef info As DshEngClass.DshEC)
        OutLog("----- DshEC Class Information -----")
        If Not info.valid Then
            OutLog("    !!  invalid")
            Exit Sub
        End If
        OutLog("    vname = " + System.Convert.ToString(info.name))
        OutLog("    fmt   = " + DshEngClass.HSMS.get_ic_name(info.format))
        OutLog("    size  = " + info.size.ToString)
        Dim str As String
        ' Value, nominal, max and min are all decoded with the object's single format and size.
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.value, info.format, info.size)
        OutLog("    value = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.nominal, info.format, info.size)
        OutLog("    nominal " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.max_value, info.format, info.size)
        OutLog("    max   = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.min_value, info.format, info.size)
        OutLog("    min   = " + str)
        OutLog("    units = " + System.Convert.ToString(info.units))
        OutLog("")
        ' Nested children start at level 0, which disp_linked_var indents by six spaces.
        If (info.format = DshEngClass.HSMS.ic_type.List_ic) Then
            disp_linked_var(info.list_vcount, info.list_vid_list, 0)
        End If
    End Sub

    Public Shared Sub disp_DshSV(ByRef info As DshEngClass.DshSV)
        OutLog("----- DshSV Class Information -----")
        If Not info.valid Then
            OutLog("    !!  invalid")
            Exit Sub
        End If
        OutLog("    vname = " + System.Convert.ToString(info.name))
        OutLog("    fmt   = " + DshEngClass.HSMS.get_ic_name(info.format))
        OutLog("    size  = " + info.size.ToString)

        Dim str As String
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.value, info.format, info.size)
        OutLog("    value = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.nominal, info.format, info.size)
        OutLog("    nominal " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.max_value, info.format, info.size)
        OutLog("    max   = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.min_value, info.format, info.size)
        OutLog("    min   = " + str)
        OutLog("    units = " + System.Convert.ToString(info.units))
        OutLog("")

        If (info.format = DshEngClass.HSMS.ic_type.List_ic) Then
            disp_linked_var(info.list_vcount, info.list_vid_list, 0)
        End If
    End Sub

    Public Shared Sub disp_DshDV(ByRef info As DshEngClass.DshDV)
        OutLog("----- DshDV Class Information -----")
        If Not info.valid Then
            OutLog("    !!  invalid")
            Exit Sub
        End If
        OutLog("    vname = " + System.Convert.ToString(info.name))
        OutLog("    fmt   = " + DshEngClass.HSMS.get_ic_name(info.format))
        OutLog("    size  = " + info.size.ToString)
        Dim str As String
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.value, info.format, info.size)
        OutLog("    value = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.nominal, info.format, info.size)
        OutLog("    nominal " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.max_value, info.format, info.size)
        OutLog("    max   = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.min_value, info.format, info.size)
        OutLog("    min   = " + str)
        OutLog("    units = " + System.Convert.ToString(info.units))
        OutLog("")
        If (info.format = DshEngClass.HSMS.ic_type.List_ic) Then
            disp_linked_var(info.list_vcount, info.list_vid_list, 0)
        End If
    End Sub

    Public Shared Sub disp_DshV(ByRef info As DshEngClass.DshV)
        OutLog("----- DshV Class Information -----")
        If Not info.valid Then
            OutLog("    !!  invalid")
            Exit Sub
        End If
        OutLog("    vname = " + System.Convert.ToString(info.name))
        OutLog("    fmt   = " + DshEngClass.HSMS.get_ic_name(info.format))
        OutLog("    size  = " + info.size.ToString)

        Dim str As String
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.value, info.format, info.size)
        OutLog("    value = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.nominal, info.format, info.size)
        OutLog("    nominal " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.max_value, info.format, info.size)
        OutLog("    max   = " + str)
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.min_value, info.format, info.size)
        OutLog("    min   = " + str)

        OutLog("    units = " + System.Convert.ToString(info.units))
        OutLog("")
        If (info.format = DshEngClass.HSMS.ic_type.List_ic) Then
            disp_linked_var(info.list_vcount, info.list_vid_list, 0)
        End If
    End Sub


    ''' <summary>
    ''' Unlike the class dumps, this one has no validity check, and the format is printed as its raw
    ''' number rather than through get_ic_name.
    ''' </summary>
    Public Shared Sub disp_DshV_Value(ByRef info As DshEngClass.DshV_Value)
        OutLog("----- DshV_Value Class -----")
        OutLog("         id     = " + info.vid.ToString)
        OutLog("         format = " + info.format.ToString)
        OutLog("         size   = " + info.size.ToString)
        Dim str As String
        str = DshEngClass.DshLib.DshPtrToFmtDataString(info.value, info.format, info.size)
        OutLog("         v value= " + str)
        OutLog("")
    End Sub

    ''' <summary>
    ''' lvl sets the indent at six spaces plus two per level, so lvl 0 gives 6 spaces and lvl 2
    ''' gives 10; v_count bounds how many entries of v_list are read.
    ''' </summary>
    Public Shared Sub disp_linked_var(ByVal v_count As Integer, ByVal v_list() As UInt32, ByVal lvl As Integer)
        Dim i As Integer
        Dim str As String = "      "
        For i = lvl To 1 Step -1
            str += "  "
        Next i
        For i = 0 To v_count - 1
            ' Each child is opened as a DshV from its ID and disposed at the end of its own
            ' iteration, after any recursion into it has finished.
            Dim vv As New DshEngClass.DshV(v_list(i))
            ' An unknown ID ends this whole loop, so the entries after it in this list are not
            ' printed, though outer levels carry on with their own siblings.
            If Not vv.valid Then
                OutLog(" !! vid : " + v_list(i).ToString + " invalid id")
                vv.Dispose()
                Exit Sub
            End If
            Dim vvstr As String
            ' A list child shows its entry count instead of a value, e.g. "value = 3" for a
            ' three-entry list, and its entries follow one level deeper.
            If vv.format = DshEngClass.HSMS.ic_type.List_ic Then
                vvstr = vv.list_vcount.ToString
            Else
                vvstr = DshEngClass.DshLib.DshPtrToFmtDataString(vv.value, vv.format, vv.size)
            End If
            OutLog(str + i.ToString + ". vid = " + vv.id.ToString + "  " + vv.name)
            OutLog(str + "         value = " + vvstr)
            If vv.format = DshEngClass.HSMS.ic_type.List_ic Then
                disp_linked_var(vv.list_vcount, vv.list_vid_list, lvl + 1)
            End If
            vv.Dispose()
        Next i
    End Sub
End Class
