''' <summary>
''' Handles an S15F17 recipe retrieve request by displaying a decoded request and replying with
''' S15F18. The reply passes 1, the fixed text rcp_body and the code to set_init_info. On success
''' the code stays 0 and no errors are added; a decode failure sets code 5 with one error coded 2.
''' In both branches the request, result and response objects are disposed after sending.
''' </summary>
Class s15f17_proc
	Private Shared Sub OutLog(ByVal str As String)
		DshLog.log(str & vbCrLf)
	End Sub
	Public Shared Sub s15f17(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim ei As Integer
		Dim error_cnt As Integer


		OutLog(" S15F17 : Recipe Retrieve Request")
		'-- decode message
		Dim code As Integer = 0
		error_cnt = 0
		Dim req_class As New DshEngClass.DshRecipeRetrieve

		ei = req_class.decode(smsg)

		If ei = 0 Then
			'-- display recipe retrieve request
			disp_rcp_info.disp_DshRecipeRetrieve(req_class)
			'-- make response
			Dim set_rsp As New DshEngClass.DshRcpS15F18Rsp

			set_rsp.set_init_info(1, "rcp_body", code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_rsp.add_err(i + 2, "err_text-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F18Response

			res.response(trid, set_rsp)

			'-- dispose class object
			req_class.Dispose()
			set_rsp.Dispose()
			res.Dispose()
		Else
			code = 5
			error_cnt = 1
			Dim set_rsp As New DshEngClass.DshRcpS15F18Rsp
			set_rsp.set_init_info(1, "rcp_body", code)

			Dim i As Integer

			For i = 0 To error_cnt - 1
				set_rsp.add_err(i + 2, "err_text-" & i.ToString())
			Next
			Dim res As New DshEngClass.DshS15F18Response

			res.response(trid, set_rsp)

			req_class.Dispose()
			set_rsp.Dispose()
			res.Dispose()
		End If
	End Sub
End Class
