''' <summary>
''' Shows reports in a grid where each report takes one row per linked variable, with a minimum of
''' one row. show_data counts the extra rows, sets up the grid through DshDgv, fills it with
''' disp_data and fits the form. disp_data writes the report's number, name and ID together with its
''' first variable. Each further variable goes on its own row, with only the order, variable name
''' and VID cells filled. Each report is read through a DshReport built from its cached ID and
''' disposed afterwards. refresh_dgv refills from the ID list cached by show_data.
''' </summary>
Friend Class class_dgv_Report

    Private caller As System.Windows.Forms.Form = Nothing
    Private f_dgv As System.Windows.Forms.Form = Nothing
    Private dgv As System.Windows.Forms.DataGridView = Nothing
    Private v_index As Integer = 0
    Private MAX_VISIBLE_ROW_COUNT As Integer = 40
    Private CHAR_SIZE As Integer = 8
    Private ROW_HEIGHT As Integer = 16

    Private N_CLM As Integer = 6
    Private header() As String = {"番号", "名前", "ID", "順位", "Link VName", "VID"}
    Private align_list() As DataGridViewContentAlignment = { _
                DataGridViewContentAlignment.MiddleCenter, _
               DataGridViewContentAlignment.MiddleLeft, _
               DataGridViewContentAlignment.MiddleRight, _
               DataGridViewContentAlignment.MiddleCenter, _
               DataGridViewContentAlignment.MiddleLeft, _
               DataGridViewContentAlignment.MiddleRight}
    Private clm_size() As Integer = {5, 28, 6, 6, 28, 6}

    Const CLM_NAME = 1
    Const CLM_ID = 2
    Const CLM_ORDER = 3
    Const CLM_VNAME = 4
    Const CLM_VID = 5

    Private id_list() As UInteger
    Private name_list() As String
    Private id_count As Integer = 0

    Private rp_class As New DshEngClass.DshReport
    Private class_dgv As New DshDgvLib.DshDgv
    Private title As String = "Report - レポート情報一覧表"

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
            'レポートの数に変数の数を加算する
            rp_class.Dispose()
            For i As Integer = 0 To id_count - 1
                rp_class = New DshEngClass.DshReport(id_list(i))
                ' Each report adds one row per variable beyond the first. For example, reports
                ' with 2 and 0 variables give 2 + (2 - 1) = 3 rows.
                If (rp_class.v_count > 1) Then
                    rcount = rcount + (rp_class.v_count - 1)
                End If
                rp_class.Dispose()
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
            ' dt is shared across reports. Each branch sets every column before PutRowData, so no
            ' earlier report's values remain.
            Dim dt(N_CLM - 1) As String

            Dim j As Integer = 0
            For i As Integer = 0 To id_count - 1
                rp_class = New DshEngClass.DshReport(id_list(i))
                ' The number is the report's 1-based position, shown only on its first row.
                dt(0) = (i + 1).ToString
                dt(CLM_NAME) = rp_class.name
                dt(CLM_ID) = (rp_class.rpid).ToString

                Dim v_count As Integer = rp_class.v_count

                '----- VID がない場合 -----
                If (rp_class.v_count = 0) Then
                    ' A report with no variables still takes one row, with the order and variable
                    ' columns blank, as show_data counted it.
                    dt(CLM_ORDER) = ""
                    dt(CLM_VNAME) = ""
                    dt(CLM_VID) = ""
                    class_dgv.PutRowData(j, dt)
                    j = j + 1
                Else
                    '----- VIDがある場合
                    For n As Integer = 0 To v_count - 1
                        '----- 1つ以上のVIDが存在する場合
                        If (n = 0) Then
                            '最初のVIDの場合は、一括してData Row を put する。
                            dt(CLM_ORDER) = n.ToString
                            dt(CLM_VNAME) = rp_class.vname_list(n)
                            ' vname_list and vid_list are read at the same index n, so they must
                            ' hold at least v_count entries in matching order.
                            dt(CLM_VID) = rp_class.vid_list(n).ToString
                            class_dgv.PutRowData(j, dt)
                        Else
                            '2つ目以降のVIDの場合は、順位とVNameとVIDだけを put する
                            class_dgv.PutCellData(CLM_ORDER, j, n.ToString)
                            class_dgv.PutCellData(CLM_VNAME, j, rp_class.vname_list(n))
                            class_dgv.PutCellData(CLM_VID, j, rp_class.vid_list(n).ToString)
                        End If
                        ' j counts written rows and ends at the total that show_data allotted.
                        j = j + 1
                    Next
                End If
                rp_class.Dispose()
            Next


        End If
    End Sub

    Private Sub adjust_form_size()
        class_dgv.AdjustFormSize(f_dgv, 2, 0, True, False)
    End Sub

    Private Function get_id_list() As Integer
        id_count = rp_class.id_count
        If (id_count > 0) Then
            ReDim id_list(id_count - 1)
            ReDim name_list(id_count - 1)
            rp_class.get_id_list(id_list, name_list, id_count)
        End If
        Return id_count
    End Function

    Sub refresh_dgv()
        class_dgv.ClearAllData()
        disp_data()
    End Sub

End Class
