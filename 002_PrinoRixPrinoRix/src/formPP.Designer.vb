<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formPP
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
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.btnSendS7F5 = New System.Windows.Forms.Button()
        Me.btnSendS7F3 = New System.Windows.Forms.Button()
        Me.btnGetState = New System.Windows.Forms.Button()
        Me.btnSetState = New System.Windows.Forms.Button()
        Me.btnDelIno = New System.Windows.Forms.Button()
        Me.btnGetInfo = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnSetInfo = New System.Windows.Forms.Button()
        Me.btnGetList = New System.Windows.Forms.Button()
        Me.txtPpbody = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.cbId = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnAlloc = New System.Windows.Forms.Button()
        Me.btnSendS7F29 = New System.Windows.Forms.Button()
        Me.btnSendS7F1 = New System.Windows.Forms.Button()
        Me.txtLength = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.btnSendS7F27 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(120, 162)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(32, 19)
        Me.txtState.TabIndex = 124
        Me.txtState.Text = "0"
        Me.txtState.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(118, 143)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(40, 16)
        Me.label4.TabIndex = 123
        Me.label4.Text = "state"
        '
        'btnSendS7F5
        '
        Me.btnSendS7F5.Location = New System.Drawing.Point(128, 277)
        Me.btnSendS7F5.Name = "btnSendS7F5"
        Me.btnSendS7F5.Size = New System.Drawing.Size(104, 23)
        Me.btnSendS7F5.TabIndex = 120
        Me.btnSendS7F5.Text = "S7F5送信"
        '
        'btnSendS7F3
        '
        Me.btnSendS7F3.Location = New System.Drawing.Point(8, 277)
        Me.btnSendS7F3.Name = "btnSendS7F3"
        Me.btnSendS7F3.Size = New System.Drawing.Size(104, 23)
        Me.btnSendS7F3.TabIndex = 119
        Me.btnSendS7F3.Text = "S7F3送信"
        '
        'btnGetState
        '
        Me.btnGetState.Location = New System.Drawing.Point(8, 187)
        Me.btnGetState.Name = "btnGetState"
        Me.btnGetState.Size = New System.Drawing.Size(104, 23)
        Me.btnGetState.TabIndex = 115
        Me.btnGetState.Text = "PP状態取得"
        '
        'btnSetState
        '
        Me.btnSetState.Location = New System.Drawing.Point(8, 158)
        Me.btnSetState.Name = "btnSetState"
        Me.btnSetState.Size = New System.Drawing.Size(104, 23)
        Me.btnSetState.TabIndex = 113
        Me.btnSetState.Text = "PP状態設定"
        '
        'btnDelIno
        '
        Me.btnDelIno.Location = New System.Drawing.Point(8, 129)
        Me.btnDelIno.Name = "btnDelIno"
        Me.btnDelIno.Size = New System.Drawing.Size(104, 23)
        Me.btnDelIno.TabIndex = 111
        Me.btnDelIno.Text = "PP情報削除"
        '
        'btnGetInfo
        '
        Me.btnGetInfo.Location = New System.Drawing.Point(128, 100)
        Me.btnGetInfo.Name = "btnGetInfo"
        Me.btnGetInfo.Size = New System.Drawing.Size(104, 23)
        Me.btnGetInfo.TabIndex = 109
        Me.btnGetInfo.Text = "PP情報取得"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(176, 365)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(56, 23)
        Me.btnQuit.TabIndex = 107
        Me.btnQuit.Text = "閉じる"
        '
        'btnSetInfo
        '
        Me.btnSetInfo.Location = New System.Drawing.Point(8, 100)
        Me.btnSetInfo.Name = "btnSetInfo"
        Me.btnSetInfo.Size = New System.Drawing.Size(104, 23)
        Me.btnSetInfo.TabIndex = 105
        Me.btnSetInfo.Text = "PP情報設定"
        '
        'btnGetList
        '
        Me.btnGetList.Location = New System.Drawing.Point(128, 71)
        Me.btnGetList.Name = "btnGetList"
        Me.btnGetList.Size = New System.Drawing.Size(104, 23)
        Me.btnGetList.TabIndex = 104
        Me.btnGetList.Text = "IDﾘｽﾄ表示"
        '
        'txtPpbody
        '
        Me.txtPpbody.Location = New System.Drawing.Point(64, 39)
        Me.txtPpbody.Name = "txtPpbody"
        Me.txtPpbody.Size = New System.Drawing.Size(168, 19)
        Me.txtPpbody.TabIndex = 103
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 39)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(48, 16)
        Me.label2.TabIndex = 102
        Me.label2.Text = "ppbody"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(64, 7)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(168, 20)
        Me.cbId.TabIndex = 101
        Me.cbId.Text = "comboBox1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(56, 16)
        Me.label1.TabIndex = 100
        Me.label1.Text = "PPID選択"
        '
        'btnAlloc
        '
        Me.btnAlloc.Location = New System.Drawing.Point(8, 71)
        Me.btnAlloc.Name = "btnAlloc"
        Me.btnAlloc.Size = New System.Drawing.Size(104, 23)
        Me.btnAlloc.TabIndex = 125
        Me.btnAlloc.Text = "新規ID割り当て"
        '
        'btnSendS7F29
        '
        Me.btnSendS7F29.Location = New System.Drawing.Point(128, 327)
        Me.btnSendS7F29.Name = "btnSendS7F29"
        Me.btnSendS7F29.Size = New System.Drawing.Size(104, 23)
        Me.btnSendS7F29.TabIndex = 129
        Me.btnSendS7F29.Text = "S7F29送信"
        '
        'btnSendS7F1
        '
        Me.btnSendS7F1.Location = New System.Drawing.Point(8, 229)
        Me.btnSendS7F1.Name = "btnSendS7F1"
        Me.btnSendS7F1.Size = New System.Drawing.Size(104, 23)
        Me.btnSendS7F1.TabIndex = 130
        Me.btnSendS7F1.Text = "S7F1送信"
        '
        'txtLength
        '
        Me.txtLength.Location = New System.Drawing.Point(120, 233)
        Me.txtLength.Name = "txtLength"
        Me.txtLength.Size = New System.Drawing.Size(48, 19)
        Me.txtLength.TabIndex = 132
        Me.txtLength.Text = "2000"
        Me.txtLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(118, 214)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(86, 16)
        Me.label3.TabIndex = 131
        Me.label3.Text = "Length"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(25, 214)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(87, 12)
        Me.label5.TabIndex = 182
        Me.label5.Text = "load inquire"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(25, 262)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(87, 12)
        Me.label6.TabIndex = 183
        Me.label6.Text = "pp send"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(140, 262)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(87, 12)
        Me.label7.TabIndex = 184
        Me.label7.Text = "pp request"
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(140, 312)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(87, 12)
        Me.label9.TabIndex = 186
        Me.label9.Text = "verification inq"
        '
        'label10
        '
        Me.label10.Location = New System.Drawing.Point(25, 312)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(98, 12)
        Me.label10.TabIndex = 187
        Me.label10.Text = "verification send"
        '
        'btnSendS7F27
        '
        Me.btnSendS7F27.Location = New System.Drawing.Point(8, 327)
        Me.btnSendS7F27.Name = "btnSendS7F27"
        Me.btnSendS7F27.Size = New System.Drawing.Size(104, 23)
        Me.btnSendS7F27.TabIndex = 128
        Me.btnSendS7F27.Text = "S7F27送信"
        '
        'formPP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(240, 395)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.txtLength)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.btnSendS7F1)
        Me.Controls.Add(Me.btnSendS7F29)
        Me.Controls.Add(Me.btnSendS7F27)
        Me.Controls.Add(Me.btnAlloc)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.btnSendS7F5)
        Me.Controls.Add(Me.btnSendS7F3)
        Me.Controls.Add(Me.btnGetState)
        Me.Controls.Add(Me.btnSetState)
        Me.Controls.Add(Me.btnDelIno)
        Me.Controls.Add(Me.btnGetInfo)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnSetInfo)
        Me.Controls.Add(Me.btnGetList)
        Me.Controls.Add(Me.txtPpbody)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.cbId)
        Me.Controls.Add(Me.label1)
        Me.Name = "formPP"
        Me.Text = "formPP"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents btnSendS7F5 As System.Windows.Forms.Button
    Friend WithEvents btnSendS7F3 As System.Windows.Forms.Button
    Friend WithEvents btnGetState As System.Windows.Forms.Button
    Friend WithEvents btnSetState As System.Windows.Forms.Button
    Friend WithEvents btnDelIno As System.Windows.Forms.Button
    Friend WithEvents btnGetInfo As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnSetInfo As System.Windows.Forms.Button
    Friend WithEvents btnGetList As System.Windows.Forms.Button
    Friend WithEvents txtPpbody As System.Windows.Forms.TextBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents btnAlloc As System.Windows.Forms.Button
    Friend WithEvents btnSendS7F29 As System.Windows.Forms.Button
    Friend WithEvents btnSendS7F1 As System.Windows.Forms.Button
    Friend WithEvents txtLength As System.Windows.Forms.TextBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents label10 As System.Windows.Forms.Label
    Friend WithEvents btnSendS7F27 As System.Windows.Forms.Button
End Class
