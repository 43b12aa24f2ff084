''' <summary>
''' Logs limit data for variables: a list of variables with their limit definitions, and the
''' response that acknowledges each variable and limit. disp_DshLimitList prints a header and count,
''' then calls disp_DshLimit for each entry, which prints the upper and lower bound for each limit
''' id. disp_DshLimitRspList stands alone and resolves each vid to a name through DshEngClass.DshV.
''' </summary>
Class disp_limit_info

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub


    Public Shared Sub disp_DshLimitList(ByRef info As DshEngClass.DshLimitList)
        OutLog("===== DshLimitList Information =====")
        OutLog("    vid count  = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            disp_DshLimit(info.list(i))
        Next
        OutLog("")
    End Sub


    Public Shared Sub disp_DshLimit(ByRef info As DshEngClass.DshLimit)
        OutLog("----- DshLimit Class Information -----")
        OutLog("    vid            = " & info.vid.ToString & "  " & Convert.ToString(info.name))
        OutLog("    limitid count  = " & info.count.ToString)
        If info.count > 0 Then
            Dim paraval As String
            For i As Integer = 0 To info.count - 1
                OutLog("      " & i.ToString & ". limit id = " & info.id_list(i).ToString)
                ' id_list, upper_db and lower_db are parallel arrays read by i. Every bound uses
                ' the variable's single format and is converted as one item (size 1).
                paraval = DshEngClass.DshLib.DshPtrToFmtDataString(info.upper_db(i), info.format, 1)
                OutLog("         upperdb  = " & paraval)
                paraval = DshEngClass.DshLib.DshPtrToFmtDataString(info.lower_db(i), info.format, 1)
                OutLog("         lowerdb  = " & paraval)
            Next
        End If
        OutLog("")
    End Sub


    Public Shared Sub disp_DshLimitRspList(ByRef info As DshEngClass.DshLimitRspList)
        OutLog("----- DshLimitRspList Class Information -----")
        OutLog("    vlaack   = " & info.vlaack.ToString)
        OutLog("    count    = " & info.count.ToString)
        For i As Integer = 0 To info.count - 1
            ' A DshV is built from the vid only to look up its name for display.
            Dim dccd As New DshEngClass.DshV(info.list(i).vid)
            OutLog("    " & i.ToString & ". vid    = " & info.list(i).vid.ToString & "  " & dccd.name)
            OutLog("       lvack  = " & info.list(i).lvack.ToString)
            OutLog("       idcount= " & info.list(i).count.ToString)
            ' limit_id and limitack are parallel arrays of count entries, pairing each limit id
            ' with its acknowledge code.
            For j As Integer = 0 To info.list(i).count - 1
                OutLog("         " & j.ToString & ". limitid = " & info.list(i).limit_id(j).ToString)
                OutLog("            limitack= " & info.list(i).limitack(j).ToString)
            Next
        Next
    End Sub


End Class
