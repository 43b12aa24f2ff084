<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formS10F1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formS10F1))
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.btnSendS10F1 = New System.Windows.Forms.Button()
        Me.cbTid = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(17, 63)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 15
        Me.label1.Text = "ﾒｯｾ-ｼﾞ"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(333, 94)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "閉じる"
        '
        'txtMsg
        '
        Me.txtMsg.Location = New System.Drawing.Point(69, 60)
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(328, 19)
        Me.txtMsg.TabIndex = 13
        Me.txtMsg.Text = "This is a test message."
        '
        'btnSendS10F1
        '
        Me.btnSendS10F1.Location = New System.Drawing.Point(19, 94)
        Me.btnSendS10F1.Name = "btnSendS10F1"
        Me.btnSendS10F1.Size = New System.Drawing.Size(79, 24)
        Me.btnSendS10F1.TabIndex = 12
        Me.btnSendS10F1.Text = "S10F1送信"
        '
        'cbTid
        '
        Me.cbTid.FormattingEnabled = True
        Me.cbTid.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbTid.Location = New System.Drawing.Point(69, 12)
        Me.cbTid.Name = "cbTid"
        Me.cbTid.Size = New System.Drawing.Size(71, 20)
        Me.cbTid.TabIndex = 16
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(15, 12)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(48, 16)
        Me.label2.TabIndex = 17
        Me.label2.Text = "端末ID"
        '
        'formS10F1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 125)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.cbTid)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.btnSendS10F1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formS10F1"
        Me.Text = "formS10F1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents btnSendS10F1 As System.Windows.Forms.Button
    Private cbTid As System.Windows.Forms.ComboBox
    Friend WithEvents label2 As System.Windows.Forms.Label
End Class
