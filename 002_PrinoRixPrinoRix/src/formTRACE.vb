''' <summary>
''' Edits trace definitions held in a DshEngClass.DshTrace object and the SV IDs each trace samples,
''' and logs each engine call's result code through OutLog. On load, setup_list fills the trace-ID
''' and SV combos. Choosing a trace ID runs refresh_val, which fetches that trace and copies its
''' values and SVID list into the text boxes and lists. Set first validates the text boxes and the
''' chosen SVIDs through set_trinfo, then calls the engine. Alloc, Delete and Get List rebuild both
''' combos afterwards. The DshTrace and DshSV objects live as long as the form and are disposed when
''' it closes.
''' </summary>
Public Class formTRACE
    Private fm As formMain

    ''' <summary>
    ''' Count of valid entries in id_list and name_list, as returned by get_id_list. cbId holds the
    ''' IDs in the same order, so cbId.SelectedIndex indexes id_list directly.
    ''' </summary>
    Private id_count As Integer
    ''' <summary>
    ''' Capacity of all four lookup arrays, passed to both get_id_list calls as the maximum number
    ''' of entries to return.
    ''' </summary>
    Private Const MAX_ID As Integer = 256
    Private id_list(MAX_ID - 1) As String
    Private name_list(MAX_ID - 1) As String
    Private trace_class As DshEngClass.DshTrace
    Private sv_info As DshEngClass.DshSV
    ''' <summary>
    ''' Count of valid entries in svid_list and svname_list. These arrays are parallel, and cbSvId's
    ''' index maps back to both.
    ''' </summary>
    Private svid_count As Integer
    Private svid_list(MAX_ID - 1) As UInteger
    Private svname_list(MAX_ID - 1) As String

    Private Sub formTRACE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        fm = formid.fm
        Top = 0
        ' Places this form just to the right of the main form.
        Left = fm.Left + fm.Width
        txtDsper.Text = "1000"
        txtDsper_time.Text = "10"
        txtRepgsz.Text = "3"
        txtSvCount.Text = "1"
        txtTotSmp.Text = "9"
        sv_info = New DshEngClass.DshSV
        ' Both engine objects must exist before setup_list, which reads its lists from them.
        trace_class = New DshEngClass.DshTrace(" ")
        setup_list()
        If id_count > 0 Then
            cbId.SelectedIndex = 0
        End If
    End Sub

    Private Sub formTRACE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        sv_info.Dispose()
        trace_class.Dispose()
        ' Clears the shared reference and re-enables the main form's btnTrace.
        formid.fTRACE = Nothing
        fm.btnTrace.Enabled = True
        class_form_info.reset_form_info(4)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub setup_list()
        Dim i As Integer
        Dim ac As Integer

        id_count = trace_class.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()

        If id_count > 0 Then
            For i = 0 To id_count - 1
                cbId.Items.Add(id_list(i))
            Next
            ' Setting SelectedIndex raises SelectedIndexChanged, so refresh_val loads the first
            ' trace.
            cbId.SelectedIndex = 0
        Else
            cbId.Text = "----"
        End If

        cbSvId.Items.Clear()
        svid_count = sv_info.get_id_list(svid_list, svname_list, MAX_ID)
        If svid_count > 0 Then
            For ac = 0 To svid_count - 1
                cbSvId.Items.Add(svname_list(ac))
            Next
            cbSvId.SelectedIndex = 0
        Else
            cbSvId.Text = "----"
        End If
    End Sub

    Private Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    Private Sub disp_trace_class()
        disp_trace_info.disp_DshTrace(trace_class)
        OutLog("")
    End Sub

    Private Sub btnAddSvid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddSvid.Click
        Dim ac As Integer

        ac = cbSvId.SelectedIndex
        ' The same SVID can be added twice. With no SVs, SelectedIndex is -1 and nothing is added.
        If ac < 0 Then
            Exit Sub
        End If
        ' lstSvId and lstSvIdName are kept row-parallel. Only lstSvId is read by set_trinfo.
        lstSvId.Items.Add(svid_list(ac).ToString)
        lstSvIdName.Items.Add(svname_list(ac))
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        lstSvId.Items.Clear()
        lstSvIdName.Items.Clear()
    End Sub

    Private Sub btnAlloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlloc.Click
        Dim newid As String
        Dim ac As Integer

        newid = ""
        ' Continues only when DlgBox returns 0, with newid holding the entered ID.
        ac = dlg_id.DlgBox("Allocate TraceId ", "AllocateするTRACEIDを入力してください。", "TRACE1", newid)
        If ac = 0 Then
            ac = trace_class.alloc_id(newid)
            OutLog(" trace_class.alloc_id() ei = " & ac.ToString)
            ' The lists are rebuilt so the new ID appears. The loop below then selects it, e.g. if
            ' "TRACE1" lands at position 2, SelectedIndex becomes 2 and refresh_val loads it. ac
            ' is reused here as the loop index after holding the alloc result.
            setup_list()
            btnReset_Click(sender, e)
            For ac = 0 To id_count - 1
                If id_list(ac) = newid Then
                    cbId.SelectedIndex = ac
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim ei As Integer

        ' With no trace IDs, SelectedIndex is -1 and nothing is done. The same holds for Get
        ' and Delete.
        If cbId.SelectedIndex < 0 Then
            Exit Sub
        End If
        trace_class.id = id_list(cbId.SelectedIndex)
        ' set_trinfo returns -1 after logging when the input is incomplete, and the engine's Set
        ' is then skipped.
        ei = set_trinfo()
        If ei <> 0 Then
            Exit Sub
        End If
        ei = trace_class.[Set]()
        OutLog(" trace_class.set() ei=" & ei.ToString)
        disp_trace_class()
    End Sub

    Private Sub btnGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGet.Click
        Dim ei As Integer

        If cbId.SelectedIndex < 0 Then
            Exit Sub
        End If
        ei = trace_class.[Get](id_list(cbId.SelectedIndex))
        OutLog(" trace_class.get() ei = " & ei.ToString)
        ' A negative result means the fetch failed, so nothing is displayed.
        If ei < 0 Then
            Exit Sub
        End If
        disp_trace_class()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Dim ei As Integer

        If cbId.SelectedIndex < 0 Then
            Exit Sub
        End If
        ei = trace_class.delete(id_list(cbId.SelectedIndex))
        OutLog(" trace_class.delete() ei = " & ei.ToString)
        ' Rebuilding reselects the first remaining ID, or shows "----" when none remain.
        setup_list()
    End Sub

    Private Sub btnEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnable.Click
        Dim ei As Integer

        ei = trace_class.enable
        OutLog(" trace_class.enable() ei = " & ei.ToString)
    End Sub

    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        Dim ac As Integer

        ' Re-reads the ID list and logs each entry with its index padded by LeftPad to width 3.
        ' setup_list then refreshes the combos from the same source.
        id_count = trace_class.get_id_list(id_list, name_list, MAX_ID)
        For ac = 0 To id_count - 1
            OutLog(" " & DshEngClass.DshLib.LeftPad(ac.ToString, 3) & ". = " & id_list(ac) & vbCrLf)
        Next
        setup_list()
    End Sub

    ''' <summary>
    ''' Copies the form's inputs into trace_class. Checks run in this order: every box non-empty,
    ''' numeric parse, non-zero counts, enough listed SVIDs. Returns 0 on success, or -1 after
    ''' logging at the first failing stage.
    ''' </summary>
    Private Function set_trinfo() As Integer
        Dim dsper As String
        Dim bempty As Boolean
        Dim total_sample As Integer
        Dim repgsz As Integer
        Dim sv_count As Integer
        Dim svid As UInteger
        Dim ai As Integer
        Dim x As Integer

        ' Clears any earlier parameters and SVIDs so the additions below start from an empty
        ' trace.
        trace_class.clear()

        bempty = False
        x = 0
        ' txtDsper_time is only checked for emptiness here; its value is never passed on.
        If txtDsper_time.Text.Trim = "" Then
            bempty = True
        End If
        If txtDsper.Text.Trim = "" Then
            bempty = True
        End If
        If txtTotSmp.Text.Trim = "" Then
            bempty = True
        End If
        If txtRepgsz.Text.Trim = "" Then
            bempty = True
        End If
        If txtSvCount.Text.Trim = "" Then
            bempty = True
        End If
        If bempty Then
            OutLog(" !!-1 設定した情報を確認してください。")
            Return -1
        End If

        dsper = txtDsper.Text.Trim
        ' Left-pads with zeros to 8 characters, e.g. "1000" becomes "00001000". Text that is
        ' already 8 or more characters is unchanged.
        Do While dsper.Length < 8
            dsper = "0" & dsper
        Loop
        ' Non-numeric text is reported and the method returns -1.
        If Not Integer.TryParse(txtTotSmp.Text, total_sample) OrElse Not Integer.TryParse(txtRepgsz.Text, repgsz) OrElse Not Integer.TryParse(txtSvCount.Text, sv_count) Then
            OutLog(" !!-1 設定した情報を確認してください。")
            Return -1
        End If
        ' x keeps the last failing check, so later checks override earlier ones. For example,
        ' total_sample 0 with sv_count 0 logs x=4. Entering 3 with only 2 listed SVIDs logs x=5.
        bempty = False
        If total_sample = 0 Then
            bempty = True
            x = 2
        End If
        If repgsz = 0 Then
            bempty = True
            x = 3
        End If
        If sv_count = 0 Then
            bempty = True
            x = 4
        End If
        If sv_count > lstSvId.Items.Count Then
            bempty = True
            x = 5
        End If
        If bempty Then
            OutLog(" !!-2 設定した情報を確認してください。 x=" & x.ToString)
            Return -1
        End If
        trace_class.set_parameter(dsper, total_sample, repgsz)
        ' Only the first sv_count rows of lstSvId are used, in list order, and extra rows are
        ' ignored. Each is parsed back to UInteger and combined into trace_class.svid with +=.
        For ai = 0 To sv_count - 1
            svid = Convert.ToUInt32(lstSvId.Items(ai))
            trace_class.svid += svid
        Next
        Return 0
    End Function

    Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbId.SelectedIndexChanged
        refresh_val()
    End Sub

    Private Sub refresh_val()
        Dim ei As Integer
        Dim ac As Integer
        Dim sv As DshEngClass.DshSV

        ' With no trace IDs, SelectedIndex would be -1, so indexing id_list is avoided.
        If id_count = 0 Then
            Exit Sub
        End If

        ei = trace_class.[Get](id_list(cbId.SelectedIndex))
        If ei < 0 Then
            Exit Sub
        End If

        ' Loads the stored trace into the inputs so that a following Set starts from the current
        ' values.
        txtDsper.Text = trace_class.dsper
        txtDsper_time.Text = trace_class.dsper_time.ToString
        txtTotSmp.Text = trace_class.total_sample.ToString
        txtRepgsz.Text = trace_class.group_size.ToString
        txtSvCount.Text = trace_class.svid_count.ToString

        lstSvId.Items.Clear()
        lstSvIdName.Items.Clear()
        ' Each SVID's name comes from a temporary DshSV built for that ID and disposed right after
        ' reading.
        For ac = 0 To trace_class.svid_count - 1

            lstSvId.Items.Add(trace_class.svid_list(ac).ToString)
            sv = New DshEngClass.DshSV(trace_class.svid_list(ac))
            lstSvIdName.Items.Add(sv.name)
            sv.Dispose()
        Next
    End Sub
End Class
