''' <summary>
''' Handles an S16F15 request that creates several process jobs at once: each decoded job is
''' displayed and stored with set in list order, and each set result is logged. The reply code comes
''' from formAckSet entry 23, and every job id is appended to the reply's prjid in order. A decode
''' failure appends four spaces instead and adds one error coded 5. The response objects are
''' disposed after sending.
''' </summary>
Class s16f15_proc
	Private Shared Sub OutLog(ByVal str As String)
		formMain.fm.OutLog(str & vbCrLf)
	End Sub
	Public Shared Sub s16f15(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		OutLog("  S16F15 : Multi PRJob Create")

		Dim error_cnt As Integer
		Dim code As Integer
		Dim ei As Integer

		Dim req_class As New DshEngClass.DshMultiPrj
		error_cnt = 0
		code = 0

		ei = req_class.decode(smsg)

		Dim set_res As DshEngClass.DshS16MultiPrjRsp

		If ei = 0 Then
			OutLog("---- S16F15 - prj count = " & req_class.count.ToString() & "----")

			Dim i As Integer

			If req_class.count > 0 Then
				For i = 0 To req_class.count - 1
					disp_prj_info.disp_DshPrj(req_class.list(i))
					' Each job is stored as S16F11 stores its one job.
					ei = req_class.list(i).set()
					OutLog("  S16F15 set ei=" & ei.ToString())
				Next
			End If

			code = formAckSet.get_ack_data(23)
			If code = 0 Then
				error_cnt = 5
			End If

			set_res = New DshEngClass.DshS16MultiPrjRsp(code)

			For i = 0 To req_class.count - 1
				set_res.prjid += req_class.list(i).prjid
			Next
			For i = 0 To error_cnt - 1
				set_res.add_error(i + 3, "errtext-" & i.ToString())
			Next
		Else
			OutLog("  !! S16F15 decode error")
			code = 0
			set_res = New DshEngClass.DshS16MultiPrjRsp(code)

			set_res.prjid += "    "
			set_res.add_error(5, "Decode Error")
		End If

		Dim res As New DshEngClass.DshS16F16Response

		res.response(trid, set_res)
		res.Dispose()
		set_res.Dispose()
	End Sub
End Class
