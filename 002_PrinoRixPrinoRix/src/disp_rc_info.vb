''' <summary>
''' Logs a remote command with its parameters, and the reply acknowledging each parameter. A
''' parameter with format 0 is a list whose size is its element count, and its elements come from
''' the matching sub_list entry.
''' </summary>
Class disp_rc_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    Public Shared Sub disp_DshRCmd(ByRef info As DshEngClass.DshRCmd)
        Dim paraval As String
        OutLog("----- DshRCmd Class Information -----")
        OutLog("    rcmd       = " & Convert.ToString(info.cmd))
        OutLog("    para count = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            OutLog("      " & i.ToString & ". cp name = " & info.list(i).name)
            paraval = DshEngClass.DshLib.DshPtrToFmtDataString(info.list(i).value, info.list(i).format, info.list(i).size)
            OutLog("         cp val  = " & paraval)
            ' For format 0, size is taken as the number of elements in sub_list(i).list, e.g. size
            ' 3 prints values 0 to 2, each formatted from its own value, format and size. The
            ' combined value on the line above is still printed first.
            If info.list(i).format = 0 Then        ' List Format
                For j As Integer = 0 To info.list(i).size - 1
                    paraval = DshEngClass.DshLib.DshPtrToFmtDataString(info.sub_list(i).list(j).value, info.sub_list(i).list(j).format, info.sub_list(i).list(j).size)
                    OutLog("        " & j.ToString & ". value = " & paraval)
                Next
            End If      ' multi data list
        Next
        OutLog("")
    End Sub

    ''' <summary>
    ''' hcack is printed once, then each parameter name is paired with its cp_ack code.
    ''' </summary>
    Public Shared Sub disp_DshRCmdRsp(ByRef info As DshEngClass.DshRCmdRsp)
        OutLog("----- DshRCmdRsp Class Information -----")
        OutLog("    hcack  = " & info.hcack.ToString)
        OutLog("    count  = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            OutLog("      " & i.ToString & ". cp_name = " & info.list(i).cp_name)
            OutLog("         cp_ack   = " & info.list(i).cp_ack.ToString)
        Next
        OutLog("")
    End Sub


End Class
