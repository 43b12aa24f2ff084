''' <summary>
''' Decodes an S3F25 port action, shows it, and replies S3F26 with the ack from ack setting 9. A
''' decode failure replies ack 5.
''' </summary>
Friend Class s3f25_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s3f25(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S3F25 : Port Action Received")

    Dim ret As Integer
    Dim ack As Integer
    Dim rsp As DshEngClass.DshPortActionRsp
    Dim rsp2 As DshEngClass.DshS3F26Response
    Dim info As New DshEngClass.DshPortAction
    Dim err_count As Integer

    ack = 0
    err_count = 0
    ret = info.decode(smsg)

    If ret = 0 Then
      disp_port.disp_DshPortAction(info)
      ack = formAckSet.get_ack_data(9)
      If ack <> 0 Then
        err_count = 1
      End If

      rsp = New DshEngClass.DshPortActionRsp(ack)
      Dim i As Integer
      ' err_count is only 0 or 1, so at most one error is added, with code 3 and text "ErrText-0".
      For i = 0 To (err_count - 1)
        rsp.add_error(i + 3, "ErrText-" + i.ToString)
      Next

    Else
      OutLog(" !! S3F25 decode error")
      ack = 5
      err_count = 1
      rsp = New DshEngClass.DshPortActionRsp(ack)
      Dim i As Integer
      For i = 0 To (err_count - 1)
        rsp.add_error(i + 3, "DecodeError")
      Next
    End If

    rsp2 = New DshEngClass.DshS3F26Response
    rsp2.response(trid, rsp)

    info.Dispose()
    rsp.Dispose()
    rsp2.Dispose()

  End Sub
  '-------------------------------------------}

End Class
