''' <summary>
''' Logs a DshERCmd with its data id, object spec, command and each command parameter. A parameter's
''' value can arrive in three shapes: a single value, a sub_list of unnamed data values, or several
''' named parameters under one entry. The routine chooses the printout from multi_flag and from
''' whether sub_list(i) exists.
''' </summary>
Class disp_erc_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub


    Public Shared Sub disp_DshERCmd(ByRef info As DshEngClass.DshERCmd)
        Dim cnt As Integer
        Dim paraval As String
        OutLog("----- DshERCmd Class Information -----")
        OutLog("    dataid     = " & info.dataid.ToString)
        OutLog("    objspec    = " & Convert.ToString(info.objspec))
        OutLog("    command    = " & Convert.ToString(info.cmd))
        OutLog("    para count = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            ' The name always comes from the first entry of para_list and is printed before the
            ' data count is checked.
            OutLog("      " & i.ToString & ". cpname = " & info.list(i).para_list(0).name)
            cnt = info.list(i).count      ' Data Count
            ' A parameter whose data count is 0 prints only its name.
            If cnt <> 0 Then
                ' Single value: multi_flag is 0 and there is no sub_list entry, so only
                ' para_list(0) is formatted.
                If info.list(i).multi_flag = 0 AndAlso info.sub_list(i) Is Nothing Then     '   not multi data
                    paraval = DshEngClass.DshLib.DshPtrToFmtDataString(info.list(i).para_list(0).value, info.list(i).para_list(0).format, info.list(i).para_list(0).size)
                    OutLog("         cpval  = " & paraval)
                ElseIf Not info.sub_list(i) Is Nothing Then
                    OutLog("         multi data count = " & info.sub_list(i).count.ToString)
                    For j As Integer = 0 To info.sub_list(i).count - 1
                        paraval = DshEngClass.DshLib.DshPtrToFmtDataString(info.sub_list(i).data_list(j).value, info.sub_list(i).data_list(j).format, info.sub_list(i).data_list(j).size)
                        OutLog("           " & j.ToString & ", cpval  = " & paraval)
                    Next
                ElseIf info.list(i).multi_flag = 1 Then
                    OutLog("         multi para count = " & info.list(i).count.ToString)
                    For j As Integer = 0 To info.list(i).count - 1
                        OutLog("        " & j.ToString & ". cpname = " & info.list(i).para_list(j).name)
                        paraval = DshEngClass.DshLib.DshPtrToFmtDataString(info.list(i).para_list(j).value, info.list(i).para_list(j).format, info.list(i).para_list(j).size)
                        OutLog("            cpval  = " & paraval)
                    Next
                End If
            End If     'if cnt<>0
        Next    '  next i
        OutLog("")
    End Sub


End Class
