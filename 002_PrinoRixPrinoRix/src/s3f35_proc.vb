''' <summary>
''' Decodes an S3F35 reticle transfer job into native TS3F35_INFO and shows it. The S3F36 rpmack
''' comes from ack setting 26, or is 1 on a decode failure.
''' </summary>
Friend Class s3f35_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s3f35(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S3F35 : Reticle Transfer Job Request")

    Dim ret As Integer
    Dim errinfo As DshEngClass.TS3F36_ERR_INFO = New DshEngClass.TS3F36_ERR_INFO
    Dim sinfo As DshEngClass.TS3F35_INFO = New DshEngClass.TS3F35_INFO

    ret = DshEngClass.eng_lib.DshDecodeS3F35(smsg, sinfo)

    If ret = 0 Then
      disp_s3f35_info(sinfo)

      errinfo.rpmack = 0
      errinfo.rpmack = formAckSet.get_ack_data(26)

    Else
      errinfo.rpmack = 1
    End If

    Dim rsp As New DshEngClass.DshS3F36Response
    rsp.response(trid, errinfo)
    rsp.Dispose()

    ' The native structure is freed on both paths, after the reply, because sinfo is not used
    ' after this point.
    DshEngClass.eng_lib.DshFreeTS3F35_INFO(sinfo)

  End Sub
  '-------------------------------------------}

  Public Shared Sub disp_s3f35_info(ByRef info As DshEngClass.TS3F35_INFO)
    disp_s3f35.disp_TS3F35_INFO(info)
  End Sub

End Class
