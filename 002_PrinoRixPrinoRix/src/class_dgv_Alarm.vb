''' <summary>
''' Shows every alarm the engine knows in a grid with one row per alarm. show_data gets the alarm ID
''' list from a DshAlarm and sizes the grid to the alarm count, with a minimum of one row. It then
''' sets headers, alignment and colours through DshDgv, fills the rows with disp_data and fits the
''' form to the grid. disp_data builds a DshAlarm for each cached ID to read its name, ID, enabled
''' flag, ALCD and ALTX, and disposes it after the row is written. refresh_dgv only clears and
''' refills from the cached ID list, so show_data must run first, and alarms added later appear only
''' after another show_data.
''' </summary>
Friend Class class_dgv_Alarm

    Private caller As System.Windows.Forms.Form = Nothing
    Private f_dgv As System.Windows.Forms.Form = Nothing
    Private dgv As System.Windows.Forms.DataGridView = Nothing
    Private v_index As Integer = 0
    Private MAX_VISIBLE_ROW_COUNT As Integer = 40
    Private CHAR_SIZE As Integer = 8
    Private ROW_HEIGHT As Integer = 16

    Private N_CLM As Integer = 6
    ''' <summary>
    ''' header, align_list and clm_size are indexed by the same column numbers. The CLM_ constants
    ''' below name those indices.
    ''' </summary>
    Private header() As String = {"番号", "名前", "ID", "ALED", "ALCD", "ALTX"}
    Private align_list() As DataGridViewContentAlignment = { _
                DataGridViewContentAlignment.MiddleCenter, _
               DataGridViewContentAlignment.MiddleLeft, _
               DataGridViewContentAlignment.MiddleRight, _
               DataGridViewContentAlignment.MiddleCenter, _
               DataGridViewContentAlignment.MiddleRight, _
               DataGridViewContentAlignment.MiddleLeft}
    Private clm_size() As Integer = {5, 28, 6, 6, 6, 50}
    Const CLM_NAME = 1
    Const CLM_ID = 2
    Const CLM_ALED = 3
    Const CLM_ALCD = 4
    Const CLM_ALTX = 5


    Private id_list() As UInteger
    Private name_list() As String
    Private id_count As Integer = 0

    Private al_class As New DshEngClass.DshAlarm
    Private class_dgv As New DshDgvLib.DshDgv
    Private title As String = "Alarm - アラーム情報一覧表"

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
        ' One row is kept even with no alarms so that disp_data has a cell for its "---"
        ' placeholder.
        If (id_count <= 0) Then
            rcount = 1
        End If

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
            Dim dt(N_CLM - 1) As String

            Dim j As Integer = 0
            For i As Integer = 0 To id_count - 1
                al_class = New DshEngClass.DshAlarm(id_list(i))
                ' The first column holds the 1-based position in the list, not the alarm ID.
                dt(0) = (i + 1).ToString
                dt(CLM_NAME) = al_class.name
                dt(CLM_ID) = (al_class.alid).ToString
                ' The enabled column shows "o" for an enabled alarm and "x" otherwise.
                If (al_class.enabled = True) Then
                    dt(CLM_ALED) = "o"
                Else
                    dt(CLM_ALED) = "x"
                End If
                dt(CLM_ALCD) = (al_class.alcd).ToString
                dt(CLM_ALTX) = al_class.altx
                ' Every alarm takes exactly one row, so j stays equal to i.
                class_dgv.PutRowData(j, dt)
                j = j + 1
                al_class.Dispose()
            Next
        End If
    End Sub

    Private Sub adjust_form_size()
        class_dgv.AdjustFormSize(f_dgv, 2, 0, True, False)
    End Sub

    Private Function get_id_list() As Integer
        ' The count comes from the list-level DshAlarm created with the field. get_id_list then
        ' fills both arrays up to that count.
        id_count = al_class.id_count
        If (id_count > 0) Then
            ReDim id_list(id_count - 1)
            ReDim name_list(id_count - 1)
            al_class.get_id_list(id_list, name_list, id_count)
        End If
        Return id_count
    End Function

    Sub refresh_dgv()
        class_dgv.ClearAllData()
        disp_data()
    End Sub

End Class
