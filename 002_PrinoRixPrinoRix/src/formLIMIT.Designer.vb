<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formLIMIT
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnQuit = New System.Windows.Forms.Button
        Me.btnDeVLimit = New System.Windows.Forms.Button
        Me.btnGetVLimt = New System.Windows.Forms.Button
        Me.btnSetVLimit = New System.Windows.Forms.Button
        Me.cbId = New System.Windows.Forms.ComboBox
        Me.label1 = New System.Windows.Forms.Label
        Me.grpSet = New System.Windows.Forms.GroupBox
        Me.cbCount = New System.Windows.Forms.ComboBox
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.grpSet.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(209, 205)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(64, 23)
        Me.btnQuit.TabIndex = 101
        Me.btnQuit.Text = "閉じる"
        '
        'btnDeVLimit
        '
        Me.btnDeVLimit.Location = New System.Drawing.Point(193, 173)
        Me.btnDeVLimit.Name = "btnDeVLimit"
        Me.btnDeVLimit.Size = New System.Drawing.Size(80, 23)
        Me.btnDeVLimit.TabIndex = 95
        Me.btnDeVLimit.Text = "ﾘﾐｯﾄ情報削除"
        '
        'btnGetVLimt
        '
        Me.btnGetVLimt.Location = New System.Drawing.Point(101, 173)
        Me.btnGetVLimt.Name = "btnGetVLimt"
        Me.btnGetVLimt.Size = New System.Drawing.Size(80, 23)
        Me.btnGetVLimt.TabIndex = 94
        Me.btnGetVLimt.Text = "ﾘﾐｯﾄ情報取得"
        '
        'btnSetVLimit
        '
        Me.btnSetVLimit.Location = New System.Drawing.Point(10, 173)
        Me.btnSetVLimit.Name = "btnSetVLimit"
        Me.btnSetVLimit.Size = New System.Drawing.Size(80, 23)
        Me.btnSetVLimit.TabIndex = 93
        Me.btnSetVLimit.Text = "ﾘﾐｯﾄ情報設定"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(64, 7)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(168, 20)
        Me.cbId.TabIndex = 78
        Me.cbId.Text = "comboBox1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 77
        Me.label1.Text = "VID選択"
        '
        'grpSet
        '
        Me.grpSet.Controls.Add(Me.cbCount)
        Me.grpSet.Controls.Add(Me.label5)
        Me.grpSet.Controls.Add(Me.label4)
        Me.grpSet.Controls.Add(Me.label3)
        Me.grpSet.Controls.Add(Me.label2)
        Me.grpSet.Location = New System.Drawing.Point(10, 33)
        Me.grpSet.Name = "grpSet"
        Me.grpSet.Size = New System.Drawing.Size(263, 134)
        Me.grpSet.TabIndex = 104
        Me.grpSet.TabStop = False
        Me.grpSet.Text = "設定"
        '
        'cbCount
        '
        Me.cbCount.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbCount.Location = New System.Drawing.Point(84, 15)
        Me.cbCount.Name = "cbCount"
        Me.cbCount.Size = New System.Drawing.Size(51, 20)
        Me.cbCount.TabIndex = 107
        Me.cbCount.Text = "comboBox1"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(177, 38)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(56, 16)
        Me.label5.TabIndex = 97
        Me.label5.Text = "Upperdb"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(89, 38)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(56, 16)
        Me.label4.TabIndex = 96
        Me.label4.Text = "Lowerdb"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(25, 38)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(56, 16)
        Me.label3.TabIndex = 95
        Me.label3.Text = "LimitID"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(27, 18)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(56, 20)
        Me.label2.TabIndex = 94
        Me.label2.Text = "ID Count"
        '
        'formLIMIT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(281, 232)
        Me.Controls.Add(Me.grpSet)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnDeVLimit)
        Me.Controls.Add(Me.btnGetVLimt)
        Me.Controls.Add(Me.btnSetVLimit)
        Me.Controls.Add(Me.cbId)
        Me.Controls.Add(Me.label1)
        Me.Name = "formLIMIT"
        Me.Text = "formLIMIT"
        Me.grpSet.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnDeVLimit As System.Windows.Forms.Button
    Friend WithEvents btnGetVLimt As System.Windows.Forms.Button
    Friend WithEvents btnSetVLimit As System.Windows.Forms.Button
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Private grpSet As System.Windows.Forms.GroupBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents cbCount As System.Windows.Forms.ComboBox
End Class
