''' <summary>
''' Handles an S14F9 create request for a control job: it decodes the job, stores it with set, and
''' displays it unless the process state is 10. The reply code comes from formAckSet entry 16; a
''' nonzero code adds five errors coded 1, 4, 7, 10 and 13, and a decode failure replies with code
''' 5. Only after the S14F10 reply is sent, and only for code 0 in state 10, is the cjid recorded
''' and wp message 3593 sent.
''' </summary>
Class s14f9_proc
	Private Shared Sub OutLog(ByVal str As String)
		formMain.fm.OutLog(str & vbCrLf)
	End Sub
	Public Shared Sub s14f9(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim cjid As String = ""

		OutLog("  S14F9 : Create Object Request(Cj)")

		Dim code As Integer
		Dim error_cnt As Integer
		Dim ei As Integer
		Dim req_class As New DshEngClass.DshCj
		Dim set_res As New DshEngClass.DshS14Rsp
		Dim res As New DshEngClass.DshS14F10Response

		code = 0

		error_cnt = 0
		req_class = New DshEngClass.DshCj()
		ei = req_class.decode(smsg)
		OutLog("  S14F9 decode() ei=" & ei.ToString())
		If ei = 0 Then
			cjid = req_class.cjid

			ei = req_class.set()
			OutLog("  S14F9 req_class.set() = " & ei.ToString())
			If ei = 0 Then
				Dim st As Integer

				st = DshWpInfo.get_proc_state()
				If st <> 10 Then
					'-- display cj info
					disp_cj_info.disp_DshCj(req_class)
				End If
			End If
			code = formAckSet.get_ack_data(16)
			If code <> 0 Then
				error_cnt = 5
			End If

			'-- Objack
			set_res.init_set(req_class, code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i * 3 + 1, "errtext-" & i.ToString())
			Next
		Else
			OutLog("  !! S14F9 decode error")
			code = 5

			'-- error status
			set_res.init_set(req_class, code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i * 3 + 1, "errtext-" & i.ToString())
			Next
		End If

		'-- send response
		res.response(trid, set_res)

		'-- if Object is created , notice
		If code = 0 Then
			Dim st As Integer

			st = DshWpInfo.get_proc_state()
			If st = 10 Then
				DshWpInfo.set_cjid(cjid)
				DshWpInfo.send_wp_msg(2, 3593, 0, 0, IntPtr.Zero, IntPtr.Zero)
			End If
		End If
	End Sub
End Class
