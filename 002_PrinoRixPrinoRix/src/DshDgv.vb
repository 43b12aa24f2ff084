Namespace DshDgvLib
    ''' <summary>
    ''' Lays out a DataGridView as a read-only table for the grid window: columns sized in
    ''' characters, rows of a fixed height, and the window sized to show up to max_visible_rows
    ''' rows.
    ''' </summary>
    Public Class DshDgv
        Private dgv As DataGridView = Nothing
        Private n_clm As Integer = 0
        Private row_count As Integer = 0
        Private char_size As Integer = 8
        Private row_height As Integer = 16
        Private max_visible_rows As Integer = 40

        Public Sub InitSet(ByVal dgv As DataGridView, ByVal n_clm As Integer, ByVal row_count As Integer, _
                           ByVal char_size As Integer, ByVal row_height As Integer, ByVal max_visible_rows As Integer)
            Me.dgv = dgv
            Me.n_clm = n_clm
            Me.row_count = row_count
            Me.char_size = char_size
            ' rows no lower than the grid's own default for its font: Mono draws no text in a lower cell
            Me.row_height = Math.Max(row_height, dgv.RowTemplate.Height)
            Me.max_visible_rows = max_visible_rows
            dgv.ReadOnly = True
            dgv.AllowUserToAddRows = False
            dgv.AllowUserToDeleteRows = False
            dgv.AllowUserToResizeRows = False
            dgv.RowHeadersVisible = False
            dgv.ColumnCount = n_clm
            dgv.RowTemplate.Height = Me.row_height
        End Sub

        ''' <summary>
        ''' Column widths in characters, and the header texts.
        ''' </summary>
        Public Sub SetHeaderColumnSize(ByVal clm_size() As Integer, ByVal header() As String)
            For i As Integer = 0 To n_clm - 1
                dgv.Columns(i).Width = clm_size(i) * char_size
                dgv.Columns(i).HeaderText = header(i)
                dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End Sub

        Public Sub SetColumnAlignment(ByVal align() As DataGridViewContentAlignment)
            For i As Integer = 0 To n_clm - 1
                dgv.Columns(i).DefaultCellStyle.Alignment = align(i)
            Next
        End Sub

        Public Sub SetColumnHeaderBackColor(ByVal back As Color)
            dgv.EnableHeadersVisualStyles = False
            dgv.ColumnHeadersDefaultCellStyle.BackColor = back
        End Sub

        Public Sub SetColor(ByVal back As Color, ByVal fore As Color)
            dgv.DefaultCellStyle.BackColor = back
            dgv.DefaultCellStyle.ForeColor = fore
        End Sub

        ''' <summary>
        ''' Creates the empty rows.
        ''' </summary>
        Public Sub Draw()
            dgv.RowCount = row_count
        End Sub

        Public Sub PutRowData(ByVal row As Integer, ByVal data() As String)
            For i As Integer = 0 To Math.Min(n_clm, data.Length) - 1
                dgv(i, row).Value = data(i)
            Next
        End Sub

        Public Sub PutCellData(ByVal clm As Integer, ByVal row As Integer, ByVal data As String)
            dgv(clm, row).Value = data
        End Sub

        Public Sub SetColumnColor(ByVal clm As Integer, ByVal back As Color, ByVal fore As Color)
            dgv.Columns(clm).DefaultCellStyle.BackColor = back
            dgv.Columns(clm).DefaultCellStyle.ForeColor = fore
        End Sub

        ''' <summary>
        ''' Sizes the window to the grid: all columns and up to max_visible_rows rows, plus margin_x
        ''' and margin_y pixels; v_scroll and h_scroll leave room for the scroll bars.
        ''' </summary>
        Public Sub AdjustFormSize(ByVal f As Form, ByVal margin_x As Integer, ByVal margin_y As Integer, _
                                  ByVal v_scroll As Boolean, ByVal h_scroll As Boolean)
            Dim w As Integer = margin_x
            For Each c As DataGridViewColumn In dgv.Columns
                w += c.Width
            Next
            Dim h As Integer = margin_y + dgv.ColumnHeadersHeight + Math.Min(row_count, max_visible_rows) * row_height
            If v_scroll Then w += SystemInformation.VerticalScrollBarWidth
            If h_scroll Then h += SystemInformation.HorizontalScrollBarHeight
            f.ClientSize = New Size(w, h)
        End Sub

        Public Sub ClearAllData()
            For Each r As DataGridViewRow In dgv.Rows
                For Each c As DataGridViewCell In r.Cells
                    c.Value = ""
                Next
            Next
        End Sub
    End Class
End Namespace
