' Gives a form for working with PPIDs through one DshPP object, pp_class, which is created on load
' and disposed on close. setup_list fills id_list, name_list and the cbId combo box from pp_class.
' Each action first calls get_id, which refuses when the list is empty and otherwise makes the
' combo text the current id in pp_class. The S7F1, S7F3, S7F5, S7F27 and S7F29 buttons each build
' a sender object, pass it a Shared callback delegate and a number (701 to 729), log the returned
' code, and dispose the sender.
Imports DshEngClass

Partial Public Class formPP
	Dim fm As formMain
	Dim id_count As Integer
	''' <summary>
	''' Fixes the size of both arrays at 256 slots, indices 0 to 255, and is passed to get_id_list
	''' as the limit.
	''' </summary>
	Const MAX_ID As Integer = 256
	Dim id_list(0 To MAX_ID-1) As String
	Dim name_list(0 To MAX_ID-1) As String
	Dim pp_class As DshPP

	Private Sub formPP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		fm = formid.fm
		Me.Top = 0
		' Puts this form at the top of the screen, against the right edge of the main form.
		Me.Left = fm.Left + fm.Width
		btnSendS7F27.Enabled = False
		btnSendS7F29.Enabled = False
		' pp_class belongs to this form and stays alive until FormClosing disposes it.
		pp_class = New DshPP(" ")
		setup_list()
	End Sub

	Private Sub formPP_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Disposes pp_class first, then clears formid.fPP and re-enables btnPp on the main form.
		pp_class.Dispose()
		formid.fPP = Nothing
		formid.fm.btnPp.Enabled = True
		class_form_info.reset_form_info(9)
	End Sub

	Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
		Close()
	End Sub

	Private Sub setup_list()
		' id_count is the number of entries filled from index 0. Only that many slots are read
		' afterwards.
		id_count = pp_class.get_id_list(id_list, name_list, MAX_ID)
		cbId.Items.Clear()
		cbId.Text = "----"
		' Selecting index 0 raises SelectedIndexChanged, so refresh_val runs. With no ids, the
		' text stays "----" and get_id refuses every action.
		If id_count > 0 Then
			For i As Integer = 0 To id_count - 1
				cbId.Items.Add(id_list(i))
			Next
			cbId.SelectedIndex = 0
		End If
	End Sub

	Private Sub OutLog(ByVal str As String)
		DshLog.log(str & ControlChars.CrLf)
	End Sub

	''' <summary>
	''' Every action relies on the side effect here: set_id makes cbId.Text the current id in
	''' pp_class before the caller uses it.
	''' </summary>
	Private Function get_id() As String
		If id_count = 0 Then
			OutLog(" !! no PPID")
			Return ""
		End If
		pp_class.set_id(cbId.Text)
		Return cbId.Text
	End Function

	Private Sub disp_pp_class()
		disp_pp_info.disp_DshPP(pp_class)
	End Sub

	Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
		setup_list()
		OutLog("----- PPID list -----")
		OutLog(" count = " & id_count.ToString)
		For i As Integer = 0 To id_count - 1
			OutLog(" " & i.ToString & ". " & id_list(i))
		Next
		OutLog("")
	End Sub

	Private Sub btnAlloc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlloc.Click
		Dim ei As Integer
		Dim new_id As String = ""
		ei = dlg_id.DlgBox("Allocate PPID ", "AllocateするRCPIDを入力してください。", "PPID001", new_id)
		' Continues only when the dialog returns 0. new_id is then filled by the dialog.
		If ei = 0 Then
			ei = pp_class.alloc_id(new_id)
			OutLog(" pp_class.alloc_id() ei = " & ei.ToString)
			' The list is reloaded whatever alloc_id returned. The loop then selects new_id if it
			' appears; for example, a new_id at position 2 sets SelectedIndex to 2.
			setup_list()
			For i As Integer = 0 To id_count - 1
				If id_list(i) = new_id Then
					cbId.SelectedIndex = i
					Exit For
				End If
			Next
		End If
	End Sub

	Private Sub btnSetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetInfo.Click
		Dim ei As Integer
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		pp_class.set_id(pp_id)
		' The text box body is copied into pp_class before set writes it.
		pp_class.ppbody = txtPpbody.Text
		ei = pp_class.set
		OutLog(" pp_class.set() ei=" & ei.ToString)
		disp_pp_class()
	End Sub

	Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click
		Dim ei As Integer
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		ei = pp_class.get(pp_id)
		OutLog(" pp_class.get() ei = " & ei.ToString)
		' The display runs only on code 0. Any other code is just logged.
		If ei = 0 Then
			disp_pp_class()
		End If
	End Sub

	Private Sub btnDelIno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelIno.Click
		Dim ei As Integer
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		ei = pp_class.delete(pp_id)
		OutLog(" pp_class.delete() ei = " & ei.ToString)
		' Reloading resets the selection to the first remaining id, or to "----" when none remain.
		setup_list()
	End Sub

	Private Sub btnSetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetState.Click
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		' A whole number in Int32 range is applied to pp_class without logging anything; other text
		' is refused.
		Dim st As Integer
		If Not Integer.TryParse(txtState.Text, st) Then
			OutLog("  !! state is not a number")
			Exit Sub
		End If
		pp_class.state = st
	End Sub

	Private Sub btnGetState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetState.Click
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		Dim sts As Integer
		' Reads state for the id that get_id just made current.
		sts = pp_class.state
		OutLog(" state = " & sts.ToString)
	End Sub

	''' <summary>
	''' Shared field passed to send_S7F1 and send_S7F3. The callbacks' own ByRef ackc7 parameter
	''' hides this field, so they log the parameter.
	''' </summary>
	Private Shared ackc7 As Integer = 0
	Private Shared cback_s7f1 As New DshEngClass.DshCallback.callback_s7f1(AddressOf callback_S7F1)

	Private Sub btnSendS7F1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendS7F1.Click
		Dim ei As Integer
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		' The text is converted implicitly. Anything that is not a whole number from 0 up throws
		' here, before any send.
		Dim length As UInteger = txtLength.Text
		Dim send As New DshEngClass.DshS7F1Send()
		' 701 is handed to the callback as upara. The callbacks here do not read it.
		ei = send.send_S7F1(pp_id, length, ackc7, cback_s7f1, 701)
		OutLog(" s7f1_class.send() ei = " & ei.ToString)
		send.Dispose()
	End Sub

	Private Shared Function callback_S7F1(ByVal end_status As Integer, ByRef ackc7 As Integer, ByVal upara As UInteger) As Integer
		DshLog.log(" ! send s7f1 Callback() end_status = " & end_status.ToString & ControlChars.CrLf)
		If end_status = 0 Then
			DshLog.log(" ackc7 = " & ackc7.ToString & ControlChars.CrLf)
		End If
		Return 0
	End Function

	Private Shared dummy As Integer = 0
	Private Shared cback_s7f3 As New DshEngClass.DshCallback.callback_s7f3(AddressOf callback_S7F3)

	Private Sub btnSendS7F3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendS7F3.Click
		Dim ei As Integer
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		' A negative result from get stops the send. A successful get also loads the entry into
		' pp_class, from which the S7F3 sender is built.
		If pp_class.get(pp_id) < 0 Then
			OutLog(" ?? " & pp_id & " not found")
			Exit Sub
		End If
		Dim send As New DshEngClass.DshS7F3Send(pp_class)
		ei = send.send_S7F3(ackc7, cback_s7f3, 703)
		OutLog(" s7f3_class.send() ei = " & ei.ToString)
		send.Dispose()
	End Sub

	Private Shared Function callback_S7F3(ByVal end_status As Integer, ByRef ackc7 As Integer, ByVal upara As UInteger) As Integer
		DshLog.log(" ! send s7f3 Callback() end_status = " & end_status.ToString & ControlChars.CrLf)
		If end_status = 0 Then
			DshLog.log(" ackc7 = " & ackc7.ToString & ControlChars.CrLf)
		End If
		Return 0
	End Function

	Private Shared cback_s7f5 As New DshEngClass.DshCallback.callback_s7f5(AddressOf callback_S7F5)

	Private Sub btnSendS7F5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendS7F5.Click
		Dim ei As Integer
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		Dim send As New DshEngClass.DshS7F5Send()
		ei = send.send_S7F5(pp_id, pp_class, cback_s7f5, 705)
		OutLog(" s7f5_class.send() ei = " & ei.ToString)
		send.Dispose()
	End Sub

	Private Shared Function callback_S7F5(ByVal end_status As Integer, ByRef info As DshPP, ByVal upara As UInteger) As Integer
		DshLog.log(" ! s7f5_send callback() end_status = " & end_status.ToString & ControlChars.CrLf)
		If end_status = 0 Then
			' info is displayed only on end_status 0. It is disposed in every case, so it must not
			' be used after this callback.
			disp_pp_info.disp_DshPP(info)
		End If
		info.Dispose()
		Return 0
	End Function

	Private Shared cback_s7f27 As New DshEngClass.DshCallback.callback_s7f27(AddressOf callback_S7F27)

	Private Sub btnSendS7F27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendS7F27.Click
		Dim ei As Integer
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		Dim v_list As New DshEngClass.DshPVSList(pp_id)
		' Adds three fixed entries: add(0, 1, "0"), add(1, 2, "1") and add(2, 3, "2").
		For i As Integer = 0 To 2
			v_list.add(i, i + 1, i.ToString)
		Next
		Dim send As New DshEngClass.DshS7F27Send()
		' Passes the Shared dummy field where the other sends pass ackc7.
		ei = send.send_s7f27(v_list, dummy, cback_s7f27, 727)
		OutLog(" s7f27_class.send() ei = " & ei.ToString)
		send.Dispose()
	End Sub

	Private Shared Function callback_S7F27(ByVal end_status As Integer, ByVal upara As UInteger) As Integer
		DshLog.log(" ! send s7f27 Callback() end_status = " & end_status.ToString & ControlChars.CrLf)
		Return 0
	End Function

	Private Shared ppgnt As Integer = 0
	Private Shared cback_s7f29 As New DshEngClass.DshCallback.callback_s7f29(AddressOf callback_S7F29)

	Private Sub btnSendS7F29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendS7F29.Click
		Dim ei As Integer
		' Unlike the other sends, this one skips get_id, so it runs even when no PPID exists.
		Dim length As UInteger = txtLength.Text
		Dim send As New DshEngClass.DshS7F29Send()
		' ppgnt works like ackc7: the callback's ByRef parameter of the same name hides the Shared
		' field.
		ei = send.send_S7F29(length, ppgnt, cback_s7f29, 729)
		OutLog(" s7f29_class.send() ei = " & ei.ToString)
		send.Dispose()
	End Sub

	Private Shared Function callback_S7F29(ByVal end_status As Integer, ByRef ppgnt As Integer, ByVal upara As UInteger) As Integer
		DshLog.log(" ! send s7f29 Callback() end_status = " & end_status.ToString & ControlChars.CrLf)
		If end_status = 0 Then
			DshLog.log(" ppgnt = " & ppgnt.ToString & ControlChars.CrLf)
		End If
		Return 0
	End Function

	Private Sub cbId_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbId.SelectedIndexChanged
		refresh_val()
	End Sub

	''' <summary>
	''' Copies pp_class.ppbody, as it stands after set_id, into the text box. It does not call get.
	''' </summary>
	Private Sub refresh_val()
		Dim pp_id As String
		pp_id = get_id()
		If pp_id = "" Then
			Exit Sub
		End If
		txtPpbody.Text = pp_class.ppbody
	End Sub
End Class
