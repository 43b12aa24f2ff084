''' <summary>
''' Handles an S16F11 process job create request: it decodes the job, stores it with set, and
''' displays it unless the process state is 9. The reply code is taken from formAckSet entry 22 only
''' when set returns 0. Error entries are numbered from 3, so three entries get codes 3, 4 and 5. A
''' decode failure replies with a job id of four spaces and one error coded 5. After the S16F12
''' reply, a code of 1 in state 9 records the prjid and sends wp message 4107.
''' </summary>
Class s16f11_proc
	Private Shared Sub OutLog(ByVal str As String)
		formMain.fm.OutLog(str & vbCrLf)
	End Sub

	Public Shared Sub s16f11(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim error_cnt As Integer
		Dim code As Integer
		Dim ei As Integer
		Dim prjid As String = ""

		OutLog("  S16F11 : PRJob Create")

		Dim req_class As New DshEngClass.DshPrj
		error_cnt = 0
		code = 0

		ei = req_class.decode(smsg)
		OutLog("  S16F11 decode ei=" & ei.ToString())

		Dim set_res As DshEngClass.DshS16Rsp

		If ei = 0 Then
			Dim st As Integer

			prjid = req_class.prjid

			ei = req_class.set()
			OutLog("  S16F11 set ei=" & ei.ToString())
			If ei = 0 Then
				st = DshWpInfo.get_proc_state()
				If st <> 9 Then
					disp_prj_info.disp_DshPrj(req_class)
				End If
				code = formAckSet.get_ack_data(22)
			Else
				code = 0
			End If

			If code = 0 Then
				error_cnt = 3
			End If

			set_res = New DshEngClass.DshS16Rsp(req_class.prjid, code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i + 3, "errtext-" & i.ToString())
			Next
		Else
			OutLog("  !! S16F11 decode error")
			code = 0
			error_cnt = 1

			set_res = New DshEngClass.DshS16Rsp("    ", code)
			set_res.add_error(5, "S16F11 decode error")
		End If


		Dim res As New DshEngClass.DshS16F12Response

		res.response(trid, set_res)

		If code = 1 Then
			Dim st As Integer

			st = DshWpInfo.get_proc_state()

			OutLog("  S16F11 st=" & st.ToString())
			If st = 9 Then
				DshWpInfo.set_prjid(prjid)
				DshWpInfo.send_wp_msg(2, 4107, 0, 0, IntPtr.Zero, IntPtr.Zero)
			End If
		End If
	End Sub
End Class
