''' <summary>
''' Handles an S2F49 enhanced remote command. The command is decoded into DshERCmd, shown, and given
''' its ack from ack setting 6. A nonzero ack adds one reply entry per decoded item, and a decode
''' failure sends ack 5 with no entries. The reply goes out as S2F50.
''' </summary>
Friend Class s2f49_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s2f49(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S2F49 : Enhanced Remote Command Received")

    Dim ret As Integer
    Dim erc As New DshEngClass.DshERCmd
    Dim errcode, ack, ecount As Integer

    errcode = 0
    ecount = 0
    ret = erc.decode(smsg)

    Dim rsp As DshEngClass.DshRCmdRsp
    Dim rsp2 As DshEngClass.DshS2F50Response

    If ret = 0 Then
      disp_erc_info.disp_DshERCmd(erc)

      ack = formAckSet.get_ack_data(6)

      If ack <> 0 Then
        ecount = erc.count
      End If

      rsp = New DshEngClass.DshRCmdRsp(ack)

      If ecount > 0 Then
        Dim i_pg As Integer
        Dim erc_args As String

        For i_pg = 0 To (ecount - 1)
          erc_args = "?????"
          ' An item with exactly one parameter reports that parameter's name; any other item
          ' reports its cp_name. Codes start at 2, so three items give codes 2, 3 and 4.
          If erc.list(i_pg).count = 1 Then
            If erc.count > i_pg Then
              erc_args = erc.list(i_pg).para_list(0).name
            End If
            rsp.add_ack(erc_args, i_pg + 2)
          Else
            If erc.count > i_pg Then
              erc_args = erc.list(i_pg).cp_name
            End If
            rsp.add_ack(erc_args, i_pg + 2)
          End If

        Next
      End If
    Else
      OutLog(" !! S2F49 decode error")
      errcode = 5
      rsp = New DshEngClass.DshRCmdRsp(errcode)
    End If

    rsp2 = New DshEngClass.DshS2F50Response
    rsp2.response(trid, rsp)

    erc.Dispose()
    rsp.Dispose()
    rsp2.Dispose()

  End Sub
  '-------------------------------------------}

End Class
