''' <summary>
''' Handles an S3F27 port access change. The request is decoded, shown, and given its ack from ack
''' setting 10. An ack of 0 writes the requested access mode into status variable 8221, 8222 or
''' both, then notifies the monitor window. A nonzero ack adds one error entry, and a decode failure
''' replies ack 5 with error 3 on port 0. The reply goes out as S3F28.
''' </summary>
Friend Class s3f27_proc

  Private Shared Sub OutLog(ByVal str As String)
    formMain.fm.OutLog(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s3f27(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S3F27 : Port  Access Change  Received")

    Dim ret As Integer
    Dim ack As Integer
    Dim rsp As DshEngClass.DshPortAccessRsp
    Dim rsp2 As DshEngClass.DshS3F28Response
    Dim info As New DshEngClass.DshPortAccess
    Dim err_count As Integer

    ack = 0
    err_count = 0
    ret = info.decode(smsg)

    If ret = 0 Then
      disp_port.disp_DshPortAccess(info)

      ack = formAckSet.get_ack_data(10)
      If ack <> 0 Then
        err_count = 1
      End If

      If ack = 0 Then
        Dim access_mode As Integer
        Dim scs As DshEngClass.DshSV

        access_mode = info.mode

        ' One DshSV object is reused, and its ID is switched before each write.
        scs = New DshEngClass.DshSV()
        ' An empty port list means every port, so both variables are set. Otherwise port 1 maps to
        ' 8221, port 2 maps to 8222, and other port numbers are ignored.
        If info.count = 0 Then
          scs.set_id(8221)
          scs.set_value(access_mode)

          scs.set_id(8222)
          scs.set_value(access_mode)
        Else
          Dim di As Integer
          For di = 0 To info.count - 1
            If info.port_list(di) = 1 Then
              scs.set_id(8221)
              scs.set_value(access_mode)
            ElseIf info.port_list(di) = 2 Then
              scs.set_id(8222)
              scs.set_value(access_mode)
            End If
          Next

        End If
        scs.Dispose()

        If Not (DshWpInfo.wp_monitor Is Nothing) Then
          ' The monitor window is notified once with the mode, however many ports were changed.
          Call WinAPI.SendMessage(DshWpInfo.wp_monitor.Handle, wm_msg.WM_access, access_mode, 0)
        End If

      End If

      rsp = New DshEngClass.DshPortAccessRsp(ack, err_count)
      Dim i As Integer
      Dim port_no As Integer
      For i = 0 To (err_count - 1)
        port_no = 0
        ' The error's port is the listed port at index i, or 0 when no ports were given. For
        ' example, ack 2 with ports [2] gives add_error(2, 3, "ErrText-0").
        If i < info.count Then
          port_no = info.port_list(i)
        End If
        rsp.add_error(port_no, i + 3, "ErrText-" + i.ToString)
      Next

    Else

      ack = 5
      err_count = 1
      rsp = New DshEngClass.DshPortAccessRsp(ack, err_count)
      Dim i As Integer
      For i = 0 To (err_count - 1)
        rsp.add_error(0, i + 3, "DecodeError")
      Next
    End If

    rsp2 = New DshEngClass.DshS3F28Response
    rsp2.response(trid, rsp)
    rsp2.Dispose()
    rsp.Dispose()
    info.Dispose()

  End Sub
  '-------------------------------------------}

End Class
