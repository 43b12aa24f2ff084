''' <summary>
''' Decodes S2F45 limit definitions. On success it calls set on each limit entry, shows them, and
''' replies S2F46 with ack setting 5. A negative decode result stores nothing and replies ack 1.
''' </summary>
Friend Class s2f45_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s2f45(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S2F45 : Define Variable Limit Attributes Received***")

    Dim ret As Integer
    Dim ack As Integer = 0
    Dim rsp As DshEngClass.DshS2F46Response
    Dim info As New DshEngClass.DshLimitList

    ret = info.decode(smsg)

    If ret >= 0 Then
      '正常受信
      For i As Integer = 0 To info.count - 1
        ' Each entry is stored separately, so an empty list stores nothing but still takes its ack
        ' from the settings.
        info.list(i).set()
      Next

      disp_limit_info.disp_DshLimitList(info)

      '--------------------------
      ack = formAckSet.get_ack_data(5)
      '--------------------------
    Else
      ack = 1
    End If

    rsp = New DshEngClass.DshS2F46Response
    rsp.response(trid, ack)

    info.Dispose()
    rsp.Dispose()

  End Sub
  '-------------------------------------------}

End Class
