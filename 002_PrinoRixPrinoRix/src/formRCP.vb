' Provides a recipe test window in two parts. The first manages recipes through one DshRecipe
' object: allocating IDs, listing them, and setting, getting and deleting a recipe's body and
' attributes. The second sends stream 15 messages through the DshS15FxSend classes. Each send
' passes a fresh response object, a shared callback delegate and a numeric user parameter. The
' callback later logs the end status, shows the response only when that status is 0, and then
' disposes it. The cbId combo box is filled from id_list in the same order, so its SelectedIndex
' is used directly as an index into id_list.
Imports DshEngClass

Public Class formRCP
    Dim fm As formMain
    'class handle
    '-- id list
    Dim id_count As Integer
    ''' <summary>
    ''' Capacity of both name arrays, and the limit passed to get_id_list, so id_count should not
    ''' exceed 256.
    ''' </summary>
    Const MAX_ID As Integer = 256
    Dim id_list(MAX_ID - 1) As String
    Dim name_list(MAX_ID - 1) As String
    '-- rcpclass
    Dim rcp_class As DshRecipe
    '-- errinfo
    Dim errinfo3 As DshS15Rsp
    ''' <summary>
    ''' Each errinfo field is replaced with a new response object on every send of its message, and
    ''' the callback disposes the object it receives, so a field only references the latest
    ''' request's response.
    ''' </summary>
    Dim errinfo5 As DshS15Rsp
    Dim errinfo7 As DshS15Rsp
    Dim errinfo9 As DshS15Rsp
    Dim errinfo13 As DshS15Rsp
    Dim errinfo17 As DshRcpS15F18Rsp


    ''' <summary>
    ''' The delegates are held in Shared fields, so each is created once and stays referenced for as
    ''' long as the class is loaded, including while a send is still waiting for its callback.
    ''' </summary>
    Private Shared cback_s15f3 As New DshEngClass.DshCallback.callback_s15f3(AddressOf callback_S15F3)
    Private Shared cback_s15f5 As New DshEngClass.DshCallback.callback_s15f5(AddressOf callback_S15F5)
    Private Shared cback_s15f7 As New DshEngClass.DshCallback.callback_s15f7(AddressOf callback_S15F7)
    Private Shared cback_s15f9 As New DshEngClass.DshCallback.callback_s15f9(AddressOf callback_S15F9)
    Private Shared cback_s15f13 As New DshEngClass.DshCallback.callback_s15f13(AddressOf callback_S15F13)
    Private Shared cback_s15f17 As New DshEngClass.DshCallback.callback_s15f17(AddressOf callback_S15F17)


    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub formRCP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '位置
        Me.Top = 0
        ' The main form must already be registered in formid.fm; this window is placed at the top
        ' edge, just to the right of it.
        fm = formid.fm
        formid.fRCP = Me
        Me.Left = fm.Left + fm.Width

        'recipe
        rcp_class = New DshRecipe(" ")

        ' The list can only be built after rcp_class exists, because setup_list reads IDs through
        ' it.
        setup_list()

    End Sub

    Private Sub formRCP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '後片づけ
        rcp_class.Dispose()

        ' Clearing the registration lets callback_S15F13 tell that the window is gone, and lets
        ' the main form's recipe button open a new one.
        formid.fRCP = Nothing
        fm.btnRcp.Enabled = True
        class_form_info.reset_form_info(11)

    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click

        Me.Close()

    End Sub

    'rcpid List set up
    Private Sub setup_list()

        ' id_list and name_list are overwritten from index 0, and id_count says how many entries
        ' are valid.
        id_count = rcp_class.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        ' With no IDs, the placeholder text stays and SelectedIndex stays -1, so the set, get and
        ' delete handlers return without acting. The S15 handlers still send whatever text cbId
        ' shows.
        cbId.Text = "----"

        If id_count > 0 Then
            For i = 0 To id_count - 1
                cbId.Items.Add(id_list(i))
            Next i
            ' The first ID is selected by default, so an index-based action works right after a
            ' refresh.
            cbId.SelectedIndex = 0
        End If

    End Sub


    Private Sub OutLog(ByVal str As String)
        DshLog.log(str + vbCrLf)
    End Sub


    Private Sub disp_rcp_class()

        disp_rcp_info.disp_DshRecipe(rcp_class)
        ' Logs an empty line as a separator after the recipe dump.
        OutLog("")

    End Sub


    Private Sub btnAlloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlloc.Click

        Dim ei As Integer
        Dim id As String = ""

        ei = dlg_id.DlgBox("Allocate RCPID ", "AllocateするRCPIDを入力してください。", "RCPID001", id)
        ' A new ID is allocated only when the dialog returns 0. The alloc_id status is logged but
        ' not checked.
        If ei = 0 Then
            ei = rcp_class.alloc_id(id)

            OutLog(" rcp_class.alloc_id() ei = " + ei.ToString())
            ' The list is rebuilt so the new ID appears. If it is found, it is selected; otherwise
            ' the default first entry stays selected.
            setup_list()
            '見つかったら選択する
            For i = 0 To id_count - 1
                If id_list(i) = id Then
                    cbId.SelectedIndex = i
                    Exit For
                End If
            Next i

        End If

    End Sub


    'get id list
    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click

        id_count = rcp_class.get_id_list(id_list, name_list, MAX_ID)

        For i = 0 To id_count - 1
            ' Writes one log line per ID, with the index padded through DshLib.LeftPad, for
            ' example "  0. = RCPID001". OutLog appends another CRLF, so each entry is followed by
            ' a blank line.
            OutLog(" " + DshLib.LeftPad(i.ToString(), 3) + ". = " + id_list(i) + vbCrLf)
        Next i

        ' Reads the list a second time through setup_list to refresh the combo box.
        setup_list()

    End Sub


    'rcp情報設定
    Private Sub btnSetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetInfo.Click

        Dim ei As Integer

        ' RCP設定
        If cbId.SelectedIndex < 0 Then
            Return
        End If
        ' The recipe ID comes from id_list at the selected index, not from cbId.Text, so typed
        ' text that is not in the list is ignored.
        rcp_class.id = id_list(cbId.SelectedIndex)

        ' set_rcpinfo always returns 0 as written, so the code always continues on to
        ' rcp_class.set().
        ei = set_rcpinfo()
        If ei <> 0 Then
            Return
        End If

        ' get rcpclass
        ei = rcp_class.set()

        OutLog(" rcp_class.set() ei=" + ei.ToString())

        ' display
        disp_rcp_class()

    End Sub


    'rcp情報取得
    Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click

        Dim ei As Integer

        ' RCP設定
        If cbId.SelectedIndex < 0 Then
            Return
        End If
        ' A negative status means the recipe was not read, so nothing is displayed. Zero or
        ' positive values display whatever rcp_class now holds.
        ei = rcp_class.get(id_list(cbId.SelectedIndex))

        OutLog(" rcp_class.get() ei=" + ei.ToString())
        If ei >= 0 Then
            ' display
            disp_rcp_class()
        End If

    End Sub

    'rcp情報削除
    Private Sub btnDelIno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelIno.Click
        Dim ei As Integer

        If cbId.SelectedIndex < 0 Then
            Return
        End If
        ' After deleting, setup_list rebuilds the list so the removed ID drops out and the
        ' selection resets to the first entry.
        ei = rcp_class.delete(id_list(cbId.SelectedIndex))

        OutLog(" rcp_class.delete() ei=" + ei.ToString())

        ' refresh
        setup_list()
    End Sub

    'rcp state設定
    Private Sub btnSetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetState.Click

        ' Stores the combo index as the state number, so the first entry gives 0. With nothing
        ' selected, the value is -1.
        rcp_class.state = Convert.ToInt32(cbState.SelectedIndex)

    End Sub

    'get rcp state
    Private Sub btnGetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetState.Click
        Dim state As Integer

        ' Reads the state held in the shared rcp_class. This may belong to a different ID than the
        ' one cbId.Text shows in the log line.
        state = rcp_class.state

        OutLog(" rcpid = " + cbId.Text + " state = " + state.ToString())

    End Sub

    'rcp s15f3をする
    Private Sub btnS15F3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS15F3.Click
        Dim send_info As DshS15F3Send
        Dim ei As Integer
        Dim rmnscmd As Integer

        send_info = New DshS15F3Send()
        errinfo3 = New DshS15Rsp(0)

        ' The command value is the combo index: 0 for the first item, or -1 if nothing is
        ' selected.
        rmnscmd = cbS15F3.SelectedIndex

        ' The call returns once the request is handed over. The reply comes later through
        ' callback_S15F3, with 1503 passed back as upara.
        ei = send_info.send_S15F3(cbId.Text, rmnscmd, errinfo3, cback_s15f3, 1503)
        OutLog(" send_info.send_s15f3() ei = " + ei.ToString())
        OutLog(" rcpid = " + send_info.rcpid)

        ' Only the send object is disposed here. errinfo3 is disposed by the callback.
        send_info.Dispose()

    End Sub

    Shared Function callback_S15F3(ByVal end_status As Integer, ByRef errinfo As DshEngClass.DshS15Rsp, ByVal upara As UInt32) As Integer
        Dim ei As Integer

        DshLog.log(" ! send_info send_s15f3 Callback() end_status = " + end_status.ToString() + vbCrLf)

        ' ERROR更新
        If end_status = 0 Then
            ' 正常更新
            ei = disp_rcp_info.disp_DshS15Rsp(4, errinfo)
        End If


        errinfo.Dispose()

        Return 0
    End Function

    'rcp s15f5をする
    Private Sub btnS15F5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS15F5.Click

        Dim send_info As DshS15F5Send
        Dim ei As Integer
        Dim rmnewid As String
        Dim rcpid As String

        send_info = New DshS15F5Send()
        errinfo5 = New DshS15Rsp(0)

        rcpid = cbId.Text
        ' The new ID is trimmed, so "  R2 " is sent as "R2".
        rmnewid = txtNewRcp.Text.Trim()

        ei = send_info.send_S15F5(rcpid, rmnewid, errinfo5, cback_s15f5, 1505)
        OutLog(" send_info.send_s15f5 ei = " + ei.ToString())
        OutLog(" rcpid = " + send_info.rcpid)

        send_info.Dispose()
    End Sub

    'call back
    Shared Function callback_S15F5(ByVal end_status As Integer, ByRef errinfo As DshEngClass.DshS15Rsp, ByVal upara As UInt32) As Integer
        Dim ei As Integer

        DshLog.log(" ! send_info send_s15f5 Callback() end_status = " + end_status.ToString() + vbCrLf)

        ' ERROR更新
        If end_status = 0 Then
            ' 正常更新
            ei = disp_rcp_info.disp_DshS15Rsp(6, errinfo)
        End If

        errinfo.Dispose()

        Return 0
    End Function

    'rcp s15f7をする
    Private Sub btnS15F7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS15F7.Click

        Dim send_info As DshS15F7Send
        Dim ei As Integer
        Dim rcpid As String

        send_info = New DshS15F7Send()
        errinfo7 = New DshS15Rsp(0)


        rcpid = cbId.Text

        ei = send_info.send_S15F7(rcpid, errinfo7, cback_s15f7, 1507)
        OutLog(" send_info.send_s15f7() ei = " + ei.ToString())
        OutLog(" rcpid = " + rcpid)

        send_info.Dispose()

    End Sub

    'callback_S15F7
    Shared Function callback_S15F7(ByVal end_status As Integer, ByRef errinfo As DshEngClass.DshS15Rsp, ByVal upara As UInt32) As Integer
        Dim ei As Integer

        DshLog.log(" ! send_info.send_s15f7 Callback() end_status = " + end_status.ToString() + vbCrLf)

        ' ERROR更新
        If end_status = 0 Then
            ' 正常更新
            ei = disp_rcp_info.disp_DshS15Rsp(8, errinfo)

            ' Only a successful reply is displayed, and its rmspace value is logged.
            DshLog.log(" rmspace = " + errinfo.rmspace.ToString())

        End If

        errinfo.Dispose()

        Return 0
    End Function

    'rcp s15f9をする
    Private Sub btnS15F9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS15F9.Click
        Dim send_info As DshS15F9Send
        Dim ei As Integer
        Dim rcpid As String

        send_info = New DshS15F9Send()
        errinfo9 = New DshS15Rsp(0)


        rcpid = cbId.Text

        ei = send_info.send_S15F9(rcpid, errinfo9, cback_s15f9, 1509)
        OutLog(" send_info.send_s15f9() ei = " + ei.ToString())
        OutLog(" rcpid = " + rcpid)

        send_info.Dispose()

    End Sub

    'callback_S15F9
    Shared Function callback_S15F9(ByVal end_status As Integer, ByRef errinfo As DshEngClass.DshS15Rsp, ByVal upara As UInt32) As Integer
        Dim ei As Integer

        DshLog.log(" ! send_info.send_s15f9 Callback() end_status = " + end_status.ToString() + vbCrLf)
        ' The user parameter given at send time, 1509, comes back here and is logged.
        DshLog.log(" upara = " + upara.ToString() + vbCrLf)

        ' ERROR更新
        If end_status = 0 Then
            ' 正常更新
            ei = disp_rcp_info.disp_DshS15Rsp(10, errinfo)

            DshLog.log(" rmspace = " + errinfo.rmspace.ToString())

        End If

        errinfo.Dispose()

        Return 0
    End Function

    'rcp s15f13をする
    Private Sub btnS15F13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS15F13.Click

        Dim send_info As DshS15F13Send
        Dim ei As Integer
        ' This local DshRecipe hides the form's rcp_class. It is built from the typed ID, so the
        ' shared recipe object is left untouched.
        Dim rcp_class As DshRecipe


        rcp_class = New DshRecipe(cbId.Text)
        errinfo13 = New DshS15Rsp(0)

        ' get recipe
        ei = rcp_class.get()
        ' If the recipe cannot be read, the method stops before the button is disabled or anything
        ' is sent.
        If ei < 0 Then
            OutLog(" !! rcp " + cbId.Text + " information not got")
            rcp_class.Dispose()
            Return
        End If

        ' The button stays disabled while a send is outstanding, so a second send cannot start
        ' until the callback runs.
        btnS15F13.Enabled = False

        send_info = New DshS15F13Send(0, rcp_class)

        ei = send_info.send_s15f13(errinfo13, cback_s15f13, 1513)
        OutLog(" send_info.send_s15f13() ei = " + ei.ToString())
        ' A negative send status means no callback will re-enable the button, so it is re-enabled
        ' here.
        If ei < 0 Then
            btnS15F13.Enabled = True
            OutLog(" ! ﾚｼﾋﾟ情報が得られませんでした。")
        End If

        ' The local recipe is disposed once send_s15f13 has returned, after the send object was
        ' built from it.
        rcp_class.Dispose()

        send_info.Dispose()

    End Sub

    'callback_S15F13
    Shared Function callback_S15F13(ByVal end_status As Integer, ByRef errinfo As DshEngClass.DshS15Rsp, ByVal upara As UInt32) As Integer
        Dim ei As Integer

        DshLog.log(" ! send_info send_s15f13 Callback() end_status = " + end_status.ToString() + vbCrLf)
        DshLog.log(" upara = " + upara.ToString() + vbCrLf)

        ' ERROR更新
        If end_status = 0 Then
            ' 正常更新
            ei = disp_rcp_info.disp_DshS15Rsp(14, errinfo)

        End If

        ' FormClosing sets formid.fRCP to Nothing, so the button is enabled only while the form
        ' is still open, on the form's own thread.
        Dim f As formRCP = formid.fRCP
        If f IsNot Nothing AndAlso Not f.IsDisposed AndAlso f.IsHandleCreated Then
            f.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf f.enable_s15f13))
        End If
        errinfo.Dispose()

        Return 0
    End Function

    ''' <summary>
    ''' Runs on the form's thread through BeginInvoke from callback_S15F13.
    ''' </summary>
    Private Sub enable_s15f13()
        btnS15F13.Enabled = True
    End Sub


    'rcp s15f17をする
    Private Sub btnS15F17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS15F17.Click
        Dim send_info As DshS15F17Send
        Dim ei As Integer
        Dim rcpid As String
        Dim seccode As Integer

        send_info = New DshS15F17Send()
        ' The response here is a DshRcpS15F18Rsp rather than a DshS15Rsp, and it is shown by its
        ' own display routine in the callback.
        errinfo17 = New DshRcpS15F18Rsp()

        rcpid = cbId.Text
        ' Empty or non-decimal text stops here, before any message is sent.
        If Not Integer.TryParse(txtSecCode.Text, seccode) Then
            OutLog(" !! seccode " + txtSecCode.Text + " is not a number")
            errinfo17.Dispose()
            send_info.Dispose()
            Return
        End If
        ei = send_info.send_S15F17(rcpid, seccode, errinfo17, cback_s15f17, 1517)
        OutLog(" send_info.send_s15f17() ei = " + ei.ToString())
        OutLog(" rcpid = " + rcpid)

        send_info.Dispose()
    End Sub

    'callback_S15F17
    Shared Function callback_S15F17(ByVal end_status As Integer, ByRef errinfo As DshEngClass.DshRcpS15F18Rsp, ByVal upara As UInt32) As Integer
        Dim ei As Integer

        DshLog.log(" ! send_info.send_s15f17() end_status = " + end_status.ToString() + vbCrLf)

        ' ERROR更新
        If end_status = 0 Then
            ' 正常更新
            ei = disp_rcp_info.disp_DshRcpS15F18Rsp(errinfo)
        End If


        errinfo.Dispose()

        Return 0
    End Function

    Private Function set_rcpinfo() As Integer

        Dim para_n1 As String
        Dim para_v1 As String
        Dim para_n2 As String
        Dim para_v2 As String

        ' The recipe body and both name/value pairs are copied from the text boxes as typed,
        ' without trimming, and empty boxes are passed as empty strings.
        rcp_class.rcpbody = txtRcpBody.Text

        para_n1 = txtParaN1.Text
        para_v1 = txtParaV1.Text
        rcp_class.add_attr(para_n1, para_v1)

        para_n2 = txtParaN2.Text
        para_v2 = txtParaV2.Text
        rcp_class.add_attr(para_n2, para_v2)


        ' There is no failure path, so the caller's check on the return value never stops it.
        Return 0
    End Function

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Rebuilds the combo box from a fresh ID list and resets the selection to the first entry.
        setup_list()
    End Sub

End Class
