''' <summary>
''' Decodes an S2F23 trace request. On success it stores and enables the trace through DshTrace,
''' shows it, and takes the S2F24 ack from ack setting 2. Any non-negative decode result counts as
''' success; a negative one replies ack 1 and leaves trace state untouched.
''' </summary>
Friend Class s2f23_proc

  '-------------------------------------------{
  Public Shared Sub s2f23(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    DshLog.log(" S2F23 : Trace Condition Received***" & vbCrLf)

    Dim ret As Integer
    Dim ack As Integer = 0
    Dim rsp As DshEngClass.DshS2F24Response
    Dim info As New DshEngClass.DshTrace

    ret = info.decode(smsg)

    If ret >= 0 Then
      '正常受信
      info.set()
      info.enable()

      disp_trace_info.disp_DshTrace(info)

      '--------------------------
      ack = formAckSet.get_ack_data(2)
      '--------------------------
    Else
      ack = 1
    End If

    rsp = New DshEngClass.DshS2F24Response
    rsp.response(trid, ack)

    info.Dispose()
    rsp.Dispose()

  End Sub
  '-------------------------------------------}

End Class
