''' <summary>
''' Handles S1F17 by setting control state 1 in three places: status variable 8194, DshWpInfo, and
''' the monitor window if one is open. It then replies S1F18 with the code from ack setting 1. A
''' failed set_value is only logged, and the reply is still sent.
''' </summary>
Friend Class s1f17_proc

  '-------------------------------------------{
  Public Shared Sub s1f17(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    formMain.fm.OutLog(" S1F17 : Online Request" + vbCrLf)

    Dim ac, ret As Integer
    Dim clog As DshEngClass.DshSV

    ac = 1                                            'set local
    clog = New DshEngClass.DshSV(8194)
    ret = clog.set_value(ac)
    If ret < 0 Then
      formMain.fm.OutLog("  !! SV_ControlState change fail. ei=" + ret.ToString)
    End If
    clog.Dispose()

    DshWpInfo.set_control_mode(ac)
    If Not (DshWpInfo.wp_monitor Is Nothing) Then
      Call WinAPI.SendMessage(DshWpInfo.wp_monitor.Handle, wm_msg.WM_control, ac, 0)
    End If

    'reply
    Dim rsp As DshEngClass.DshS1F18Response
    Dim errcode As Integer

    errcode = formAckSet.get_ack_data(1)
    rsp = New DshEngClass.DshS1F18Response
    rsp.response(trid, errcode)
    rsp.Dispose()

  End Sub

  '-------------------------------------------}

End Class
