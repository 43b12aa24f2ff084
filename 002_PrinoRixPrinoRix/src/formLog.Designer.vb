<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formLog
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formLog))
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.label6 = New System.Windows.Forms.Label
        Me.cbLogOnOff = New System.Windows.Forms.ComboBox
        Me.labCount = New System.Windows.Forms.Label
        Me.btnErase = New System.Windows.Forms.Button
        Me.btnResetFile = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtLog
        '
        Me.txtLog.AcceptsReturn = True
        Me.txtLog.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtLog.Location = New System.Drawing.Point(0, -1)
        Me.txtLog.MaxLength = 65000
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(384, 638)
        Me.txtLog.TabIndex = 102
        Me.txtLog.Text = "textBox1"
        Me.txtLog.WordWrap = False
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(48, 649)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(63, 12)
        Me.label6.TabIndex = 101
        Me.label6.Text = "Log On/Off"
        '
        'cbLogOnOff
        '
        Me.cbLogOnOff.FormattingEnabled = True
        Me.cbLogOnOff.Items.AddRange(New Object() {" Off", " On"})
        Me.cbLogOnOff.Location = New System.Drawing.Point(114, 646)
        Me.cbLogOnOff.Name = "cbLogOnOff"
        Me.cbLogOnOff.Size = New System.Drawing.Size(60, 20)
        Me.cbLogOnOff.TabIndex = 100
        '
        'labCount
        '
        Me.labCount.Location = New System.Drawing.Point(180, 647)
        Me.labCount.Name = "labCount"
        Me.labCount.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.labCount.Size = New System.Drawing.Size(71, 14)
        Me.labCount.TabIndex = 99
        Me.labCount.Text = "0"
        '
        'btnErase
        '
        Me.btnErase.Location = New System.Drawing.Point(3, 643)
        Me.btnErase.Name = "btnErase"
        Me.btnErase.Size = New System.Drawing.Size(40, 24)
        Me.btnErase.TabIndex = 98
        Me.btnErase.Text = "消去"
        '
        'btnResetFile
        '
        Me.btnResetFile.Location = New System.Drawing.Point(259, 646)
        Me.btnResetFile.Name = "btnResetFile"
        Me.btnResetFile.Size = New System.Drawing.Size(75, 23)
        Me.btnResetFile.TabIndex = 104
        Me.btnResetFile.Text = "ﾌｧｲﾙ・ﾘｾｯﾄ"
        Me.btnResetFile.UseVisualStyleBackColor = True
        '
        'formLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 672)
        Me.Controls.Add(Me.btnResetFile)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.cbLogOnOff)
        Me.Controls.Add(Me.labCount)
        Me.Controls.Add(Me.btnErase)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formLog"
        Me.Text = "formLog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Private label6 As System.Windows.Forms.Label
    Private cbLogOnOff As System.Windows.Forms.ComboBox
    Friend WithEvents labCount As System.Windows.Forms.Label
    Friend WithEvents btnErase As System.Windows.Forms.Button
    Private WithEvents btnResetFile As System.Windows.Forms.Button
End Class
