''' <summary>
''' Handles an S15F3 recipe name action request: a decoded request is displayed, and the reply code
''' is taken from formAckSet entry 18. A nonzero code adds two errors coded 5 and 7 (i*2+5 for i = 0
''' and 1). A decode failure replies with code 5 and one error coded 5. The S15F4 reply is sent, and
''' then the request, result and response objects are disposed in both branches.
''' </summary>
Class s15f3_proc
	Private Shared Sub OutLog(ByVal str As String)
		DshLog.log(str & vbCrLf)
	End Sub
	'-------------------------------------------
	'  do S15F3 proc
	'-------------------------------------------
	Public Shared Sub s15f3(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim ei As Integer
		Dim error_cnt As Integer


		OutLog(" S15F3 : Recipe Name Action Request")
		'-- decode message
		Dim req_class As New DshEngClass.DshRecipeNameAction
		Dim code As Integer = 0
		error_cnt = 0

		ei = req_class.decode(smsg)

		If ei = 0 Then
			'-- display recipe name action
			disp_rcp_info.disp_DshRecipeNameAction(req_class)

			'-- get ack data for set result
			code = formAckSet.get_ack_data(18)
			If code <> 0 Then
				error_cnt = 2
			End If
			'-- make response
			Dim set_res As New DshEngClass.DshS15Rsp(code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i * 2 + 5, "errtext-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F4Response

			res.response(trid, set_res)

			'-- dispose class object
			req_class.Dispose()
			set_res.Dispose()
			res.Dispose()
		Else
			OutLog(" !! S15F3 decode error")
			code = 5
			error_cnt = 1
			Dim set_res As New DshEngClass.DshS15Rsp(code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i * 2 + 5, "errtext-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F4Response

			res.response(trid, set_res)

			req_class.Dispose()
			set_res.Dispose()
			res.Dispose()
		End If
	End Sub
End Class
