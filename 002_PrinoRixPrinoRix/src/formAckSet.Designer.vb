<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formAckSet
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvAck = New System.Windows.Forms.DataGridView()
        Me.clmIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmMsg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvAck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvAck
        '
        Me.dgvAck.AllowUserToAddRows = False
        Me.dgvAck.AllowUserToDeleteRows = False
        Me.dgvAck.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmIndex, Me.clmMsg, Me.clmCode})
        Me.dgvAck.Location = New System.Drawing.Point(8, 8)
        Me.dgvAck.Name = "dgvAck"
        Me.dgvAck.RowHeadersVisible = False
        Me.dgvAck.Size = New System.Drawing.Size(330, 560)
        Me.dgvAck.TabIndex = 0
        '
        'clmIndex
        '
        Me.clmIndex.HeaderText = "No"
        Me.clmIndex.Name = "clmIndex"
        Me.clmIndex.ReadOnly = True
        Me.clmIndex.Width = 40
        '
        'clmMsg
        '
        Me.clmMsg.HeaderText = "SxFy"
        Me.clmMsg.Name = "clmMsg"
        Me.clmMsg.ReadOnly = True
        Me.clmMsg.Width = 180
        '
        'clmCode
        '
        Me.clmCode.HeaderText = "Ack"
        Me.clmCode.Name = "clmCode"
        Me.clmCode.Width = 80
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(262, 576)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(76, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる"
        '
        'formAckSet
        '
        Me.ClientSize = New System.Drawing.Size(346, 608)
        Me.Controls.Add(Me.dgvAck)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "formAckSet"
        Me.Text = "SxFy Ack設定"
        CType(Me.dgvAck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvAck As System.Windows.Forms.DataGridView
    Friend WithEvents clmIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMsg As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
