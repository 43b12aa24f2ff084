''' <summary>
''' A Windows form that drives DshEngClass.DshPrj records through buttons and combo boxes. On load,
''' setup_list fills the ID, carrier, recipe and CE combo boxes from each engine class's get_id_list
''' into parallel arrays, so a combo index maps straight to the matching array slot. Handlers read
''' that index to pick an ID and then call alloc_id, get, delete or set on obj_info, which is the
''' one shared instance they all use; most of them refresh the lists afterwards. Setting info
''' rebuilds obj_info and fills it from the controls through set_prj_info. Closing disposes
''' obj_info, clears formid.fPRJ and re-enables the main form's btnPrj button.
''' </summary>
Public Class formPRJ
    Dim fm As formMain
    ''' <summary>
    ''' MAX_ID is both the slot count of every list array (indices 0 to 255) and the limit passed to
    ''' each get_id_list call, so a returned count can be used directly as a loop bound.
    ''' </summary>
    Const MAX_ID As Integer = 256
    Dim id_count As Integer
    ''' <summary>
    ''' id_list and name_list are parallel, and setup_list adds id_list entries to cbId in order, so
    ''' cbId.SelectedIndex is a valid index into id_list.
    ''' </summary>
    Dim id_list(MAX_ID - 1) As String
    Dim name_list(MAX_ID - 1) As String

    Dim carid_count As Integer
    Dim carid_list(MAX_ID - 1) As String
    Dim carname_list(MAX_ID - 1) As String

    Dim rcpid_count As Integer
    Dim rcpid_list(MAX_ID - 1) As String
    Dim rcpname_list(MAX_ID - 1) As String

    Dim ceid_count As Integer
    ''' <summary>
    ''' cbCeid shows the names from cename_list, while the numeric UInt32 IDs sit here at the same
    ''' index, so the combo's index selects the value actually sent.
    ''' </summary>
    Dim ceid_list(MAX_ID - 1) As UInt32
    Dim cename_list(MAX_ID - 1) As String

    Dim obj_info As DshEngClass.DshPrj

    Private Sub formPRJ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fm = formid.fm
        Me.Top = 0
        ' Puts the form at the top of the screen, just right of the main form.
        Me.Left = formid.fm.Left + formid.fm.Width

        ' obj_info must exist before setup_list, which calls its get_id_list.
        obj_info = New DshEngClass.DshPrj
        setup_list()

        setup_state_list()
        ' Setting index 0 raises cbMF_SelectedIndexChanged, which enables the carrier controls and
        ' disables the MID controls from the start.
        cbMF.SelectedIndex = 0
    End Sub

    Private Sub formPRJ_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        obj_info.Dispose()
        formid.fPRJ = Nothing
        formid.fm.btnPrj.Enabled = True
        class_form_info.reset_form_info(16)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub setup_list()
        Dim obj_carid As DshEngClass.DshCar
        Dim obj_ceid As DshEngClass.DshCE
        Dim obj_rcp As DshEngClass.DshRecipe
        ' When the count is 0, the combo keeps only the "----" text and SelectedIndex stays -1,
        ' which the button handlers check before indexing id_list.
        id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        cbId.Text = "----"
        If id_count > 0 Then
            For i As Integer = 0 To id_count - 1
                cbId.Items.Add(id_list(i))
            Next
            cbId.SelectedIndex = 0
        End If

        obj_carid = New DshEngClass.DshCar
        carid_count = obj_carid.get_id_list(carid_list, carname_list, MAX_ID)
        cbCarid.Items.Clear()
        cbCarid.Text = "----"
        If carid_count > 0 Then
            For i As Integer = 0 To carid_count - 1
                cbCarid.Items.Add(carid_list(i))
            Next
            cbCarid.SelectedIndex = 0
        End If

        obj_rcp = New DshEngClass.DshRecipe
        rcpid_count = obj_rcp.get_id_list(rcpid_list, rcpname_list, MAX_ID)
        cbRcpid.Items.Clear()
        cbRcpid.Text = "----"
        If rcpid_count > 0 Then
            For i As Integer = 0 To rcpid_count - 1
                cbRcpid.Items.Add(rcpid_list(i))
            Next
            cbRcpid.SelectedIndex = 0
        End If

        ' cbCeid gets no "----" placeholder, so with no CEs it is simply empty and set_prj_info
        ' refuses to build.
        obj_ceid = New DshEngClass.DshCE(0UI)
        ceid_count = obj_ceid.get_id_list(ceid_list, cename_list, MAX_ID)
        cbCeid.Items.Clear()
        If ceid_count > 0 Then
            For i As Integer = 0 To ceid_count - 1
                cbCeid.Items.Add(cename_list(i))
            Next
            cbCeid.SelectedIndex = 0
        End If

        ' These objects exist only to read their lists and are released here, while obj_info stays
        ' alive for the handlers.
        obj_carid.Dispose()
        obj_rcp.Dispose()
        obj_ceid.Dispose()
    End Sub

    Private Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    Private Sub disp_obj_info()
        disp_prj_info.disp_DshPrj(obj_info)
        OutLog("")
    End Sub

    Private Sub btnAlloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlloc.Click
        Dim ei As Integer
        Dim id_tmp As String
        id_tmp = ""
        ' Only a return of 0 from DlgBox goes on; id_tmp is then used as the ID to allocate.
        ei = dlg_id.DlgBox("Allocate PRJID ", "AllocateするPRJIDを入力してください。", "PRJID001", id_tmp)
        If ei = 0 Then
            ei = obj_info.alloc_id(id_tmp)
            OutLog(" obj_info.alloc_id() ei = " & ei.ToString)
            ' After the reload, the loop selects the new ID if it appears; otherwise cbId stays at
            ' index 0 as setup_list left it.
            setup_list()
            For i As Integer = 0 To id_count - 1
                If id_list(i) = id_tmp Then
                    cbId.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        ' The list is fetched here only for logging; setup_list fetches it again to refresh every
        ' combo.
        id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
        OutLog(" GetList() id_count = " & id_count.ToString)
        For i As Integer = 0 To id_count - 1
            OutLog(" " & DshEngClass.DshLib.LeftPad(i.ToString, 3) & ". = " & id_list(i) & vbCrLf)
        Next
        setup_list()
    End Sub

    Private Sub btnSetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetInfo.Click
        Dim ei As Integer
        If cbId.SelectedIndex = -1 Then
            OutLog(" !! prjid not set")
            Exit Sub
        End If
        ' obj_info is disposed and rebuilt for the selected ID, with 13, the same value get_MF
        ' returns for index 0.
        obj_info.Dispose()
        obj_info = New DshEngClass.DshPrj(id_list(cbId.SelectedIndex), 13)
        ' A nonzero result means a control was invalid, and set is skipped; obj_info stays as the
        ' newly built object.
        ei = set_prj_info()
        If ei <> 0 Then
            Exit Sub
        End If
        ei = obj_info.set()
        OutLog(" obj_info.set() ei=" & ei.ToString)
        disp_obj_info()
    End Sub

    Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click
        Dim ei As Integer
        If cbId.SelectedIndex = -1 Then
            OutLog(" !! prjid not set")
            Exit Sub
        End If
        ei = obj_info.get(id_list(cbId.SelectedIndex))
        OutLog(" obj_info.get() ei=" & ei.ToString)
        ' Only a negative result skips the display; zero or positive results show the record.
        If ei < 0 Then Exit Sub
        disp_obj_info()
    End Sub

    Private Sub btnDelIno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelIno.Click
        Dim ei As Integer
        If cbId.SelectedIndex = -1 Then
            OutLog(" !! prjid not set")
            Exit Sub
        End If
        ei = obj_info.delete(id_list(cbId.SelectedIndex))
        OutLog(" obj_info.delete() ei=" & ei.ToString)
        setup_list()
    End Sub

    Private Sub btnSetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetState.Click
        ' The state is the combo index itself, so the item order in setup_state_list defines the
        ' numbers 0 to 6.
        obj_info.state = System.Convert.ToInt32(cbState.SelectedIndex)
    End Sub

    Private Sub btnGetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetState.Click
        Dim ei As Integer
        ei = obj_info.state
        OutLog(" prjid = " & cbId.Text & " state = " & ei.ToString)
    End Sub

    Private Function get_MF() As Integer
        ' Index 0 gives 13, index 1 gives 14, and anything else, including -1, gives 0.
        Dim ix As Integer = cbMF.SelectedIndex
        If ix = 0 Then
            '' Carrier
            Return (13)
        ElseIf ix = 1 Then
            '' Material
            Return (14)
        Else
            '' OTHER
            Return (0)
        End If
    End Function

    Private Function set_prj_info() As Integer
        Dim i As Integer
        ' These locals shadow the form's carid_count and ceid_count fields, so the form's list
        ' counts are not changed here.
        Dim ceid_count As Integer
        Dim carid_count As Integer
        Dim car_list(50) As String
        Dim mid_count As Integer
        Dim mid_list(50) As String
        Dim recipe_method As Integer
        Dim recipe As String = ""
        Dim mf As Integer
        Dim ceid As System.UInt32
        Dim state As Integer

        ' The combo text is parsed as a number, so cbPr and cbStart must hold numeric items.
        recipe_method = System.Convert.ToInt32(cbPr.Text)
        state = System.Convert.ToInt32(cbStart.Text)

        ' ceid_count is fixed at 1, so exactly one CE ID, the selected one, is appended below.
        ceid_count = 1
        If cbCeid.SelectedIndex = -1 Then
            OutLog(" !! ceid not set")
            Return (-1)
        End If
        ceid = ceid_list(cbCeid.SelectedIndex)

        mf = get_MF()

        carid_count = 0
        mid_count = 0
        ' Only CARRIER (13) takes the carrier path; MATERIAL (14) and OTHERS (0) send the MIDs.
        If mf = 13 Then
            '' CARRIER
            If Not Integer.TryParse(txtCarCount.Text, carid_count) Then
                OutLog(" !! carrier count invalid")
                Return (-1)
            End If
            ' The count is checked against the item count, and the loop sends the first
            ' carid_count items rather than the selected one: a count of 2 with items A, B, C
            ' sends A and B.
            If cbCarid.SelectedIndex = -1 OrElse _
                carid_count > cbCarid.Items.Count Then
                OutLog(" !! carrier not set")
                Return (-1)
            End If

            For i = 0 To carid_count - 1
                car_list(i) = cbCarid.Items(i).ToString
            Next
        Else
            '' MATERIAL
            mid_count = System.Convert.ToInt32(txtMidCount.Text)
            If mid_count > cbMid.Items.Count Then
                OutLog(" !! material count invalid")
                Return (-1)
            End If
            For i = 0 To mid_count - 1
                mid_list(i) = cbMid.Items(i).ToString
            Next
        End If

        If cbRcpid.SelectedIndex = -1 Then
            OutLog(" !! recipe not found")
            Return (-1)
        End If
        ' The recipe is taken from the combo's text, not looked up through rcpid_list.
        recipe = cbRcpid.Text

        ' init_set gets the ID from cbId.Text, and the carrier, MID and CE lists are appended only
        ' after it, each in list order.
        obj_info.init_set(cbId.Text, _
                        mf, _
                        recipe_method, _
                        recipe, _
                        state)
        For i = 0 To carid_count - 1
            obj_info.carid += car_list(i)
        Next
        For i = 0 To mid_count - 1
            obj_info.mid += mid_list(i)
        Next
        For i = 0 To ceid_count - 1
            ' Appends the numeric CE ID chosen by the combo index, not its displayed name.
            obj_info.ceid += ceid_list(cbCeid.SelectedIndex)
        Next
        Return (0)
    End Function

    Private Sub setup_state_list()
        Dim i As Integer
        cbState.Items.Clear()
        cbState.Items.Add("QUEUED")    ' 0
        cbState.Items.Add("SETTING_UP")    ' 1
        cbState.Items.Add("WAITING_FOR_START")    ' 2
        cbState.Items.Add("PROCESSING")    ' 3
        cbState.Items.Add("PROCESS_COMPLETE")    ' 4
        cbState.Items.Add("(RESERVED)")    ' 5
        cbState.Items.Add("PAUSING")    ' 6
        cbState.SelectedIndex = 0

        cbMid.Items.Clear()
        ' Fills cbMid with 25 generated names for the material path in set_prj_info.
        For i = 0 To 24
            cbMid.Items.Add("MID-" & i.ToString)
        Next
        cbMid.SelectedIndex = 0

        cbStart.SelectedIndex = 0
        ' Both defaults are parsed as integers by set_prj_info.
        cbPr.SelectedIndex = 1
    End Sub

    Private Sub cbMF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMF.SelectedIndexChanged
        Dim mf As Integer
        mf = cbMF.SelectedIndex
        ' Index 0 enables the carrier controls, and any other index enables the MID controls,
        ' matching the branch set_prj_info takes for the values from get_MF.
        If mf = 0 Then
            ' CARRIER (13)
            label4.Enabled = True
            txtCarCount.Enabled = True
            label5.Enabled = True
            cbCarid.Enabled = True
            label22.Enabled = False
            txtMidCount.Enabled = False
            label21.Enabled = False
            cbMid.Enabled = False
        Else
            label4.Enabled = False
            txtCarCount.Enabled = False
            label5.Enabled = False
            cbCarid.Enabled = False
            label22.Enabled = True
            txtMidCount.Enabled = True
            label21.Enabled = True
            cbMid.Enabled = True
        End If
    End Sub
End Class
