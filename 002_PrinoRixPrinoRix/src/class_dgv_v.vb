''' <summary>
''' Lists variables of one kind, chosen by v_index, in a grid with one row per variable. v_index
''' selects both the window title and the engine class that supplies the IDs: 0 for EC, 1 for SV, 2
''' for DV and 3 for V. show_data caches the IDs through get_v_list, sizes and styles the grid
''' through DshDgv with at least one row, fills it and fits the form. disp_data turns each
''' variable's format code into a name with HSMS.get_ic_name and renders its value pointer as text
''' with DshLib.ptr_to_string, using that format. refresh_dgv redraws the values from the cached IDs
''' without fetching the list again.
''' </summary>
Friend Class class_dgv_v
    Private caller As System.Windows.Forms.Form = Nothing
    Private f_dgv As System.Windows.Forms.Form = Nothing
    Private dgv As System.Windows.Forms.DataGridView = Nothing
    Private v_index As Integer = 0
    Private MAX_VISIBLE_ROW_COUNT As Integer = 40
    Private CHAR_SIZE As Integer = 8
    Private ROW_HEIGHT As Integer = 16

    Private N_CLM As Integer = 5
    Private header() As String = {"番号", "名前", "ID", "ﾌｫｰﾏｯﾄ", "  値"}
    Private align_list() As DataGridViewContentAlignment = { _
                DataGridViewContentAlignment.MiddleCenter, _
               DataGridViewContentAlignment.MiddleLeft, _
               DataGridViewContentAlignment.MiddleRight, _
               DataGridViewContentAlignment.MiddleCenter, _
               DataGridViewContentAlignment.MiddleLeft}
    Private clm_size() As Integer = {5, 28, 6, 6, 48}
    Const CLM_NAME = 1
    Const CLM_ID = 2
    Const CLM_FMT = 3
    Const CLM_VAL = 4

    Private id_list() As UInteger
    Private name_list() As String
    Private v_count As Integer = 0

    Private v_class As New DshEngClass.DshV
    Private class_dgv As New DshDgvLib.DshDgv
    ''' <summary>
    ''' Indexed by v_index, so v_index must be 0 to 3. Any other value throws in show_data before
    ''' any list is read.
    ''' </summary>
    Private title() As String = {"EC - 装置定数一覧表", _
                                  "SV - 装置状態変数一覧表", _
                                  "DVVAL - 装置データ変数一覧表", _
                                  "V  - 装置変数"}

    Sub New(ByVal caller As System.Windows.Forms.Form, ByVal f_dgv As System.Windows.Forms.Form, ByVal dgv As System.Windows.Forms.DataGridView, ByVal v_index As Integer)
        Me.caller = caller
        Me.f_dgv = f_dgv
        Me.dgv = dgv
        Me.v_index = v_index
    End Sub


    Sub show_data()

        f_dgv.Text = title(v_index)

        '----- V  id list 取得 --------------------
        get_v_list()
        '------------------------------------------

        Dim rcount As Integer = v_count
        ' A row is still created when there are no variables, so that the "---" placeholder has a
        ' cell.
        If (v_count <= 0) Then
            rcount = 1
        End If

        class_dgv.InitSet(dgv, N_CLM, rcount, CHAR_SIZE, ROW_HEIGHT, MAX_VISIBLE_ROW_COUNT)
        class_dgv.SetHeaderColumnSize(clm_size, header)
        class_dgv.SetColumnAlignment(align_list)

        class_dgv.SetColumnHeaderBackColor(formDgv.CLM_HEADER_BACK_COLOR)
        class_dgv.SetColor(Color.White, Color.Black)
        class_dgv.Draw()
        disp_data()
        adjust_form_size()
        class_dgv.SetColumnColor(0, formDgv.CLM0_BACK_COLOR, Color.Black)
    End Sub

    Private Sub disp_data()
        If (v_count = 0) Then
            class_dgv.PutCellData(0, 0, "---")
        Else
            Dim v_class As DshEngClass.DshV = Nothing
            Dim dt() As String
            ReDim dt(N_CLM - 1)
            For i As Integer = 0 To v_count - 1
                ' Every variable is read through DshV by ID, whichever kind its ID came from,
                ' and is disposed once its row is written.
                v_class = New DshEngClass.DshV(id_list(i))
                ' Columns are filled as 1-based position, name, ID, format name and value text.
                dt(0) = (i + 1).ToString
                dt(CLM_NAME) = v_class.name
                dt(CLM_ID) = (v_class.id).ToString
                dt(CLM_FMT) = DshEngClass.HSMS.get_ic_name(v_class.format)
                dt(CLM_VAL) = DshEngClass.DshLib.ptr_to_string(v_class.value, v_class.format)
                ' Each variable takes one row, so the loop index is used directly as the row.
                class_dgv.PutRowData(i, dt)
                v_class.Dispose()
            Next
        End If

    End Sub

    Private Sub adjust_form_size()
        class_dgv.AdjustFormSize(f_dgv, 2, 0, True, False)
    End Sub

    Private Function get_v_list() As Integer

        ' Each case asks its class for the count, sizes both arrays to it and passes it back as
        ' the number of entries to fill. If no case matches, v_count keeps its previous value.
        Select Case v_index
            Case 0
                Dim ec_class As New DshEngClass.DshEC
                v_count = ec_class.id_count
                If (v_count > 0) Then
                    ReDim id_list(v_count - 1)
                    ReDim name_list(v_count - 1)
                    ec_class.get_id_list(id_list, name_list, v_count)
                End If
            Case 1
                Dim sv_class As New DshEngClass.DshSV
                v_count = sv_class.id_count
                If (v_count > 0) Then
                    ReDim id_list(v_count - 1)
                    ReDim name_list(v_count - 1)
                    sv_class.get_id_list(id_list, name_list, v_count)
                End If
            Case 2
                Dim dvval_class As New DshEngClass.DshDV
                v_count = dvval_class.id_count
                If (v_count > 0) Then
                    ReDim id_list(v_count - 1)
                    ReDim name_list(v_count - 1)
                    dvval_class.get_id_list(id_list, name_list, v_count)
                End If
            Case 3
                Dim v_class As New DshEngClass.DshV
                v_count = v_class.id_count
                If (v_count > 0) Then
                    ReDim id_list(v_count - 1)
                    ReDim name_list(v_count - 1)
                    v_class.get_id_list(id_list, name_list, v_count)
                End If
                v_class.Dispose()
        End Select

        Return v_count
    End Function

    Sub refresh_dgv()
        class_dgv.ClearAllData()
        disp_data()
    End Sub

End Class
