Imports System.Runtime.InteropServices

''' <summary>
''' S14F19: a reticle action (a service the engine's reticle service table names) is decoded as
''' TRACT_INFO, any other service as TS14F19_INFO (s14f19_GEN); each is logged and answered with
''' S14F20, SVCACK from ack index 17 (1 when the body cannot be decoded).
''' </summary>
Class s14f19_proc
	Public Shared SV_OPT As Integer = 1
	Public Shared s14f19_flag As Integer = 0
	''' <summary>
	''' Every log line goes through here so that each entry ends with a CR/LF pair.
	''' </summary>
	Private Shared Sub OutLog(ByVal str As String)
		DshLog.log(str & vbCrLf)
	End Sub
	'--------------------------------------------------------------
	'  do S14F19 proc
	'--------------------------------------------------------------
	Public Shared Sub s14f19(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim ret As Integer
		Dim info As DshEngClass.TRACT_INFO = New DshEngClass.TRACT_INFO
		Dim errinfo As DshEngClass.TRACT_ERR_INFO = New DshEngClass.TRACT_ERR_INFO

		OutLog(" S14F19 : Generic Service Request")

		' When the reticle decode fails, the same message is passed to s14f19_GEN, which sends the
		' only S14F20 reply. This routine returns before building its own reply or freeing info.
		ret = DshEngClass.eng_lib.DshDecodeS14F19_Rtc(smsg, info)
		If ret <> 0 Then
			s14f19_GEN(trid, smsg)
			Exit Sub
		End If

		disp_s14f19.disp_TRACT_INFO(info)
		errinfo.svcack = formAckSet.get_ack_data(17)

		Dim rsp As New DshEngClass.DshS14F20Response
		rsp.response(trid, errinfo)
		rsp.Dispose()

		' The decoded structure is freed only after the reply is sent, once nothing reads it any
		' more.
		DshEngClass.eng_lib.DshFreeTRACT_INFO(info)
	End Sub


	Public Shared Sub s14f19_GEN(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
		Dim ret As Integer
		Dim info As DshEngClass.TS14F19_INFO = New DshEngClass.TS14F19_INFO
		Dim errinfo As DshEngClass.TS14F20_ERR_INFO = New DshEngClass.TS14F20_ERR_INFO

		ret = DshEngClass.eng_lib.DshDecodeS14F19(smsg, info)
		If ret = 0 Then
			disp_s14f19_GEN(info)
			errinfo.svcack = formAckSet.get_ack_data(17)
		Else
			OutLog(" !! S14F19 decode error")
			' A failed decode gets a fixed SVCACK of 1 rather than the configured ack value.
			errinfo.svcack = 1
		End If

		Dim rsp As New DshEngClass.DshS14F20Response
		rsp.response(trid, errinfo)
		rsp.Dispose()

		' The free call runs on both branches, so it is reached even when the decode failed.
		DshEngClass.eng_lib.DshFreeTS14F19_INFO(info)
	End Sub

	Private Shared Sub disp_s14f19_GEN(ByRef info As DshEngClass.TS14F19_INFO)
		OutLog("----- TS14F19_INFO - S14F19 Generic Service Information ----")
		OutLog(" opid = " + info.opid.ToString)
		OutLog(" objspec = " + Marshal.PtrToStringAnsi(info.objspec))
		OutLog(" svcname = " + Marshal.PtrToStringAnsi(info.svcname))
		OutLog(" sp_count = " + info.sp_count.ToString)
		' sp_list is read as a native array of sp_count pointers. For example, sp_count = 3 gives
		' list(2), which holds three elements, and all three pointers are copied.
		If info.sp_count > 0 Then
			Dim list(info.sp_count - 1) As IntPtr
			Marshal.Copy(info.sp_list, list, 0, info.sp_count)
			For i As Integer = 0 To info.sp_count - 1
				' Each pointer is copied into a managed TGSV_PARA value before it is logged.
				Dim para As DshEngClass.TGSV_PARA = DirectCast(Marshal.PtrToStructure(list(i), GetType(DshEngClass.TGSV_PARA)), DshEngClass.TGSV_PARA)
				disp_s14f19_para(i, para)
			Next
		End If
	End Sub

	Private Shared Sub disp_s14f19_para(ByVal i As Integer, ByRef pinfo As DshEngClass.TGSV_PARA)
		OutLog(" i-" + i.ToString)
		OutLog(" sp_name = " + Marshal.PtrToStringAnsi(pinfo.spname))
		' The value's text depends on both the parameter's format code and its byte size.
		OutLog(" sp_val = " + DshEngClass.DshLib.DshPtrToFmtDataString(pinfo.spval, pinfo.format, pinfo.size))
	End Sub
End Class
