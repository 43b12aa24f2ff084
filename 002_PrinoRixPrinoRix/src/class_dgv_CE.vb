''' <summary>
''' Shows collect events in a grid where each event takes one row per linked report, with a minimum
''' of one row. show_data first sums the rows needed, then sets up the grid through DshDgv, fills it
''' with disp_data and fits the form. disp_data writes the full event row with the first report.
''' Each later report gets its own row, where only the order and report name cells are filled. Both
''' methods open a DshCE per cached ID and dispose it. refresh_dgv refills from the ID list cached
''' by show_data.
''' </summary>
Friend Class class_dgv_CE
    Private caller As System.Windows.Forms.Form = Nothing
    Private f_dgv As System.Windows.Forms.Form = Nothing
    Private dgv As System.Windows.Forms.DataGridView = Nothing
    Private v_index As Integer = 0
    Private MAX_VISIBLE_ROW_COUNT As Integer = 40
    Private CHAR_SIZE As Integer = 8
    Private ROW_HEIGHT As Integer = 16

    Private N_CLM As Integer = 6
    Private header() As String = {"番号", "名前", "ID", "CEED", "順位", "Link Report"}
    Private align_list() As DataGridViewContentAlignment = { _
                            DataGridViewContentAlignment.MiddleCenter, _
                           DataGridViewContentAlignment.MiddleLeft, _
                           DataGridViewContentAlignment.MiddleRight, _
                           DataGridViewContentAlignment.MiddleCenter, _
                           DataGridViewContentAlignment.MiddleCenter, _
                           DataGridViewContentAlignment.MiddleLeft}
    Private clm_size() As Integer = {5, 28, 6, 6, 6, 28}

    Const CLM_NAME = 1
    Const CLM_ID = 2
    Const CLM_CEED = 3
    Const CLM_ORDER = 4
    Const CLM_REPORT = 5

    Private id_list() As UInteger
    Private name_list() As String
    Private id_count As Integer = 0

    Private ce_class As New DshEngClass.DshCE
    Private class_dgv As New DshDgvLib.DshDgv
    Private title As String = "CE - 収集イベント一覧表"

    Sub New(ByVal caller As System.Windows.Forms.Form, ByVal f_dgv As System.Windows.Forms.Form, ByVal dgv As System.Windows.Forms.DataGridView, ByVal v_index As Integer)
        Me.caller = caller
        Me.f_dgv = f_dgv
        Me.dgv = dgv
        Me.v_index = v_index
    End Sub

    Sub show_data()
        f_dgv.Text = title

        get_id_list()

        Dim rcount As Integer = id_count
        If (id_count <= 0) Then
            rcount = 1
        Else
            'CEの数にリンクレポートの数を加算する
            ce_class.Dispose()
            For i As Integer = 0 To id_count - 1
                ce_class = New DshEngClass.DshCE(id_list(i))
                ' Each event adds one row per report beyond the first. For example, events with 0,
                ' 1 and 3 reports give 3 + (3 - 1) = 5 rows.
                If (ce_class.rp_count > 1) Then
                    rcount = rcount + (ce_class.rp_count - 1)
                End If
                ce_class.Dispose()
            Next
        End If
        '-------------------------------------
        class_dgv.InitSet(dgv, N_CLM, rcount, CHAR_SIZE, ROW_HEIGHT, MAX_VISIBLE_ROW_COUNT)
        class_dgv.SetHeaderColumnSize(clm_size, header)
        class_dgv.SetColumnAlignment(align_list)

        class_dgv.SetColumnHeaderBackColor(formDgv.CLM_HEADER_BACK_COLOR)
        class_dgv.SetColor(Color.White, Color.Black)
        class_dgv.Draw()
        disp_data()

        class_dgv.SetColumnColor(0, formDgv.CLM0_BACK_COLOR, Color.Black)
        adjust_form_size()
    End Sub

    Private Sub disp_data()
        If (id_count = 0) Then
            class_dgv.PutCellData(0, 0, "---")
        Else
            ' dt is reused for every event. Both branches below assign all six columns before
            ' PutRowData, so no values carry over from the previous event.
            Dim dt(N_CLM - 1) As String

            Dim j As Integer = 0
            For i As Integer = 0 To id_count - 1
                ce_class = New DshEngClass.DshCE(id_list(i))
                ' The number counts events, not grid rows, so continuation rows leave it blank.
                dt(0) = (i + 1).ToString
                dt(CLM_NAME) = ce_class.name
                dt(CLM_ID) = (ce_class.ceid).ToString
                If (ce_class.enabled = True) Then
                    dt(CLM_CEED) = "o"
                Else
                    dt(CLM_CEED) = "x"
                End If

                Dim rp_count As Integer = ce_class.rp_count

                '----- リンクレポートが一つもない場合 -----
                If (ce_class.rp_count = 0) Then
                    ' An event with no reports still takes one row, matching show_data, which adds
                    ' nothing for 0 or 1 report.
                    dt(CLM_ORDER) = ""
                    dt(CLM_REPORT) = ""
                    class_dgv.PutRowData(j, dt)
                    j = j + 1
                Else
                    '----- リンクレポートがある場合
                    For n As Integer = 0 To rp_count - 1
                        '----- 1つ以上のレポートが存在する場合
                        If (n = 0) Then
                            '最初のレポートの場合は、一括してData Row を put する。
                            dt(CLM_ORDER) = n.ToString
                            dt(CLM_REPORT) = ce_class.rpname_list(n)
                            class_dgv.PutRowData(j, dt)
                        Else
                            '2つ目以降のレポートの場合は、順位とレポート名だけを put する
                            class_dgv.PutCellData(CLM_ORDER, j, n.ToString)
                            class_dgv.PutCellData(CLM_REPORT, j, ce_class.rpname_list(n))
                        End If
                        ' j advances once per written row, in step with the row total computed in
                        ' show_data, so it never passes the grid size.
                        j = j + 1
                    Next
                End If
                ce_class.Dispose()
            Next
        End If
    End Sub

    Private Sub adjust_form_size()
        class_dgv.AdjustFormSize(f_dgv, 2, 0, True, False)
    End Sub

    Private Function get_id_list() As Integer
        id_count = ce_class.id_count
        If (id_count > 0) Then
            ReDim id_list(id_count - 1)
            ReDim name_list(id_count - 1)
            ce_class.get_id_list(id_list, name_list, id_count)
        End If
        Return id_count
    End Function

    Sub refresh_dgv()
        class_dgv.ClearAllData()
        disp_data()
    End Sub

End Class
