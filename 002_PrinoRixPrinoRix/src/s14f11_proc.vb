''' <summary>
''' Handles an S14F11 delete request for a control job. After decoding, it sends wp message 3595
''' when the process state is 16, deletes the job by its cjid, displays it, and takes the reply code
''' from formAckSet entry 16. A nonzero code adds five error entries with codes 1, 4, 7, 10 and 13
''' (i*3+1). A decode failure replies with code 5 and no entries, and the S14F12 reply is sent in
''' both cases.
''' </summary>
Class s14f11_proc
	Private Shared Sub OutLog(ByVal str As String)
		formMain.fm.OutLog(str & vbCrLf)
	End Sub
	'-------------------------------------------
	'  do s14f11 proc
	'-------------------------------------------
	Public Shared Sub s14f11(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		OutLog("  S14F11 : Delete Object Request(Cj)")

		Dim code As Integer
		Dim error_cnt As Integer
		Dim ei As Integer
		Dim req_class As New DshEngClass.DshCj
		Dim set_res As New DshEngClass.DshS14Rsp
		Dim res As New DshEngClass.DshS14F12Response

		code = 0

		error_cnt = 0
		req_class = New DshEngClass.DshCj()
		ei = req_class.decode(smsg)
			If ei = 0 Then
				Dim st As Integer

				st = DshWpInfo.get_proc_state()
				If st = 16 Then
					DshWpInfo.send_wp_msg(2, 3595, 0, 0, IntPtr.Zero, IntPtr.Zero)
				End If

				'-- delete cj info.
				req_class.delete(req_class.cjid)

				'-- display cj info
				disp_cj_info.disp_DshCj(req_class)
				code = formAckSet.get_ack_data(16)
				If code <> 0 Then
					error_cnt = 5
				End If

				set_res.init_set(req_class, code)

				Dim i As Integer
				For i = 0 To error_cnt - 1
					set_res.add_error(i * 3 + 1, "errtext-" & i.ToString())
				Next
			Else
				OutLog("  !! S14F11 decode error")
				code = 5

				'-- make response
				set_res.init_set(req_class, code)

				Dim i As Integer
				For i = 0 To error_cnt - 1
					set_res.add_error(i * 3 + 1, "errtext-" & i.ToString())
				Next
			End If

			'-- send response
			res.response(trid, set_res)
	End Sub
End Class
