''' <summary>
''' Answers an S16F27 control job command with S16F28. The command is decoded into DshCjCmd and
''' shown, and the ack is taken from ack setting 25. An ack of 0 adds error code 1, a decode failure
''' replies with ack 0 and error code 5, and every object is disposed after the reply.
''' </summary>
Friend Class s16f27_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s16f27(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S16F27 : Control Command Request")

    Dim ret As Integer
    Dim ack As Integer
    Dim rsp As DshEngClass.DshS16F27Rsp
    Dim rsp2 As DshEngClass.DshS16F28Response
    Dim info As New DshEngClass.DshCjCmd

    ack = 0

    ret = info.decode(smsg)

    If ret = 0 Then
      '------------------------
      disp_cj_info.disp_DshCjCmd(info)

      ack = formAckSet.get_ack_data(25)
      If ack = 0 Then
        rsp = New DshEngClass.DshS16F27Rsp(ack, 1, "errtext")
      Else
        rsp = New DshEngClass.DshS16F27Rsp(ack)
      End If
    Else
      '------------------------
      OutLog(" !! S16F27 decode error")
      ack = 0
      rsp = New DshEngClass.DshS16F27Rsp(ack, 5, "decode error")
    End If

    rsp2 = New DshEngClass.DshS16F28Response
    rsp2.response(trid, rsp)

    info.Dispose()
    rsp.Dispose()
    rsp2.Dispose()

  End Sub

  '-------------------------------------------}

End Class
