''' <summary>
''' Logs port and carrier action messages and their responses. Requests come in three shapes: an
''' action on one port, an action on a named port group, and an access mode applied to a list of
''' ports. Action parameters are printed by name, with values converted from pointer, format and
''' size. The response dumps print caack and an error list, and only the access response adds the
''' port each error refers to.
''' </summary>
Class disp_port

    Private Shared Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub


    ''' <summary>
    ''' count bounds the parameter list; each value is formatted by DshPtrToFmtDataString so its
    ''' native representation appears as text.
    ''' </summary>
    Public Shared Sub disp_DshPortAction(ByRef info As DshEngClass.DshPortAction)
        OutLog("----- DshPortAction Class -----")
        OutLog("    action     = " & Convert.ToString(info.action))
        OutLog("    port       = " & info.port.ToString)
        Dim count As Integer = info.count
        OutLog("    para count = " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("      " & i.ToString & ". para name = " & info.list(i).name)
            Dim paraval As String = DshEngClass.DshLib.DshPtrToFmtDataString(info.list(i).value, info.list(i).format, info.list(i).size)
            OutLog("         para val  = " & paraval)
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' Same parameter layout as disp_DshPortAction, but the target is a group name instead of a
    ''' port number.
    ''' </summary>
    Public Shared Sub disp_DshPortGroupAction(ByRef info As DshEngClass.DshPortGroupAction)
        OutLog("----- DshPortGroupAction Class -----")
        OutLog("    action     = " & Convert.ToString(info.action))
        OutLog("    group name = " & Convert.ToString(info.group_name))
        Dim count As Integer = info.count
        OutLog("    para count = " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("      " & i.ToString & ". para name = " & info.list(i).name)
            Dim paraval As String = DshEngClass.DshLib.DshPtrToFmtDataString(info.list(i).value, info.list(i).format, info.list(i).size)
            OutLog("         para val  = " & paraval)
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' mode is printed once and applies to every port in port_list.
    ''' </summary>
    Public Shared Sub disp_DshPortAccess(ByRef info As DshEngClass.DshPortAccess)
        OutLog("----- DshPortAccess Class -----")
        OutLog("    mode       = " & Convert.ToString(info.mode))
        Dim count As Integer = info.count
        OutLog("    port count = " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("      " & i.ToString & ". port = " & info.port_list(i).ToString)
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' Errors are printed in position order; with count 0 only caack and the count appear.
    ''' </summary>
    Public Shared Sub disp_DshCarActionRsp(ByRef info As DshEngClass.DshCarActionRsp)
        OutLog("----- DshCarActionRsp Class -----")
        OutLog("    caack    = " & info.caack.ToString)
        Dim count As Integer = info.count
        OutLog("    err count= " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("      " & i.ToString & ". errcode = " & info.list(i).errcode.ToString)
            OutLog("         errtext = " & info.list(i).errtext)
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' Layout matches disp_DshCarActionRsp; only the header differs, naming S3F23 and F25.
    ''' </summary>
    Public Shared Sub disp_DshPortActionRsp(ByRef info As DshEngClass.DshPortActionRsp)
        OutLog("----- DshPortActionRsp Class (S3F23,F25)-----")
        OutLog("    caack    = " & info.caack.ToString)
        Dim count As Integer = info.count
        OutLog("    err count= " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("      " & i.ToString & ". errcode = " & info.list(i).errcode.ToString)
            OutLog("         errtext = " & info.list(i).errtext)
        Next
        OutLog("")
    End Sub


    ''' <summary>
    ''' Each error carries the port it refers to, printed before its code and text.
    ''' </summary>
    Public Shared Sub disp_DshPortAccessRsp(ByRef info As DshEngClass.DshPortAccessRsp)
        OutLog("----- DshPortAccessRsp Class -----")
        OutLog("    caack    = " & info.caack.ToString)
        Dim count As Integer = info.count
        OutLog("    err count= " & count.ToString)
        For i As Integer = 0 To count - 1
            OutLog("      " & i.ToString & ". port    = " & info.list(i).port.ToString)
            OutLog("         errcode = " & info.list(i).errcode.ToString)
            OutLog("         errtext = " & info.list(i).errtext)
        Next
        OutLog("")
    End Sub


End Class
