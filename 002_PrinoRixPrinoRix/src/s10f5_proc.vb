''' <summary>
''' Decodes an S10F5 multi-line terminal message and shows it through disp_DshTMsg when decoding
''' succeeds. It answers with S10F6, carrying 0 on success or 1 after a decode error.
''' </summary>
Class s10f5_proc
	Private Shared Sub OutLog(ByVal str As String)
		DshLog.log(str & vbCrLf)
	End Sub
	'----- do S10F5 proc
	Public Shared Sub s10f5(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim code As Integer = 0
		Dim ei As Integer
		Dim tm As New DshEngClass.DshTermMultiMsg

		ei = tm.decode(smsg)
		If ei = 0 Then
			disp_DshTMsg.disp_DshTermMultiMsg(tm)
		Else
			OutLog(" !! S10F5 decode error")
			code = 1
		End If

		'-- response
		Dim res As New DshEngClass.DshS10F6Response
		res.response(trid, code)

		'-- dispose class object
		tm.Dispose()
		res.Dispose()
	End Sub
End Class
