''' <summary>
''' Handles an S16F17 request to dequeue process jobs and answers with S16F18. The request is
''' decoded into a list of job IDs, and each ID is deleted through DshPrj. Deleted IDs go into
''' status_list, and failures go into err_list and errtext_list. An empty list switches to deleting
''' every job that get_id_list reports. A decode failure skips deletion and replies with a single
''' error. Whichever path runs, the reply is built from the collected lists, shown, sent, and then
''' all engine objects are disposed.
''' </summary>
Friend Class s16f17_proc

  Private Shared Sub OutLog(ByVal str As String)
    DshLog.log(str + vbCrLf)
  End Sub

  '-------------------------------------------{
  Public Shared Sub s16f17(ByVal trid As UInteger, ByRef smsg As DshEngClass.DSHMSG)

    OutLog(" S16F17 : PRJob Dequeue")

    Dim ret As Integer
    Dim ack As Integer
    Dim prj_list As New DshEngClass.DshPrjIdList
    Dim rsp As DshEngClass.DshS16MultiPrjRsp
    Dim rsp2 As DshEngClass.DshS16F18Response
    Dim err_count As Integer
    Dim err_list() As Integer
    Dim errtext_list() As String
    Dim del_prj_count As Integer
    Dim status_list() As String

    ack = 0
    err_count = 0
    ' The arrays start with 256 entries, which covers the delete-all path because get_id_list is
    ' capped at 256. An explicit list longer than that is handled by the resize below.
    ReDim err_list(0 To 255)
    ReDim errtext_list(0 To 255)
    del_prj_count = 0
    ReDim status_list(0 To 255)

    ret = prj_list.decode(smsg)

    ' Grow only when decode succeeded and the list is over 256. For example, 300 IDs give arrays
    ' 0..299, so every ID has a slot even if every delete fails.
    If ret = 0 AndAlso prj_list.count > 256 Then
      ReDim err_list(0 To prj_list.count - 1)
      ReDim errtext_list(0 To prj_list.count - 1)
      ReDim status_list(0 To prj_list.count - 1)
    End If

    If ret = 0 Then
      '------------------------
      disp_prj_info.disp_DshPrjIdList(prj_list)

      If prj_list.count > 0 Then
        Dim i_list As Integer
        For i_list = 0 To prj_list.count - 1

          Dim class_prj As New DshEngClass.DshPrj

          ' A negative result from delete counts as a failure, and the failing list index and ID
          ' are recorded. Otherwise the ID is recorded as deleted, so err_count plus del_prj_count
          ' always equals prj_list.count.
          ret = class_prj.delete(prj_list.list(i_list))
          If ret < 0 Then
            '削除失敗
            err_list(err_count) = i_list
            errtext_list(err_count) = prj_list.list(i_list)
            err_count = err_count + 1
          Else
            '削除成功
            status_list(del_prj_count) = prj_list.list(i_list)
            del_prj_count = del_prj_count + 1
          End If
        Next

        ' With no failures, the ack comes from ack setting 24. If that setting is 0, one error
        ' with code 5 is forced so the reply still carries an error entry.
        If (err_count = 0) Then
          ack = formAckSet.get_ack_data(24)
          If ack = 0 Then
            err_count = 1
            err_list(0) = 5
            errtext_list(0) = "TestError"
          End If
        End If

        rsp = New DshEngClass.DshS16MultiPrjRsp(ack)
        OutLog("**** err_count=" + err_count.ToString)
        If err_count > 0 Then
          Dim k As Integer
          For k = 0 To err_count - 1
            rsp.add_error(err_list(k), errtext_list(k))
          Next k
        End If
        Dim j As Integer
        For j = 0 To del_prj_count - 1
          rsp.prjid = rsp.prjid + status_list(j)
        Next
        rsp.Dispose()

      Else
        '全データ消去
        OutLog(" delete all prj")
        Dim dclass_prj As New DshEngClass.DshPrj
        Dim dprj_list(0 To 255) As String
        Dim dsta_list(0 To 255) As String
        Dim dcount As Integer
        Dim i_del_data As Integer

        ' get_id_list fills at most 256 IDs and returns how many it filled. In this path every
        ' failed delete is recorded with error code 1 rather than a list index.
        dcount = dclass_prj.get_id_list(dprj_list, dsta_list, 256)

        For i_del_data = 0 To dcount - 1
          ret = dclass_prj.delete(dprj_list(i_del_data))
          If ret < 0 Then
            err_list(err_count) = 1
            errtext_list(err_count) = dprj_list(i_del_data)
            err_count = err_count + 1
          Else
            status_list(del_prj_count) = dprj_list(i_del_data)
            del_prj_count = del_prj_count + 1
          End If
        Next

        ' A delete-all reply gets ack 1 only when every delete succeeded; otherwise ack stays 0.
        If err_count = 0 Then
          ack = 1
        End If

      End If

      ' Both non-error branches meet here. The reply is rebuilt from status_list and err_list, so
      ' whatever those arrays hold at this point is exactly what gets sent.
      rsp = New DshEngClass.DshS16MultiPrjRsp(ack)

      Dim k_del_data As Integer
      For k_del_data = 0 To del_prj_count - 1
        rsp.prjid = rsp.prjid + status_list(k_del_data)
      Next

      Dim l_del_data As Integer
      For l_del_data = 0 To err_count - 1
        rsp.add_error(err_list(l_del_data), errtext_list(l_del_data))
      Next

    Else
      ' On a decode failure nothing is deleted, and the reply carries ack 0 with the single error
      ' code 5.
      OutLog(" !! S16F17 decode error")
      ack = 0
      err_count = 1
      rsp = New DshEngClass.DshS16MultiPrjRsp(ack)
      rsp.add_error(5, "decode error")
    End If

    disp_prj_info.disp_DshS16MultiPrjRsp(18, rsp)

    rsp2 = New DshEngClass.DshS16F18Response
    rsp2.response(trid, rsp)

    ' Disposal happens only after rsp2.response has used rsp.
    prj_list.Dispose()
    rsp.Dispose()
    rsp2.Dispose()

  End Sub
  '-------------------------------------------}

End Class
