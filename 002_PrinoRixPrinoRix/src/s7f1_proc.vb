''' <summary>
''' Decodes an S7F1 process program inquiry and shows it on success. It replies S7F2 with 0 when
''' decoding succeeds and 1 when it fails; no ack setting is consulted.
''' </summary>
Friend Class s7f1_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s7f1(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    Dim ret, err_code As Integer

    err_code = 0

    OutLog(" S7F1 : Process Program Inquire")

    Dim info As New DshEngClass.DshPPI

    ret = info.decode(smsg)

    If ret = 0 Then
      disp_pp_info.disp_DshPPI(info)
    Else
      err_code = 1
    End If

    Dim rsp2 As DshEngClass.DshS7F2Response
    rsp2 = New DshEngClass.DshS7F2Response
    rsp2.response(trid, err_code)

    info.Dispose()
    rsp2.Dispose()

  End Sub

End Class
