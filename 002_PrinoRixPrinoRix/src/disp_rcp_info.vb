' Formats recipe-management data from the engine into the log: recipe objects with their
' attributes, recipe name actions and renames, S15 response headers and S15F18 section responses.
' Attribute values are stored as raw pointers with a format code and size, so each one is turned
' into text by DshLib.DshPtrToFmtDataString. disp_attr_list holds that loop for section
' attributes, and disp_DshRcpS15F18Rsp shares it for the top-level section and for every listed
' section. Each routine ends with an empty OutLog call, which leaves a blank line between dumps.
Imports DshEngClass

Friend Class disp_rcp_info


    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub


    Shared Sub disp_DshRecipe(ByRef info As DshEngClass.DshRecipe)

        OutLog("----- Class DshRecipe - recipe_info() -----")
        OutLog("    id        = " + Convert.ToString(info.rcpid))
        OutLog("    name      = " + Convert.ToString(info.name))
        OutLog("    rcpbody   = " + Convert.ToString(info.rcpbody))
        OutLog("    state     = " + info.state.ToString)
        OutLog("    attr_count= " + info.attr_count.ToString)


        ' attr_count drives the loop; with 0 the body never runs, so no separate guard is needed
        ' here.
        For i As Integer = 0 To info.attr_count - 1
            OutLog("     " + i.ToString + ". attr name  = " + info.attr_list(i).name)
            Dim attr_data As String = DshEngClass.DshLib.DshPtrToFmtDataString(info.attr_list(i).value, _
                                            info.attr_list(i).format, info.attr_list(i).size)
            OutLog("        attr value = " + attr_data)
        Next

        OutLog("")

    End Sub

    Shared Sub disp_DshRecipeNameAction(ByRef info As DshEngClass.DshRecipeNameAction)
        OutLog("----- Class DshRecipenameAction -----")
        OutLog("    id        = " + Convert.ToString(info.rcpid))
        OutLog("    cmd       = " + info.cmd.ToString)
        OutLog("")
    End Sub

    Shared Sub disp_DshRecipeRename(ByRef info As DshEngClass.DshRecipeRename)
        OutLog("----- Class DshRecipenameAction -----")
        OutLog("    id        = " + Convert.ToString(info.rcpid))
        OutLog("    new id    = " + Convert.ToString(info.new_rcpid))
        OutLog("")
    End Sub

    ''' <summary>
    ''' func selects which S15 reply is shown: 8 adds rmspace, 10 adds rcpstate and rcpver, and any
    ''' other value logs only the header, rmack and error list. The result is always 0.
    ''' </summary>
    Shared Function disp_DshS15Rsp(ByVal func As Integer, ByRef info As DshEngClass.DshS15Rsp) As Integer

        OutLog("----- Class DshS15Rsp - S15F" + func.ToString + " -----")

        If func = 8 Then
            OutLog("    rmspace   = " + info.rmspace.ToString)
        End If

        If func = 10 Then
            OutLog("    rcpstate  = " + info.rcpstate.ToString)
            OutLog("    rcpver    = " + Convert.ToString(info.rcpver))
        End If

        OutLog("    rmack     = " + info.rmack.ToString)
        OutLog("    err_count = " + info.count.ToString)

        ' The count is copied once into a local; each of the first err_count entries of list gives
        ' an errcode and errtext pair.
        Dim err_count As Integer = info.count
        If err_count > 0 Then
            For i As Integer = 0 To err_count - 1
                OutLog("      " + i.ToString + ". errcode = " + info.list(i).errcode.ToString)
                OutLog("         errtext = " + info.list(i).errtext)
            Next
        End If

        OutLog("")

        Return 0
    End Function

    Shared Sub disp_DshRecipeRetrieve(ByRef info As DshEngClass.DshRecipeRetrieve)
        OutLog("----- DshRcpRetrieve Class Information -----")
        OutLog("    id      = " + Convert.ToString(info.rcpid))
        OutLog("    seccode = " + info.seccode.ToString)
        OutLog("")
    End Sub

    Shared Function disp_DshRcpS15F18Rsp(ByRef info As DshEngClass.DshRcpS15F18Rsp) As Integer

        Dim i As Integer

        OutLog("----- Class DshRcpS15F18Rsp -----")

        ' The named section is optional; when m_secnm is Nothing the line shows "(none)" and its
        ' attribute list is skipped instead of being dereferenced.
        If info.m_secnm IsNot Nothing Then
            OutLog("    RCPSECNM   = " + Convert.ToString(info.m_secnm.secnm))
            disp_attr_list(info.m_secnm.attr_count, info.m_secnm.attr_list)
        Else
            OutLog("    RCPSECNM   = (none)")
        End If

        OutLog("    rcpbody    = " + Convert.ToString(info.rcpbody))
        OutLog("    secnm count= " + info.s_count.ToString)


        If info.s_count > 0 Then
            For i = 0 To info.s_count - 1
                OutLog("      " + i.ToString + ". secnm = " + info.secnm_list(i).secnm)
                disp_attr_list(info.secnm_list(i).attr_count, info.secnm_list(i).attr_list)
            Next
        End If

        OutLog("    rmack     = " + info.rmack.ToString)
        OutLog("    err_count = " + info.err_count.ToString)

        If info.err_count > 0 Then
            For i = 0 To info.err_count - 1
                OutLog("      " + i.ToString + ". errcode = " + info.err_list(i).errcode.ToString)
                OutLog("         errtext = " + info.err_list(i).errtext)
            Next
        End If

        OutLog("")

        Return 0
    End Function


    ''' <summary>
    ''' count is used instead of the length of list: entries 0 to count-1 are read, and a count of 0
    ''' returns right after logging it, so list is never touched in that case.
    ''' </summary>
    Shared Sub disp_attr_list(ByVal count As Integer, ByVal list() As DshEngClass.DshObjPara)

        OutLog("        attr count = " + count.ToString)

        If count = 0 Then Exit Sub

        For i As Integer = 0 To count - 1
            OutLog("          " + i.ToString + ". attr name  = " + Convert.ToString(list(i).name))
            Dim attr_data As String = DshEngClass.DshLib.DshPtrToFmtDataString(list(i).value, _
                                list(i).format, list(i).size)
            OutLog("             attr value = " + attr_data)
        Next
    End Sub

End Class
