Partial Class formSendReq
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
    Private Sub InitializeComponent()
        Me.btnQuit = New System.Windows.Forms.Button
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.cbPpid = New System.Windows.Forms.ComboBox
        Me.label1 = New System.Windows.Forms.Label
        Me.btnS7F5 = New System.Windows.Forms.Button
        Me.groupBox2 = New System.Windows.Forms.GroupBox
        Me.cbAlid = New System.Windows.Forms.ComboBox
        Me.label2 = New System.Windows.Forms.Label
        Me.btnMsgSend = New System.Windows.Forms.Button
        Me.label3 = New System.Windows.Forms.Label
        Me.cbOnOff = New System.Windows.Forms.ComboBox
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(201, 216)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(72, 20)
        Me.btnQuit.TabIndex = 77
        Me.btnQuit.Text = "閉じる"
        Me.btnQuit.UseVisualStyleBackColor = True
        AddHandler Me.btnQuit.Click, AddressOf Me.btnQuit_Click
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.cbPpid)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Controls.Add(Me.btnS7F5)
        Me.groupBox1.Location = New System.Drawing.Point(7, 109)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(266, 91)
        Me.groupBox1.TabIndex = 104
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "groupBox1"
        '
        'cbPpid
        '
        Me.cbPpid.Location = New System.Drawing.Point(74, 16)
        Me.cbPpid.Name = "cbPpid"
        Me.cbPpid.Size = New System.Drawing.Size(186, 20)
        Me.cbPpid.TabIndex = 106
        Me.cbPpid.Text = "comboBox1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(33, 16)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(44, 20)
        Me.label1.TabIndex = 105
        Me.label1.Text = "PPID"
        '
        'btnS7F5
        '
        Me.btnS7F5.BackColor = System.Drawing.SystemColors.Control
        Me.btnS7F5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnS7F5.Location = New System.Drawing.Point(168, 50)
        Me.btnS7F5.Name = "btnS7F5"
        Me.btnS7F5.Size = New System.Drawing.Size(83, 23)
        Me.btnS7F5.TabIndex = 104
        Me.btnS7F5.Text = "S7F5送信"
        Me.btnS7F5.UseVisualStyleBackColor = False
        AddHandler Me.btnS7F5.Click, AddressOf Me.btnS7F5_Click
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.label3)
        Me.groupBox2.Controls.Add(Me.cbOnOff)
        Me.groupBox2.Controls.Add(Me.cbAlid)
        Me.groupBox2.Controls.Add(Me.label2)
        Me.groupBox2.Controls.Add(Me.btnMsgSend)
        Me.groupBox2.Location = New System.Drawing.Point(7, 3)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(266, 91)
        Me.groupBox2.TabIndex = 105
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "groupBox2"
        '
        'cbAlid
        '
        Me.cbAlid.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbAlid.Items.AddRange(New Object() {"Off(0)", "On (1)"})
        Me.cbAlid.Location = New System.Drawing.Point(74, 15)
        Me.cbAlid.Name = "cbAlid"
        Me.cbAlid.Size = New System.Drawing.Size(186, 20)
        Me.cbAlid.TabIndex = 79
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(33, 15)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(32, 16)
        Me.label2.TabIndex = 78
        Me.label2.Text = "ALID"
        '
        'btnMsgSend
        '
        Me.btnMsgSend.BackColor = System.Drawing.SystemColors.Control
        Me.btnMsgSend.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMsgSend.Location = New System.Drawing.Point(168, 52)
        Me.btnMsgSend.Name = "btnMsgSend"
        Me.btnMsgSend.Size = New System.Drawing.Size(83, 23)
        Me.btnMsgSend.TabIndex = 77
        Me.btnMsgSend.Text = "S5F1送信"
        Me.btnMsgSend.UseVisualStyleBackColor = False
        AddHandler Me.btnMsgSend.Click, AddressOf Me.btnMsgSend_Click
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(6, 43)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(64, 16)
        Me.label3.TabIndex = 110
        Me.label3.Text = "復旧/発生"
        '
        'cbOnOff
        '
        Me.cbOnOff.Items.AddRange(New Object() {"復旧(0)", "発生(1)"})
        Me.cbOnOff.Location = New System.Drawing.Point(76, 40)
        Me.cbOnOff.Name = "cbOnOff"
        Me.cbOnOff.Size = New System.Drawing.Size(72, 20)
        Me.cbOnOff.TabIndex = 109
        '
        'formSendReq
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(279, 243)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.btnQuit)
        Me.Name = "formSendReq"
        Me.Text = "formSendReq"
        AddHandler Me.Load, AddressOf Me.formSendReq_Load
        AddHandler Me.FormClosing, AddressOf Me.formSendReq_FormClosing
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private btnQuit As System.Windows.Forms.Button
    Private groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPpid As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents btnS7F5 As System.Windows.Forms.Button
    Private groupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnMsgSend As System.Windows.Forms.Button
    Friend WithEvents cbAlid As System.Windows.Forms.ComboBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents cbOnOff As System.Windows.Forms.ComboBox
End Class
