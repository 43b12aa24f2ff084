''' <summary>
''' Handles an S15F13 create or update recipe request: it decodes the recipe, stores it with set,
''' and displays it unless the process state is 101. The reply code comes from formAckSet entry 20;
''' a nonzero code adds three errors coded 2, 3 and 4, while a decode failure replies with code 5
''' and one error coded 2. After the S15F14 reply, code 0 in state 101 records the rcpid and sends
''' wp message 3853.
''' </summary>
Class s15f13_proc

    Private Shared Sub OutLog(ByVal str As String)
        formMain.fm.OutLog(str & vbCrLf)
    End Sub
    Public Shared Sub s15f13(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim ei As Integer
		Dim error_cnt As Integer
		Dim rcpid As String = ""


		OutLog("  S15F13 : Create / Update Recipe Request")
		'-- decode message
		Dim code As Integer = 0
		error_cnt = 0
		Dim rcp As New DshEngClass.DshRecipe

		ei = rcp.decode(smsg)

		If ei = 0 Then
			Dim st As Integer

			rcpid = rcp.rcpid
			'-- set recipe data
			rcp.set()
			st = DshWpInfo.get_proc_state()
			If st <> 101 Then
				'-- display recipe information
				disp_rcp_info.disp_DshRecipe(rcp)
			End If
			code = formAckSet.get_ack_data(20)
			'-- if error, set error count
			If code <> 0 Then
				error_cnt = 3
			End If
			'-- make response
			Dim set_res As New DshEngClass.DshS15Rsp(code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i + 2, "err_text-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F14Response

			res.response(trid, set_res)
			res.Dispose()
			set_res.Dispose()

			If code = 0 Then
				' The state is read again after the reply, so a change since the earlier check
				' decides whether the notice is sent.
				st = DshWpInfo.get_proc_state()
				If st = 101 Then
					DshWpInfo.set_rcpid(rcpid)

					DshWpInfo.send_wp_msg(2, 3853, 0, 0, IntPtr.Zero, IntPtr.Zero)
				End If
			End If
		Else
			code = 5
			error_cnt = 1

			Dim set_res As New DshEngClass.DshS15Rsp(code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i + 2, "err_text-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F14Response

			res.response(trid, set_res)
			res.Dispose()
			set_res.Dispose()
		End If
		rcp.Dispose()
	End Sub
End Class
