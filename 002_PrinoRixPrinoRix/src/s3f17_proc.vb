''' <summary>
''' Handles S3F17 by asking the engine which action object the message targets. Index 0 goes to the
''' carrier path and anything else to the pod path. The carrier path decodes DshCarAction, runs
''' ProceedWithCarrier for action index 11, replies S3F18, and may post a message to the work
''' process. ProceedWithCarrier updates DshCar, substrates and status variables, passing each
''' attribute through DoS3F17Proc and then DoProceedWithCarrier. The pod path decodes into native
''' TPACT_INFO, logs its attributes, replies, and frees the native data.
''' </summary>
Friend Class s3f17_proc

  Private Shared Sub OutLog(ByVal str As String)
    formMain.fm.OutLog(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s3f17(ByVal trid As UInteger, _
                          ByRef smsg As DshEngClass.DSHMSG)

    Dim ret As Integer

    ' Any nonzero result, including a negative one, is routed to the pod handler.
    ret = DshEngClass.eng_lib.DshGetS3F17ActionObjectIndex(smsg)

    OutLog("  action_obj=" + ret.ToString)

    If ret = 0 Then
      s3f17_CarrierAction(trid, smsg)
    Else
      s3f17_PodAction(trid, smsg)
    End If

  End Sub
  '-------------------------------------------}

  '-------------------------------------------{
  Public Shared Sub s3f17_CarrierAction(ByVal trid As UInteger, _
                                        ByRef smsg As DshEngClass.DSHMSG)

    OutLog("  S3F17 : Carrier Action Control")

    Dim ret, ack As Integer
    Dim rsp As DshEngClass.DshCarActionRsp
    Dim rsp2 As DshEngClass.DshS3F18Response
    Dim info As DshEngClass.DshCarAction
    Dim err_count As Integer
    Dim i As Integer

    ack = 0
    rsp = New DshEngClass.DshCarActionRsp
    info = New DshEngClass.DshCarAction

    ret = info.decode(smsg)

    If ret = 0 Then
      ' The ack is read from setting 7 before the action is checked. Indexes 0 to 10 keep it,
      ' index 11 keeps it and also applies the carrier data, and any other index forces ack 1.
      ack = formAckSet.get_ack_data(7)      's3f18(obj) control


      Select Case info.caction_index
        Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10
        Case 11
          OutLog("  CA_ProcessWithCarrier()")
          ' Carrier data is applied even when the configured ack is nonzero.
          S3F17_ProceedWithCarrier(info)
        Case Else
          OutLog("  ??? action 不明")
          ack = 1
      End Select

      If ack = 0 Then
      End If

      ' A nonzero ack gives three errors with codes 1, 3 and 5 (i * 2 + 1) and texts err_text0 to
      ' err_text2.
      If ack <> 0 Then
        err_count = 3
      End If

      rsp = New DshEngClass.DshCarActionRsp(ack)

      For i = 0 To err_count - 1
        'error assign
        rsp.add_error(i * 2 + 1, "err_text" + i.ToString)
      Next

    Else
      ack = 1
      err_count = 1
      rsp = New DshEngClass.DshCarActionRsp(ack)
      rsp.add_error(99, "Msg Format Error")
    End If

    rsp2 = New DshEngClass.DshS3F18Response
    ' The reply is sent before the load-state check, so the work-process message always comes
    ' after the S3F18.
    ret = rsp2.response(trid, rsp)

    'set ce/cjob 定義変更

    If ack = 0 Then
      Dim load_state As Integer
      load_state = DshWpInfo.get_load_state()

      ' Only load states 4 and 8 trigger send_wp_msg; every other state sends nothing.
      If load_state = 4 _
        OrElse load_state = 8 Then
        Call DshWpInfo.send_wp_msg(1, 785, 0, 0, IntPtr.Zero, IntPtr.Zero)
      End If
    End If

  End Sub
  '-------------------------------------------}

  Public Shared Sub S3F17_ProceedWithCarrier(ByRef info As DshEngClass.DshCarAction)

    '----------------------------
    'carclass

    Dim car_class As DshEngClass.DshCar
    Dim err_code As Integer = 0
    Dim poscon As Integer
    Dim loop_count As Integer = 0

    Dim carid As String = info.carid
    car_class = New DshEngClass.DshCar(carid)
    Dim subst As New DshEngClass.DshSubst

    ' Stored carrier data is loaded first, and then capacity is replaced by default_capacity. Slot
    ' building in DoProceedWithCarrier therefore uses that value unless a capacity attribute
    ' earlier in the list overrides it.
    car_class.get(carid)

    car_class.capacity = info.default_capacity

    OutLog("  s3f17 carid=" + carid)
    ' Attributes are applied before slot_count is read, so slots added by the content map
    ' attribute count toward the loop bound below.
    err_code = DoS3F17Proc(info, car_class)
    loop_count = car_class.slot_count

    poscon = info.get_attr_pos(5)
    OutLog("  info.get_attr_pos(dsh_const.CA_ContentMap)=" + poscon.ToString)
    If poscon >= 0 Then
      Dim i As Integer
      Dim subst_id As String
      ' The bound is the smallest of slot count, substrate count and lot count. For example, 25
      ' slots, 25 substrates and 24 lots give 24. ItemCount counts a missing list as 0.
      loop_count = Math.Min(loop_count, _
                            Math.Min(ItemCount(info.list(poscon).content_map.subst_list), _
                                     ItemCount(info.list(poscon).content_map.lotid_list)))
      For i = 0 To (loop_count - 1)
        subst_id = info.list(poscon).content_map.subst_list(i)
        subst = New DshEngClass.DshSubst(subst_id)
        ' A nonzero result from get means no stored substrate was loaded, so alloc_id creates one
        ' before the lot ID is written and set stores it.
        err_code = subst.get(subst_id)
        If err_code <> 0 Then
          'create
          subst.alloc_id(subst_id)
        End If
        subst.lot_id = info.list(poscon).content_map.lotid_list(i)
        subst.set()

        ' slot_list(i) exists because loop_count never exceeds slot_count.
        car_class.slot_list(i).mid = subst_id
      Next

      Dim svv As DshEngClass.DshSV

      ' The first lot and substrate IDs go into status variables 8207 and 8208. This happens only
      ' when the substrate list is non-empty.
      If ItemCount(info.list(poscon).content_map.subst_list) > 0 Then
        svv = New DshEngClass.DshSV(8207)
        svv.set_value(info.list(poscon).content_map.lotid_list(0))

        svv = New DshEngClass.DshSV(8208)
        svv.set_value(info.list(poscon).content_map.subst_list(0))
      End If

      Dim poscon2 As Integer
      'SVID_SV_Usage
      poscon2 = info.get_attr_pos(10)
      ' Usage and location reach their status variables only when those attributes are present,
      ' and only inside this content-map branch.
      If poscon2 >= 0 Then
        svv = New DshEngClass.DshSV(8211)
        svv.set_value(info.list(poscon2).usage)
      End If

      'SVID_SV_Loc
      poscon2 = info.get_attr_pos(6)
      If poscon2 >= 0 Then
        svv = New DshEngClass.DshSV(8212)
        svv.set_value(info.list(poscon2).location)
      End If


      ' This second set stores the slot mid values written above, on top of the store already done
      ' in DoS3F17Proc.
      car_class.set()

      OutLog("  check_state-1 ")
    End If

    '=========================

  End Sub

  ''' <summary>
  ''' Applies attributes in list order and stops at the first nonzero result; the carrier is stored
  ''' only if every one returned 0. DoProceedWithCarrier as shown returns 0 for every index, so all
  ''' attributes are applied.
  ''' </summary>
  Public Shared Function DoS3F17Proc(ByRef info As DshEngClass.DshCarAction, _
                                        ByRef car_class As DshEngClass.DshCar) As Integer

    Dim ret, i As Integer

    ret = 0
    i = 0

    While ret = 0 AndAlso i < info.count
      ret = ret Or DoProceedWithCarrier(info, info.list(i), car_class)
      i = i + 1
    End While

    If ret = 0 Then
      car_class.set()
    End If

    Return ret


  End Function

  Public Shared Function DoProceedWithCarrier(ByRef info As DshEngClass.DshCarAction, _
                                                  ByRef pinfo As DshEngClass.DshCarActionPara, _
                                                  ByRef car_class As DshEngClass.DshCar) As Integer

    Dim ret, attr_index As Integer

    ret = 0

    attr_index = pinfo.attr_index

    ' The attribute index selects which carrier field to update. Indexes not listed fall through
    ' and return 0 with no change.
    Select Case attr_index

      Case 1
        Return 0

      Case 2
        car_class.capacity = pinfo.capacity

      Case 3
        car_class.acc_status = pinfo.access_status

      Case 4
        car_class.id_status = pinfo.id_status

      Case 5
        OutLog("  Do_ProceedWithCarrier capacity=" + car_class.capacity.ToString)

        Dim i As Integer
        Dim car_slot As DshEngClass.DshCarSlot
        Dim slot_num As Integer
        Dim smap As Integer = info.get_attr_pos(7)

        ' Slots are numbered i + 1 up to the smallest of capacity and the two list lengths. For
        ' example, capacity 25 with 13 lots and 13 substrates gives slots 1..13.
        slot_num = Math.Min(car_class.capacity, _
                            Math.Min(ItemCount(pinfo.content_map.lotid_list), _
                                     ItemCount(pinfo.content_map.subst_list)))

        For i = 0 To (slot_num - 1)
          car_slot = New DshEngClass.DshCarSlot(i + 1, _
                                                pinfo.content_map.lotid_list(i), _
                                                pinfo.content_map.subst_list(i), _
                                                pinfo.location)
          ' A slot takes its state from the slot map only when that attribute exists and has an
          ' entry at i; otherwise it keeps the constructor's state.
          If smap >= 0 AndAlso i < info.list(smap).slot_map.count Then
            car_slot.state = info.list(smap).slot_map.slotid_list(i)
          End If
          ' add appends to the carrier's slots, so a second content map attribute adds further
          ' slots.
          car_class.add(car_slot)
        Next

      Case 6
        car_class.location = pinfo.location

      Case 7
        Return 0 ' the slot map is applied with the content map (case 5)

      Case 8
        car_class.map_status = pinfo.map_status

      Case 9
        Return 0

      Case 10
        car_class.usage = pinfo.usage

    End Select

    Return ret

  End Function

  '-------------------------------------------{
  Public Shared Sub s3f17_PodAction(ByVal trid As UInteger, _
                                    ByRef smsg As DshEngClass.DSHMSG)

    OutLog("  S3F17 : Pod Action Control")

    Dim ret, ack As Integer
    Dim rsp As DshEngClass.DshCarActionRsp
    Dim rsp2 As DshEngClass.DshS3F18Response
    Dim info As DshEngClass.TPACT_INFO = New DshEngClass.TPACT_INFO

    ' The native decode fills info. info is freed only after the reply, because rsp2.response
    ' reads it too.
    ret = DshEngClass.eng_lib.DshDecodeS3F17_Pod(smsg, info)

    If ret = 0 Then
      ack = PodActionProc(info)
      rsp = New DshEngClass.DshCarActionRsp(ack)
    Else
      ack = 1
      rsp = New DshEngClass.DshCarActionRsp(ack)
      rsp.add_error(99, "Msg Format Error")
    End If

    rsp2 = New DshEngClass.DshS3F18Response
    ret = rsp2.response(trid, info, rsp)

    ' Freeing runs on both the success and failure paths, after the last use of info.
    DshEngClass.eng_lib.DshFreeTPACT_INFO_ALL(info)

  End Sub
  '-------------------------------------------}

  Private Shared Function PodActionProc(ByRef info As DshEngClass.TPACT_INFO) As Integer

    Dim i As Integer

    OutLog("  dataid=" + info.dataid.ToString)
    OutLog("  action=" + System.Runtime.InteropServices.Marshal.PtrToStringAnsi(info.paction))
    OutLog("  podid=" + System.Runtime.InteropServices.Marshal.PtrToStringAnsi(info.podid))
    OutLog("  ptn=" + info.ptn.ToString)
    OutLog("  attr_count=" + info.attr_count.ToString)

    If info.attr_count > 0 Then
      ' attr_list is a native array of attr_count pointers. It is copied into IntPtr values, and
      ' each pointer is then marshalled to a TPACT_PARA.
      Dim list(info.attr_count - 1) As IntPtr
      System.Runtime.InteropServices.Marshal.Copy(info.attr_list, list, 0, info.attr_count)
      For i = 0 To info.attr_count - 1
        Dim para As DshEngClass.TPACT_PARA = _
          DirectCast(System.Runtime.InteropServices.Marshal.PtrToStructure(list(i), _
          GetType(DshEngClass.TPACT_PARA)), DshEngClass.TPACT_PARA)
        ' A pod attribute is read as S3F35's are.
        Dim attr As New DshEngClass.TRTC_ATTR_INFO
        attr.attrid = para.attrid
        attr.attr_index = para.attr_index
        attr.attrdata = para.attrdata
        disp_s3f35.disp_attr_info(attr)
      Next
    End If

    ' Shares ack setting 7 with the carrier path.
    Return formAckSet.get_ack_data(7)      's3f18(obj) control

  End Function

  ''' <summary>
  ''' Treating Nothing as 0 keeps the Math.Min bounds valid when a content map list is absent.
  ''' </summary>
  Private Shared Function ItemCount(ByVal items As System.Collections.ICollection) As Integer
    If items Is Nothing Then
      Return 0
    End If
    Return items.Count
  End Function

  ''' <summary>
  ''' Assigns through the ByRef target and returns the same value, which allows an assignment inside
  ''' an expression.
  ''' </summary>
  Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
    target = value
    Return value
  End Function

End Class
