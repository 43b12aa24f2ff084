''' <summary>
''' Handles one terminal message. It is decoded and shown, then S10F4 replies 0, or 1 if decoding
''' fails.
''' </summary>
Class s10f3_proc
	Private Shared Sub OutLog(ByVal str As String)
		DshLog.log(str & vbCrLf)
	End Sub
	'----- Do S10F3 proc -------------------------------------------------------
	Public Shared Sub s10f3(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim code As Integer = 0
		Dim ei As Integer
		Dim tm As New DshEngClass.DshTermMsg

		ei = tm.decode(smsg)
		If ei = 0 Then
			disp_DshTMsg.disp_DshTermMsg(tm)
			' An open monitor shows the text in its 端末ﾒｯｾｰｼﾞ box; the ANSI copy is freed as soon as
			' SendMessage returns, so the monitor copies it while handling message 3015.
			If DshWpInfo.wp_monitor IsNot Nothing Then
				Dim wp_tmsg As IntPtr = System.Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(tm.text)
				WinAPI.SendMessage(DshWpInfo.wp_monitor.Handle, wm_msg.WM_term_msg, wp_tmsg, 0)
				System.Runtime.InteropServices.Marshal.FreeCoTaskMem(wp_tmsg)
			End If
		Else
			OutLog(" !! S10F3 decode error")
			code = 1
		End If

		'-- response
		Dim res As New DshEngClass.DshS10F4Response
		' The reply is sent on both paths, so the host always gets an answer.
		res.response(trid, code)

		'-- dispose class object
		tm.Dispose()
		res.Dispose()
	End Sub
End Class
