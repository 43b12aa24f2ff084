''' <summary>
''' Handles an S15F5 recipe rename request: after decoding and display, do_rename performs the
''' rename, and any negative result sets the reply code to 1. Code 1 adds three errors coded 2, 3
''' and 4, while a decode failure replies with code 5 and one error coded 2. No formAckSet value is
''' read here, so the outcome depends only on decoding and do_rename.
''' </summary>
Class s15f5_proc
	Private Shared Sub OutLog(ByVal str As String)
		DshLog.log(str & vbCrLf)
	End Sub
	'-------------------------------------------
	'  do S15F5 proc
	'-------------------------------------------
	Public Shared Sub s15f5(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim ei As Integer
		Dim error_cnt As Integer


		OutLog(" S15F5 : Recipe Rename Request")
		'-- decode message
		Dim req_class As New DshEngClass.DshRecipeRename
		Dim code As Integer = 0
		error_cnt = 0

		ei = req_class.decode(smsg)

		If ei = 0 Then
			'-- display recipe rename request
			disp_rcp_info.disp_DshRecipeRename(req_class)
			'-- do rename
			ei = req_class.do_rename()
			If ei < 0 Then
				code = 1
			End If
			If code <> 0 Then
				error_cnt = 3
			End If
			'-- make response
			Dim set_res As New DshEngClass.DshS15Rsp(code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i + 2, "err_text-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F6Response

			res.response(trid, set_res)

			'-- dispose class object
			req_class.Dispose()
			set_res.Dispose()
			res.Dispose()
		Else
			OutLog(" !! S15F5 decode error")
			code = 5
			error_cnt = 1
			Dim set_res As New DshEngClass.DshS15Rsp(code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_res.add_error(i + 2, "err_text-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F6Response

			res.response(trid, set_res)

			req_class.Dispose()
			set_res.Dispose()
			res.Dispose()
		End If


	End Sub
End Class
