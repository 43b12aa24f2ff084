' A form for working with DshFPP records. The operator can allocate IDs, fill a record from text
' boxes, store, get or delete it under a chosen ID, and set its state. It can also send S7F23 and
' S7F25 messages, either with a callback or as a blocking call. setup_list fills id_list and cbId
' in the same order, so cbId.SelectedIndex indexes id_list directly. All local work goes through
' the single fpp_class object made in Load. The two send handlers first reload that object with
' get(id), so what they send is the stored record, not unsaved box contents.
Imports System.Windows.Forms

Partial Public Class formFPP
    ''' <summary>
    ''' Set in Load from formMain.fm. It is used to place this form beside the main form and to
    ''' re-enable its btnFpp button on close.
    ''' </summary>
    Private fm As formMain
    ''' <summary>
    ''' Number of valid entries in id_list and name_list from the last get_id_list call. get_id
    ''' treats zero as nothing to send.
    ''' </summary>
    Private id_count As Integer
    Private Const MAX_ID As Integer = 256
    ''' <summary>
    ''' Both arrays have MAX_ID slots, and get_id_list is given MAX_ID as their capacity. Only the
    ''' first id_count entries are meaningful.
    ''' </summary>
    Private id_list() As String = New String(MAX_ID - 1) {}
    Private name_list() As String = New String(MAX_ID - 1) {}
    Private fpp_class As DshEngClass.DshFPP
    ''' <summary>
    ''' Shared reply buffer for S7F25, replaced by a new object on each send. In callback mode the
    ''' callback disposes the object it receives; in block mode it is disposed only when send_wait
    ''' returns 0.
    ''' </summary>
    Private Shared fpp_rsp As DshEngClass.DshFPP
    ''' <summary>
    ''' Shared ack value passed to both S7F23 send paths; this handler never reads it back.
    ''' </summary>
    Private Shared ackc7 As Integer = 0
    ''' <summary>
    ''' Keeping the delegates in shared fields hands each send the same instance and keeps it
    ''' referenced after the click handler returns.
    ''' </summary>
    Private Shared cback_s7f23 As DshEngClass.DshCallback.callback_s7f23 = AddressOf callback_S7F23
    Private Shared cback_s7f25 As DshEngClass.DshCallback.callback_s7f25 = AddressOf callback_S7F25

    ' ----- form open / close -----
    Private Sub formFPP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Puts the form at the top of the screen, just right of the main form.
        Me.Top = 0
        fm = formMain.fm
        Me.Left = fm.Left + fm.Width
        fpp_class = New DshEngClass.DshFPP(" ")

        setup_list()
        ' Index 0 is non-block mode; the S7F23 and S7F25 handlers test for exactly 0 to choose the
        ' callback path.
        cbBlock.SelectedIndex = 0 'non-block mode
    End Sub
    Private Sub formFPP_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Releases the record object; the main form's button is enabled again so the form can be
        ' reopened.
        fpp_class.Dispose()
        fm.btnFpp.Enabled = True
        class_form_info.reset_form_info(10)
    End Sub
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    ' ----- list -----
    Private Sub setup_list()
        ' After Items.Clear, SelectedIndex is -1, and it stays so when no IDs exist. The set, get
        ' and delete handlers then return without acting.
        id_count = fpp_class.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        cbId.Text = "----"
        If (0 < id_count) Then
            Dim i As Integer
            For i = 0 To id_count - 1
                cbId.Items.Add(id_list(i))
            Next
            cbId.SelectedIndex = 0 'N0.0
        End If
    End Sub

    ' ----- display -----
    Private Sub OutLog(ByVal str As String)
        formMain.fm.OutLog(str + vbCrLf)
    End Sub
    Private Sub disp_fpp_class()
        disp_fpp_info.disp_DshFPP(fpp_class)
        OutLog("")
    End Sub

    ' ----- ID allocate -----
    Private Sub btnAlloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlloc.Click
        Dim ret As Integer
        Dim text As String = ""
        ' A return of 0 is taken as the dialog being accepted. The entered ID comes back through
        ' text, with FPPID001 offered as the default.
        ret = dlg_id.DlgBox("Allocate FPPID ", "AllocateするFPPIDを入力してください。", "FPPID001", text)
        If (ret = 0) Then
            ' The list is reloaded and the new ID selected by matching its text. If no entry
            ' matches, the first entry chosen by setup_list stays selected.
            ret = fpp_class.alloc_id(text)
            OutLog("  fpp_class.alloc_id() ei = " + ret.ToString())
            setup_list()
            Dim i As Integer
            For i = 0 To id_count - 1
                If (id_list(i) = text) Then
                    cbId.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If
    End Sub

    ' -----get ID list -----
    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        OutLog("----- ID List ------")
        ' Each ID is logged with its index padded to width 3, then setup_list reads the list again
        ' for the combo box. With zero IDs, the combo box is left as it was.
        id_count = fpp_class.get_id_list(id_list, name_list, MAX_ID)
        If (id_count = 0) Then
            OutLog("   No ID available")
        Else
            Dim i As Integer
            For i = 0 To id_count - 1
                OutLog("   " + DshEngClass.DshLib.LeftPad(i.ToString(), 3) + ". = " + id_list(i) + vbCrLf)
            Next i
            setup_list()
        End If
    End Sub

    ' ----- Set FPP information to the local -----
    Private Sub btnSetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetInfo.Click
        If cbId.SelectedIndex < 0 Then
            Return
        End If
        ' The record's id changes before the boxes are parsed, so a parse failure returns with the
        ' id already replaced but nothing stored.
        fpp_class.id = id_list(cbId.SelectedIndex)
        ' Nonzero means a parameter box held text that is not a number.
        Dim i As Integer = set_fppinfo()
        If (i <> 0) Then
            Return
        End If

        ' Stores the record built from the boxes under the selected ID.
        i = fpp_class.set()
        OutLog("  fpp_class.set()  ei=" + i.ToString())

        disp_fpp_class()
    End Sub

    ' ----- FPP information from the window -----
    Private Function set_fppinfo() As Integer
        Dim ppara_1_2 As Integer
        Dim ppara_2_3 As UInteger
        ' ppara2 of CCODE-1 is an I4 and ppara3 of CCODE-2 a U4 (the labels by the boxes); the other
        ' boxes are texts.
        If (Not Integer.TryParse(txtPpara_1_2.Text, ppara_1_2)) OrElse (Not UInteger.TryParse(txtPpara_2_3.Text, ppara_2_3)) Then
            OutLog("  !! ppara is not a number")
            Return -1
        End If

        fpp_class.mdln = txtMdln.Text
        fpp_class.softrev = txtSoftrev.Text

        ' add_ccode returns the index that the following add_para calls use. Parameters are
        ' attached in call order, text and numeric values alike.
        Dim i As Integer = fpp_class.add_ccode(txtCcode_1.Text)
        fpp_class.add_para(i, txtPpara_1_1.Text)
        fpp_class.add_para(i, ppara_1_2)

        i = fpp_class.add_ccode(txtCcode_2.Text)
        fpp_class.add_para(i, txtPpara_2_1.Text)
        fpp_class.add_para(i, txtPpara_2_2.Text)
        fpp_class.add_para(i, ppara_2_3)

        Return 0
    End Function

    ' ----- Get FPP information from the local -----
    Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click
        If cbId.SelectedIndex < 0 Then
            Return
        End If
        ' Loads the stored record into fpp_class; a negative result is a failure and nothing is
        ' shown.
        Dim i As Integer = fpp_class.get(id_list(cbId.SelectedIndex))
        OutLog("  fpp_class.get() ei=" + i.ToString())
        If (i >= 0) Then
            'fpp_class info Get OK
            disp_fpp_class()
        End If
    End Sub

    ' ----- Delete FPP information on the local -----
    Private Sub btnDelIno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelIno.Click
        If cbId.SelectedIndex < 0 Then
            Return
        End If
        ' After deletion the list is rebuilt, so the selection falls back to the first remaining
        ' ID.
        Dim i As Integer = fpp_class.delete(id_list(cbId.SelectedIndex))
        OutLog("  fpp_class.delete() ei=" + i.ToString())
        setup_list()
    End Sub

    '-----  FPP state information set & get -----
    Private Sub btnSetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetState.Click
        'Set FPP state
        Dim st As Integer
        ' Text that is not an integer leaves the current state unchanged.
        If Not Integer.TryParse(txtState.Text, st) Then
            OutLog("  !! state is not a number")
            Return
        End If
        fpp_class.state = st
    End Sub
    Private Sub btnGetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetState.Click
        'Get current state
        OutLog(" state = " + fpp_class.state.ToString())
    End Sub

    '----- refresh list -----
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        setup_list()
    End Sub

    ''' <summary>
    ''' Returns the combo box text rather than an id_list entry, so an ID typed into the box is used
    ''' as is. An empty string means no IDs are known.
    ''' </summary>
    Private Function get_id() As String
        If (id_count = 0) Then
            OutLog("  !! no PPID")
            Return ""
        End If
        Return cbId.Text
    End Function

    '-----  S7F23 Send -----
    Private Sub btnS7F23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS7F23.Click
        Dim id As String = get_id()
        If (id = "") Then
            Return
        End If

        ' Reloads fpp_class from the store; a negative result means no record exists under that
        ' ID.
        If (0 > fpp_class.get(id)) Then
            'fpp information not found
            OutLog("  ?? " + id + " not found")
            Return
        End If

        Dim s7f As New DshEngClass.DshS7F23Send(fpp_class)

        'sample send "S7,F23, S7U4, W ackc7"
        '   S9,F5          'error
        '   ack_callback   'ack callback
        '   S9,F9          'error
        If (0 = cbBlock.SelectedIndex) Then
            ' Callback path: the send returns at once, and callback_S7F23 receives the result with
            ' 723 as the user parameter.
            Dim ei As Integer = s7f.send(ackc7, cback_s7f23, 723)
            OutLog("  s7f23_class.send() ei = " + ei.ToString())
        Else
            Dim ei As Integer = s7f.send_wait(ackc7)
            OutLog("  S7F23 send_wait(block mode) ei=" + ei.ToString())
        End If

        ' Disposed after either path, once send or send_wait has returned.
        s7f.Dispose()
    End Sub

    'callback
    Private Shared Function callback_S7F23(ByVal end_status As Integer, ByRef ackc7 As Integer, ByVal upara As UInt32) As Integer
        formMain.fm.OutLog("  ! send s7f23 Callback() end_status = " + end_status.ToString() + vbCrLf)
        ' ackc7 is logged only for end status 0; the callback returns 0 in every case.
        If (0 = end_status) Then
            formMain.fm.OutLog("     ackc7 = " + ackc7.ToString() + vbCrLf)
        End If
        Return 0     'error no retry
    End Function

    '-----  S7F25 send -----
    Private Sub btnS7F25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS7F25.Click
        Dim id As String = get_id()
        If (id = "") Then
            Return
        End If

        If (0 > fpp_class.get(id)) Then
            'FPP information not found
            OutLog("  ?? " + id + " not found")
            Return
        End If

        ' S7F25 is built from the ID alone; the reply is written into fpp_rsp.
        Dim s7f As New DshEngClass.DshS7F25Send(id)
        'fpp_rsp is class buffer
        fpp_rsp = New DshEngClass.DshFPP()

        'sample send "S7,F25 S2F16"
        '   S7,F16    'error
        '   callback  'callback(err=0)
        '   S7,F19    'error
        If (0 = cbBlock.SelectedIndex) Then
            ' The user parameter 725 comes back to callback_S7F25 with the reply record.
            Dim ei As Integer = s7f.send(fpp_rsp, cback_s7f25, 725)
            OutLog("  s7f25_class.send() ei = " + ei.ToString())
        Else
            Dim ei As Integer = s7f.send_wait(fpp_rsp)
            OutLog("  S7F25 send_wait(block mode) ei=" + ei.ToString())
            If (0 = ei) Then
                '   ack
                disp_fpp_info.disp_DshFPP(fpp_rsp)
                OutLog("")
                fpp_rsp.Dispose()
            End If
        End If

        s7f.Dispose()
    End Sub

    'callback
    Private Shared Function callback_S7F25(ByVal end_status As Integer, ByRef info As DshEngClass.DshFPP, ByVal upara As UInt32) As Integer
        formMain.fm.OutLog("  ! s7f25_send callback() end_status = " + end_status.ToString() + vbCrLf)
        If (0 = end_status) Then
            'ack
            disp_fpp_info.disp_DshFPP(info)
        End If
        ' The reply record is disposed whatever the end status, including after a failed send.
        info.Dispose()
        Return 0     'err no retry
    End Function


End Class
