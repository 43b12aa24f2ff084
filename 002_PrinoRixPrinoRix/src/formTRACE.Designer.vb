<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formTRACE
    Inherits System.Windows.Forms.Form

    'Form1 がコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer = Nothing

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label2 = New System.Windows.Forms.Label
        Me.txtDsper = New System.Windows.Forms.TextBox
        Me.cbId = New System.Windows.Forms.ComboBox
        Me.label1 = New System.Windows.Forms.Label
        Me.txtIndex = New System.Windows.Forms.TextBox
        Me.label4 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.btnQuit = New System.Windows.Forms.Button
        Me.btnGetList = New System.Windows.Forms.Button
        Me.txtTotSmp = New System.Windows.Forms.TextBox
        Me.btnEnable = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnGet = New System.Windows.Forms.Button
        Me.btnSet = New System.Windows.Forms.Button
        Me.btnAlloc = New System.Windows.Forms.Button
        Me.lstSvId = New System.Windows.Forms.ListBox
        Me.lstSvIdName = New System.Windows.Forms.ListBox
        Me.label8 = New System.Windows.Forms.Label
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnAddSvid = New System.Windows.Forms.Button
        Me.label7 = New System.Windows.Forms.Label
        Me.cbSvId = New System.Windows.Forms.ComboBox
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.txtRepgsz = New System.Windows.Forms.TextBox
        Me.txtDsper_time = New System.Windows.Forms.TextBox
        Me.txtSvCount = New System.Windows.Forms.TextBox
        Me.label3 = New System.Windows.Forms.Label
        Me.label9 = New System.Windows.Forms.Label
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(4, 48)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(90, 19)
        Me.label2.TabIndex = 9
        Me.label2.Text = "DSPER(x 10ms)"
        '
        'txtDsper
        '
        Me.txtDsper.Location = New System.Drawing.Point(96, 48)
        Me.txtDsper.Name = "txtDsper"
        Me.txtDsper.Size = New System.Drawing.Size(72, 19)
        Me.txtDsper.TabIndex = 8
        Me.txtDsper.Text = "tx"
        Me.txtDsper.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(72, 16)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(168, 20)
        Me.cbId.TabIndex = 7
        Me.cbId.Text = "comboBox1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 16)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(56, 16)
        Me.label1.TabIndex = 6
        Me.label1.Text = "TRID選択"
        '
        'txtIndex
        '
        Me.txtIndex.Location = New System.Drawing.Point(120, 358)
        Me.txtIndex.Name = "txtIndex"
        Me.txtIndex.Size = New System.Drawing.Size(32, 19)
        Me.txtIndex.TabIndex = 88
        Me.txtIndex.Text = "0"
        Me.txtIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(4, 96)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(68, 16)
        Me.label4.TabIndex = 13
        Me.label4.Text = "SV-COUNT"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(176, 72)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 16)
        Me.label6.TabIndex = 17
        Me.label6.Text = "REPGSZ"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(176, 48)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(88, 16)
        Me.label5.TabIndex = 15
        Me.label5.Text = "DSPER_TIME"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(248, 486)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(56, 24)
        Me.btnQuit.TabIndex = 90
        Me.btnQuit.Text = "閉じる"
        '
        'btnGetList
        '
        Me.btnGetList.Location = New System.Drawing.Point(216, 358)
        Me.btnGetList.Name = "btnGetList"
        Me.btnGetList.Size = New System.Drawing.Size(88, 24)
        Me.btnGetList.TabIndex = 87
        Me.btnGetList.Text = "IDﾘｽﾄ表示"
        '
        'txtTotSmp
        '
        Me.txtTotSmp.Location = New System.Drawing.Point(96, 72)
        Me.txtTotSmp.Name = "txtTotSmp"
        Me.txtTotSmp.Size = New System.Drawing.Size(72, 19)
        Me.txtTotSmp.TabIndex = 10
        Me.txtTotSmp.Text = "textBox2"
        Me.txtTotSmp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnEnable
        '
        Me.btnEnable.Location = New System.Drawing.Point(8, 486)
        Me.btnEnable.Name = "btnEnable"
        Me.btnEnable.Size = New System.Drawing.Size(98, 24)
        Me.btnEnable.TabIndex = 82
        Me.btnEnable.Text = "ﾄﾚｰｽ開始(Man)"
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(8, 454)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(98, 24)
        Me.btnDel.TabIndex = 81
        Me.btnDel.Text = "TRID削除"
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(8, 422)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(98, 24)
        Me.btnGet.TabIndex = 80
        Me.btnGet.Text = "ﾄﾚｰｽ情報取得"
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(8, 390)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(98, 24)
        Me.btnSet.TabIndex = 79
        Me.btnSet.Text = "ﾄﾚｰｽ情報設定"
        '
        'btnAlloc
        '
        Me.btnAlloc.Location = New System.Drawing.Point(8, 358)
        Me.btnAlloc.Name = "btnAlloc"
        Me.btnAlloc.Size = New System.Drawing.Size(98, 24)
        Me.btnAlloc.TabIndex = 78
        Me.btnAlloc.Text = "新規ID登録"
        '
        'lstSvId
        '
        Me.lstSvId.ItemHeight = 12
        Me.lstSvId.Location = New System.Drawing.Point(208, 214)
        Me.lstSvId.Name = "lstSvId"
        Me.lstSvId.Size = New System.Drawing.Size(88, 124)
        Me.lstSvId.TabIndex = 77
        '
        'lstSvIdName
        '
        Me.lstSvIdName.ItemHeight = 12
        Me.lstSvIdName.Location = New System.Drawing.Point(24, 214)
        Me.lstSvIdName.Name = "lstSvIdName"
        Me.lstSvIdName.Size = New System.Drawing.Size(184, 124)
        Me.lstSvIdName.TabIndex = 76
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(32, 198)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(112, 16)
        Me.label8.TabIndex = 75
        Me.label8.Text = "SVID ﾘｽﾄ(設定用）"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(184, 166)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(120, 23)
        Me.btnReset.TabIndex = 74
        Me.btnReset.Text = "SVIDﾘｽﾄのﾘｾｯﾄ"
        '
        'btnAddSvid
        '
        Me.btnAddSvid.Location = New System.Drawing.Point(24, 166)
        Me.btnAddSvid.Name = "btnAddSvid"
        Me.btnAddSvid.Size = New System.Drawing.Size(128, 23)
        Me.btnAddSvid.TabIndex = 73
        Me.btnAddSvid.Text = "SVIDをﾘｽﾄに追加"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 134)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(56, 16)
        Me.label7.TabIndex = 71
        Me.label7.Text = "SVID選択"
        '
        'cbSvId
        '
        Me.cbSvId.Location = New System.Drawing.Point(72, 134)
        Me.cbSvId.Name = "cbSvId"
        Me.cbSvId.Size = New System.Drawing.Size(168, 20)
        Me.cbSvId.TabIndex = 72
        Me.cbSvId.Text = "comboBox1"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.txtRepgsz)
        Me.groupBox1.Controls.Add(Me.txtDsper_time)
        Me.groupBox1.Controls.Add(Me.txtSvCount)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.txtTotSmp)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.txtDsper)
        Me.groupBox1.Controls.Add(Me.cbId)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Controls.Add(Me.label4)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.label5)
        Me.groupBox1.Location = New System.Drawing.Point(2, 6)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(326, 120)
        Me.groupBox1.TabIndex = 70
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Trace情報"
        '
        'txtRepgsz
        '
        Me.txtRepgsz.Location = New System.Drawing.Point(248, 72)
        Me.txtRepgsz.Name = "txtRepgsz"
        Me.txtRepgsz.Size = New System.Drawing.Size(72, 19)
        Me.txtRepgsz.TabIndex = 16
        Me.txtRepgsz.Text = "textBox5"
        Me.txtRepgsz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDsper_time
        '
        Me.txtDsper_time.Location = New System.Drawing.Point(248, 48)
        Me.txtDsper_time.Name = "txtDsper_time"
        Me.txtDsper_time.Size = New System.Drawing.Size(72, 19)
        Me.txtDsper_time.TabIndex = 14
        Me.txtDsper_time.Text = "textBox4"
        Me.txtDsper_time.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSvCount
        '
        Me.txtSvCount.Location = New System.Drawing.Point(96, 96)
        Me.txtSvCount.Name = "txtSvCount"
        Me.txtSvCount.Size = New System.Drawing.Size(72, 19)
        Me.txtSvCount.TabIndex = 12
        Me.txtSvCount.Text = "textBox3"
        Me.txtSvCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(4, 72)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(52, 16)
        Me.label3.TabIndex = 11
        Me.label3.Text = "TOTSMP"
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(120, 342)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(40, 16)
        Me.label9.TabIndex = 89
        Me.label9.Text = "index"
        '
        'formTRACE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 517)
        Me.Controls.Add(Me.txtIndex)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnGetList)
        Me.Controls.Add(Me.btnEnable)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.btnAlloc)
        Me.Controls.Add(Me.lstSvId)
        Me.Controls.Add(Me.lstSvIdName)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnAddSvid)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.cbSvId)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.label9)
        Me.Name = "formTRACE"
        Me.Text = "formTRACE"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents txtDsper As System.Windows.Forms.TextBox
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents txtIndex As System.Windows.Forms.TextBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnGetList As System.Windows.Forms.Button
    Friend WithEvents txtTotSmp As System.Windows.Forms.TextBox
    Friend WithEvents btnEnable As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnAlloc As System.Windows.Forms.Button
    Friend WithEvents lstSvId As System.Windows.Forms.ListBox
    Friend WithEvents lstSvIdName As System.Windows.Forms.ListBox
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnAddSvid As System.Windows.Forms.Button
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents cbSvId As System.Windows.Forms.ComboBox
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRepgsz As System.Windows.Forms.TextBox
    Friend WithEvents txtDsper_time As System.Windows.Forms.TextBox
    Friend WithEvents txtSvCount As System.Windows.Forms.TextBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label9 As System.Windows.Forms.Label

End Class
