Partial Class formSUBST
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.label1 = New System.Windows.Forms.Label
        Me.cbId = New System.Windows.Forms.ComboBox
        Me.btnGetInfo = New System.Windows.Forms.Button
        Me.btnQuit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(7, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(72, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "SubstID選択"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(80, 6)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(152, 20)
        Me.cbId.TabIndex = 1
        Me.cbId.Text = "comboBox1"
        '
        'btnGetInfo
        '
        Me.btnGetInfo.Location = New System.Drawing.Point(8, 38)
        Me.btnGetInfo.Name = "btnGetInfo"
        Me.btnGetInfo.Size = New System.Drawing.Size(120, 23)
        Me.btnGetInfo.TabIndex = 2
        Me.btnGetInfo.Text = "Substrate情報取得"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(176, 70)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(56, 24)
        Me.btnQuit.TabIndex = 3
        Me.btnQuit.Text = "閉じる"
        '
        'formSUBST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(242, 102)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.cbId)
        Me.Controls.Add(Me.btnGetInfo)
        Me.Controls.Add(Me.btnQuit)
        Me.Name = "formSUBST"
        Me.Text = "formSUBST"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetInfo As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button

#End Region

End Class
