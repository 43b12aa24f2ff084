''' <summary>
''' s14f19 has an empty body, so a dispatched S14F19 gets no reply from this class.
''' </summary>
Class s14f19_proc
	Public Shared SV_OPT As Integer = 1
	Public Shared s14f19_flag As Integer = 0
	Private Shared Sub OutLog(ByVal str As String)
		DshLog.log(str & vbCrLf)
	End Sub
	'--------------------------------------------------------------
	'  do S14F19 proc
	'--------------------------------------------------------------
	Public Shared Sub s14f19(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
	End Sub


	Public Shared Sub s14f19_GEN(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)
	End Sub

	Private Shared Sub disp_s14f19_GEN(ByRef info As DshEngClass.TS14F19_INFO)
	End Sub

	Private Shared Sub disp_s14f19_para(ByVal i As Integer, ByRef pinfo As DshEngClass.TGSV_PARA)
	End Sub
End Class
