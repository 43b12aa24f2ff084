<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formCJ
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer = Nothing

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cbId = New System.Windows.Forms.ComboBox()
        Me.btnGetInfo = New System.Windows.Forms.Button()
        Me.btnGetList = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.label1.Size = New System.Drawing.Size(55, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "CjID選択"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(68, 9)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(152, 20)
        Me.cbId.TabIndex = 1
        Me.cbId.Text = "comboBox1"
        '
        'btnGetInfo
        '
        Me.btnGetInfo.Location = New System.Drawing.Point(12, 40)
        Me.btnGetInfo.Name = "btnGetInfo"
        Me.btnGetInfo.Size = New System.Drawing.Size(104, 23)
        Me.btnGetInfo.TabIndex = 2
        Me.btnGetInfo.Text = "CJ情報取得"
        '
        'btnGetList
        '
        Me.btnGetList.Location = New System.Drawing.Point(12, 69)
        Me.btnGetList.Name = "btnGetList"
        Me.btnGetList.Size = New System.Drawing.Size(104, 23)
        Me.btnGetList.TabIndex = 3
        Me.btnGetList.Text = "IDﾘｽﾄ表示"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(172, 100)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(48, 20)
        Me.btnQuit.TabIndex = 4
        Me.btnQuit.Text = "閉じる"
        '
        'formCJ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(232, 128)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnGetList)
        Me.Controls.Add(Me.btnGetInfo)
        Me.Controls.Add(Me.cbId)
        Me.Controls.Add(Me.label1)
        Me.Name = "formCJ"
        Me.Text = "formCJ"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetInfo As System.Windows.Forms.Button
    Friend WithEvents btnGetList As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
End Class
