''' <summary>
''' Answers an S16F5 process job command with S16F6. The decoded DshPrjCmd is shown, and the ack is
''' read from ack setting 22. A decode failure replies with ack 0 and error 5, still passing
''' info.prjid from the object that failed to decode.
''' </summary>
Friend Class s16f5_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s16f5(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S16F5 : PRJob Command Requeset")

    Dim ret As Integer
    Dim ack As Integer
    Dim err_count As Integer
    Dim rsp As DshEngClass.DshS16Rsp
    Dim rsp2 As DshEngClass.DshS16F6Response
    Dim info As New DshEngClass.DshPrjCmd

    ack = 0
    err_count = 0

    ret = info.decode(smsg)

    If ret = 0 Then
      '------------------------
      disp_prj_info.disp_DshPrjCmd(info)

      ack = formAckSet.get_ack_data(22)     's16f6

      If ack = 0 Then
        err_count = 2
      End If

      rsp = New DshEngClass.DshS16Rsp(info.prjid, ack)

      'assign error info

      Dim i As Integer
      ' With err_count 2, the entries are (1, "err_text-0") and (2, "err_text-1"). When the ack is
      ' nonzero, err_count stays 0 and no entries are added.
      For i = 0 To err_count - 1
        rsp.add_error(i + 1, "err_text-" + i.ToString)
      Next

    Else
      '------------------------
      OutLog(" !! S16F5 decode error")
      ack = 0
      err_count = 1
      rsp = New DshEngClass.DshS16Rsp(info.prjid, ack)
      rsp.add_error(5, "decode error")

    End If

    rsp2 = New DshEngClass.DshS16F6Response
    rsp2.response(trid, rsp)

    info.Dispose()
    rsp.Dispose()
    rsp2.Dispose()

  End Sub
  '-------------------------------------------}

End Class
