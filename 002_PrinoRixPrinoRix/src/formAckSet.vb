Imports System.IO

''' <summary>
''' The ack codes that the host-message handlers send in their replies, one per ack index 0..26.
''' An edited code is kept in the table and saved to ack.txt at once; restore_ack_list loads the
''' file at start-up.
''' </summary>
Public Class formAckSet

    Public Const MAX_ACK As Integer = 27
    Private Const ack_file As String = "ack.txt"

    Private Shared ack_list(MAX_ACK - 1) As Integer

    ''' <summary>
    ''' The reply that uses each index.
    ''' </summary>
    Private Shared ReadOnly ack_msg() As String = { _
        "S1F16 OFLACK", "S1F18 ONLACK", "S2F24 TIAACK", "S2F42 HCACK", "S2F44 RSPACK", _
        "S2F46 VLAACK", "S2F50 HCACK", "S3F18 CAACK", "S3F24 CAACK", "S3F26 CAACK", _
        "S3F28 CAACK", "S7F2 PPGNT", "S7F4 ACKC7", "S7F24 ACKC7", "S10F4 ACKC10", _
        "S10F6 ACKC10", "S14F10/S14F12 OBJACK", "S14F20 SVCACK", "S15F4 RMACK", "S15F6 RMACK", _
        "S15F14 RMACK", "S15F18 RMACK", "S16F6/S16F12 ACKA", "S16F16 ACKA", "S16F18 ACKA", _
        "S16F28 ACKA", "S3F36 RPMACK"}

    Public Shared Function get_ack_data(ByVal index As Integer) As Integer
        If index < 0 OrElse index >= MAX_ACK Then Return 0
        Return ack_list(index)
    End Function

    ''' <summary>
    ''' Loads ack.txt (an index line, then a code line); without the file every code is 0.
    ''' </summary>
    Public Shared Sub restore_ack_list()
        Dim i As Integer
        Dim index As Integer
        Dim str As String

        For i = 0 To MAX_ACK - 1
            ack_list(i) = 0
        Next i
        If File.Exists(ack_file) = False Then
            Return
        End If
        Using strm As New StreamReader(ack_file)
            Do
                str = strm.ReadLine()
                If str Is Nothing Then Exit Do
                index = Convert.ToInt32(str)
                str = strm.ReadLine()
                If str Is Nothing Then Exit Do
                If index >= 0 AndAlso index < MAX_ACK Then
                    ack_list(index) = Convert.ToInt32(str)
                End If
            Loop
        End Using
    End Sub

    Public Shared Sub save_ack_list()
        Dim i As Integer

        Using strm As New StreamWriter(ack_file)
            For i = 0 To MAX_ACK - 1
                strm.Write(i.ToString & vbCrLf)
                strm.Write(ack_list(i).ToString & vbCrLf)
            Next i
        End Using
    End Sub

    Private Sub formAckSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Me.Top = 0
        Me.Left = formid.fm.Left + formid.fm.Width
        dgvAck.Rows.Clear()
        For i = 0 To MAX_ACK - 1
            dgvAck.Rows.Add(i.ToString, ack_msg(i), ack_list(i).ToString)
        Next i
    End Sub

    ''' <summary>
    ''' A code of 0..255 is taken and saved; anything else puts the old code back.
    ''' </summary>
    Private Sub dgvAck_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvAck.CellEndEdit
        Dim code As Integer
        Dim cell As DataGridViewCell = dgvAck.Rows(e.RowIndex).Cells(e.ColumnIndex)

        If Integer.TryParse(Convert.ToString(cell.Value), code) AndAlso code >= 0 AndAlso code <= 255 Then
            ack_list(e.RowIndex) = code
            save_ack_list()
        End If
        cell.Value = ack_list(e.RowIndex).ToString
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub formAckSet_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        formid.fm.btnAck.Enabled = True
    End Sub
End Class
