''' <summary>
''' Dumps engine data objects (alarms, carrier actions, carriers and their slots, collection event
''' and report contents, and variable values) to the message log, one labelled field per line. Every
''' class sends its text through its own private OutLog, which appends CRLF and calls DshLog.log, so
''' nothing appears while DshLog.dbg is 0. The event and report dumps create DshCE, DshReport and
''' DshV objects only to read their names and dispose each one before leaving. They pass every
''' variable value to the recursive disp_DshV_Value, which indents nested lists one level deeper per
''' call.
''' </summary>
Friend Class disp_alarm

    ''' <summary>
    ''' Appending vbCrLf makes each call one line in the log window, and each display class below
    ''' repeats this helper.
    ''' </summary>
    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    Public Shared Sub disp_S5F1(ByRef info As DshEngClass.DshAlarm)
        OutLog("----- DshAlarm Class Information -----")

        OutLog(" alid = " & info.alid & " " & info.name)
        OutLog(" on_off= " + info.on_off.ToString)
        ' alcd is printed as lowercase hex padded to two digits, so 5 becomes 0x05 and 200 becomes
        ' 0xc8.
        OutLog(" alcd = 0x" + info.alcd.ToString("x2"))
        OutLog(" altx = " + info.altx)

        OutLog("")
    End Sub

End Class


Friend Class disp_car_act_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub


    ''' <summary>
    ''' Prints the action and the carrier ID, then each attribute, where attr_index picks the single
    ''' field shown for it. An index outside 0 to 10 prints only the attrid line.
    ''' </summary>
    Public Shared Sub disp_DshCardAction(ByRef info As DshEngClass.DshCarAction)
        Dim i, j, k As Integer

        OutLog("----- DshCarAction Class Information -----")
        OutLog("    action    = " + Convert.ToString(info.caction))
        OutLog("    carid     = " + Convert.ToString(info.carid))
        OutLog("    attr count= " + info.count.ToString)

        For i = 0 To info.count - 1
            OutLog("      " + i.ToString + ". attrid    = " + info.list(i).attrid)
            Select Case (info.list(i).attr_index)
                Case 0
                    OutLog("         objtype   = " + info.list(i).objtype)
                Case 1
                    OutLog("         objid     = " + info.list(i).objid)
                Case 2
                    OutLog("         capacity  = " + info.list(i).capacity.ToString)
                Case 3
                    OutLog("         access_status = " + info.list(i).access_status.ToString)
                Case 4
                    OutLog("         id_status = " + info.list(i).id_status.ToString)

                Case 5
                    OutLog("         contentnmap ")
                    OutLog("           count  = " + info.list(i).content_map.count.ToString)
                    ' lotid_list and subst_list are walked in parallel with one index, so entry j
                    ' pairs a lot ID with a substrate ID, and both lists need at least count
                    ' entries.
                    For j = 0 To info.list(i).content_map.count - 1
                        OutLog("             " + j.ToString + ". lotid   = " + info.list(i).content_map.lotid_list(j))
                        OutLog("                substid = " + info.list(i).content_map.subst_list(j))
                    Next

                Case 6
                    OutLog("         location  = " + info.list(i).location)
                Case 7
                    OutLog("         slotmap ")
                    OutLog("           count   = " + info.list(i).slot_map.count.ToString)
                    For k = 0 To info.list(i).slot_map.count - 1
                        OutLog("             " + k.ToString + ". slotid   =" + info.list(i).slot_map.slotid_list(k).ToString)
                    Next
                Case 8
                    OutLog("         map_status= " + info.list(i).map_status.ToString)
                Case 9
                    OutLog("         subst count= " + info.list(i).subst_count.ToString)
                Case 10
                    OutLog("         usage     = " + info.list(i).usage)
            End Select
        Next
        OutLog("")
    End Sub

End Class

Friend Class disp_car_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    ''' <summary>
    ''' Prints the carrier's scalar fields and then every slot through disp_slot_info. disp_car_slot
    ''' below prints the same slot lines without the carrier header.
    ''' </summary>
    Public Shared Sub disp_DshCar(ByRef info As DshEngClass.DshCar)
        Dim k As Integer

        OutLog("----- DshCar Class information -----")
        OutLog("    carid      = " + Convert.ToString(info.carid))
        OutLog("    capacity   = " + info.capacity.ToString)
        OutLog("    usage      = " + Convert.ToString(info.usage))
        OutLog("    location   = " + Convert.ToString(info.location))
        OutLog("    map status = " + info.map_status.ToString)
        OutLog("    acc status = " + info.acc_status.ToString)
        OutLog("    Id  status = " + info.id_status.ToString)
        OutLog("    slot count = " + info.slot_count.ToString)
        If (info.slot_count > 0) Then
            For k = 0 To info.slot_count - 1
                disp_slot_info(k, info.slot_list(k))
            Next
        End If

        OutLog("")
    End Sub


    Public Shared Sub disp_car_slot(ByRef info As DshEngClass.DshCar)
        Dim k As Integer

        OutLog("----- DshCar.slot_list Information -----")
        OutLog("    slot count = " + info.slot_count.ToString)
        If (info.slot_count > 0) Then
            For k = 0 To info.slot_count - 1
                disp_slot_info(k, info.slot_list(k))
            Next
        End If

        OutLog("")
    End Sub
    ''' <summary>
    ''' Used by both carrier dumps. i is the position in slot_list, printed before the slot's own
    ''' id.
    ''' </summary>
    Public Shared Sub disp_slot_info(ByVal i As Integer, ByRef info As DshEngClass.DshCarSlot)
        OutLog("     " + DshEngClass.DshLib.LeftPad((i.ToString), 2) + ". slotid     = " + info.id.ToString)
        OutLog("        mid         = " + Convert.ToString(info.mid))
        OutLog("        substid     = " + Convert.ToString(info.substid))
        OutLog("        location    = " + Convert.ToString(info.location))
    End Sub

End Class

Friend Class disp_ce_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub

    ''' <summary>
    ''' Prints the event ID with its name, then stops unless get_s6f11_disp_mode on the main form
    ''' returns nonzero. In full mode it lists each report with its name and every variable at
    ''' nesting level 0.
    ''' </summary>
    Public Shared Sub disp_DshCeContent(ByRef info As DshEngClass.DshCeContent)
        Dim rp_count As Integer
        OutLog("----- DshCeContent Class Information-----")
        Dim c As New DshEngClass.DshCE(info.ceid)

        OutLog("  ceid      = " + info.ceid.ToString + "  " + c.name)

        If formid.fm.get_s6f11_disp_mode = 0 Then
            ' c is disposed on this early exit as well, because the Dispose at the end is skipped.
            c.Dispose()
            Exit Sub
        End If

        Dim vc As Integer
        rp_count = info.count
        OutLog("  rp count  = " + rp_count.ToString)
        If rp_count > 0 Then
            Dim i As Integer
            For i = 0 To rp_count - 1
                ' A DshReport is created for each report only to read its name, and it is disposed
                ' at the end of the same iteration.
                Dim rp As New DshEngClass.DshReport(info.rp_list(i).rpid)
                OutLog("  " + i.ToString + ". rpid = " + info.rp_list(i).rpid.ToString & "  " + rp.name)
                vc = info.rp_list(i).count
                OutLog("     v_count = " + vc.ToString)
                If vc > 0 Then
                    For j As Integer = 0 To vc - 1
                        disp_DshV_Value(info.rp_list(i).v_list(j), j, 0)
                    Next
                End If
                rp.Dispose()

            Next
        End If
        c.Dispose()
    End Sub


    ''' <summary>
    ''' Uses the same layout as one report inside disp_DshCeContent, printed on its own with a
    ''' header.
    ''' </summary>
    Public Shared Sub disp_DshRpContent(ByRef info As DshEngClass.DshRpContent)
        Dim count As Integer

        OutLog("----- DshRpContent Class Information-----")

        Dim r As New DshEngClass.DshReport(info.rpid)
        OutLog("  rpid      = " + info.rpid.ToString + "  " + r.name)
        count = info.count
        OutLog("    v count   = " + count.ToString)
        If (count > 0) Then
            For i As Integer = 0 To count - 1
                disp_DshV_Value(info.v_list(i), i, 0)
            Next
        End If
        r.Dispose()
    End Sub


    ''' <summary>
    ''' Prints one variable value at depth lvl, with four spaces of prefix per level, so lvl 2 gives
    ''' eight spaces plus the fixed four before the index. A format of 0 marks a list, and its count
    ''' children from v_L_list.list are printed recursively at lvl + 1. Any other format has its raw
    ''' value converted to text by DshPtrToFmtDataString using format and size.
    ''' </summary>
    Public Shared Sub disp_DshV_Value(ByRef info As DshEngClass.DshV_Value, ByVal i As Integer, ByVal lvl As Integer)
        Dim str As String
        Dim k, j As Integer, val_str As String
        Dim v_count As Integer
        Dim v As New DshEngClass.DshV(info.vid)
        str = ""
        For k = 0 To lvl - 1
            str = "    " + str
        Next

        OutLog(str + "    " + i.ToString + ". vid =" + info.vid.ToString + "  " + v.name)
        OutLog(str + "       format = " + info.format.ToString)
        OutLog(str + "       size   = " + info.size.ToString)

        If (info.format = 0) Then
            v_count = info.count
            For j = 0 To v_count - 1
                disp_DshV_Value(info.v_L_list.list(j), j, lvl + 1)
            Next
        Else
            val_str = DshEngClass.DshLib.DshPtrToFmtDataString(info.value, info.format, info.size)
            OutLog(str + "       v value= " + val_str)
        End If
        ' The DshV used for the name lookup is disposed only after any nested children have been
        ' printed.
        v.Dispose()

    End Sub


End Class
