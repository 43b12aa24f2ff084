''' <summary>
''' Handles an S2F43 spooling reset. The decoded stream and function list is applied one stream at a
''' time: the stream is cleared, each listed function is added, and spool.set stores the result. The
''' spool is then shown, and the S2F44 reply is built with the ack from ack setting 4. When that ack
''' is nonzero, the reply lists every requested stream with strack 1 and its functions; a decode
''' failure replies ack 1 with no entries.
''' </summary>
Friend Class s2f43_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s2f43(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S2F43 Reset Stream and Function(Spooling)")

    Dim err_code, ret As Integer
    Dim spool As New DshEngClass.DshSpool
    Dim rsp As DshEngClass.DshSpoolRsp
    Dim rsp2 As DshEngClass.DshS2F44Response
    Dim ss As New DshEngClass.DshSpoolList
    Dim restran_data As DshEngClass.DshSpoolRspUnit

    err_code = 0

    ret = ss.decode(smsg)

    If ret = 0 Then

      Dim i_list, stream, i_func, j_func As Integer

      For i_list = 0 To ss.count - 1
        stream = ss.list(i_list).stream
        OutLog(" s2f43() s=" + stream.ToString)
        ' Clearing first makes each stream's spool set replace the previous one instead of merging
        ' with it.
        spool.clear_stream(stream)
        For i_func = 0 To ss.list(i_list).count - 1
          spool.add_func(stream, ss.list(i_list).func_list(i_func))
        Next
        spool.set(stream)
      Next

      disp_spool.disp_DshSpool(spool)

      err_code = formAckSet.get_ack_data(4)

      rsp = New DshEngClass.DshSpoolRsp(err_code)
      If err_code <> 0 Then
        'spooling
        For i_list = 0 To ss.count - 1
          restran_data = New DshEngClass.DshSpoolRspUnit
          restran_data.strack = 1
          restran_data.stream = ss.list(i_list).stream
          For j_func = 0 To ss.list(i_list).count - 1
            ' All functions of one stream are accumulated into a single response unit through +=.
            restran_data.func += ss.list(i_list).func_list(j_func)
          Next
          rsp.add(restran_data)
        Next
      End If

    Else
      err_code = 1
      rsp = New DshEngClass.DshSpoolRsp(err_code)
      If ret = 0 Then
        ret = formAckSet.get_ack_data(4)
      Else
        ret = 1
      End If
    End If

    rsp2 = New DshEngClass.DshS2F44Response
    rsp2.response(trid, rsp)

    spool.Dispose()
    ss.Dispose()
    rsp.Dispose()
    rsp2.Dispose()

  End Sub
  '-------------------------------------------}

End Class
