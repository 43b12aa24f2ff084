Partial Class formAL
	Inherits System.Windows.Forms.Form

	Friend WithEvents label7 As System.Windows.Forms.Label
	Friend WithEvents cbBlock As System.Windows.Forms.ComboBox
	Friend WithEvents gbS5F1 As System.Windows.Forms.GroupBox
	Private WithEvents txtS5F1Count As System.Windows.Forms.TextBox
	Friend WithEvents btnContS5F1 As System.Windows.Forms.Button
	Friend WithEvents label4 As System.Windows.Forms.Label
	Friend WithEvents cbOccurRecovery As System.Windows.Forms.ComboBox
	Friend WithEvents cbAlid As System.Windows.Forms.ComboBox
	Friend WithEvents label5 As System.Windows.Forms.Label
	Friend WithEvents btnNAlarm As System.Windows.Forms.Button
	Private WithEvents grbInfo As System.Windows.Forms.GroupBox
	Friend WithEvents label2 As System.Windows.Forms.Label
	Friend WithEvents btnCeOff As System.Windows.Forms.Button
	Friend WithEvents btnAltx As System.Windows.Forms.Button
	Friend WithEvents label3 As System.Windows.Forms.Label
	Friend WithEvents cbTarget As System.Windows.Forms.ComboBox
	Friend WithEvents btnName As System.Windows.Forms.Button
	Friend WithEvents cbOnOff As System.Windows.Forms.ComboBox
	Friend WithEvents btnSetEnable As System.Windows.Forms.Button
	Friend WithEvents btnCeOn As System.Windows.Forms.Button
	Friend WithEvents btnAlcd As System.Windows.Forms.Button
	Friend WithEvents btnGetEnabled As System.Windows.Forms.Button
	Private WithEvents timer1 As System.Windows.Forms.Timer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents btnQuit As System.Windows.Forms.Button
	Friend WithEvents label1 As System.Windows.Forms.Label
	Friend WithEvents btnGetList As System.Windows.Forms.Button
	Friend WithEvents cbId As System.Windows.Forms.ComboBox
	Private WithEvents txtAltx As System.Windows.Forms.TextBox
	Private WithEvents txtAlcd As System.Windows.Forms.TextBox
	Friend WithEvents label8 As System.Windows.Forms.Label
	Friend WithEvents label6 As System.Windows.Forms.Label
	Friend WithEvents btnShowDgv As System.Windows.Forms.Button

	' メモ: 以下のプロシージャは Windows フォーム デザイナに必要です。
	' Windows フォーム デザイナを使用して変更できます。  
	' コード エディタを使って変更しないでください。
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.label7 = New System.Windows.Forms.Label()
		Me.cbBlock = New System.Windows.Forms.ComboBox()
		Me.gbS5F1 = New System.Windows.Forms.GroupBox()
		Me.txtS5F1Count = New System.Windows.Forms.TextBox()
		Me.btnContS5F1 = New System.Windows.Forms.Button()
		Me.label4 = New System.Windows.Forms.Label()
		Me.cbOccurRecovery = New System.Windows.Forms.ComboBox()
		Me.cbAlid = New System.Windows.Forms.ComboBox()
		Me.label5 = New System.Windows.Forms.Label()
		Me.btnNAlarm = New System.Windows.Forms.Button()
		Me.grbInfo = New System.Windows.Forms.GroupBox()
		Me.txtAltx = New System.Windows.Forms.TextBox()
		Me.txtAlcd = New System.Windows.Forms.TextBox()
		Me.label2 = New System.Windows.Forms.Label()
		Me.label8 = New System.Windows.Forms.Label()
		Me.btnCeOff = New System.Windows.Forms.Button()
		Me.label6 = New System.Windows.Forms.Label()
		Me.btnAltx = New System.Windows.Forms.Button()
		Me.label3 = New System.Windows.Forms.Label()
		Me.cbTarget = New System.Windows.Forms.ComboBox()
		Me.btnName = New System.Windows.Forms.Button()
		Me.cbOnOff = New System.Windows.Forms.ComboBox()
		Me.btnSetEnable = New System.Windows.Forms.Button()
		Me.btnCeOn = New System.Windows.Forms.Button()
		Me.btnAlcd = New System.Windows.Forms.Button()
		Me.btnGetEnabled = New System.Windows.Forms.Button()
		Me.timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.btnQuit = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.btnGetList = New System.Windows.Forms.Button()
		Me.cbId = New System.Windows.Forms.ComboBox()
		Me.btnShowDgv = New System.Windows.Forms.Button()
		Me.gbS5F1.SuspendLayout()
		Me.grbInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'label7
		'
		Me.label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.label7.Location = New System.Drawing.Point(118, 74)
		Me.label7.Name = "label7"
		Me.label7.Size = New System.Drawing.Size(67, 17)
		Me.label7.TabIndex = 92
		Me.label7.Text = "送信ﾓｰﾄﾞ"
		'
		'cbBlock
		'
		Me.cbBlock.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cbBlock.Items.AddRange(New Object() {"非ﾌﾞﾛｯｸﾓｰﾄﾞ", "ﾌﾞﾛｯｸﾓｰﾄﾞ"})
		Me.cbBlock.Location = New System.Drawing.Point(186, 71)
		Me.cbBlock.Name = "cbBlock"
		Me.cbBlock.Size = New System.Drawing.Size(90, 20)
		Me.cbBlock.TabIndex = 91
		'
		'gbS5F1
		'
		Me.gbS5F1.Controls.Add(Me.label7)
		Me.gbS5F1.Controls.Add(Me.cbBlock)
		Me.gbS5F1.Controls.Add(Me.txtS5F1Count)
		Me.gbS5F1.Controls.Add(Me.btnContS5F1)
		Me.gbS5F1.Controls.Add(Me.label4)
		Me.gbS5F1.Controls.Add(Me.cbOccurRecovery)
		Me.gbS5F1.Controls.Add(Me.cbAlid)
		Me.gbS5F1.Controls.Add(Me.label5)
		Me.gbS5F1.Controls.Add(Me.btnNAlarm)
		Me.gbS5F1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.gbS5F1.Location = New System.Drawing.Point(-1, 290)
		Me.gbS5F1.Name = "gbS5F1"
		Me.gbS5F1.Size = New System.Drawing.Size(320, 109)
		Me.gbS5F1.TabIndex = 93
		Me.gbS5F1.TabStop = False
		Me.gbS5F1.Text = "ｱﾗｰﾑ通知"
		'
		'txtS5F1Count
		'
		Me.txtS5F1Count.Location = New System.Drawing.Point(261, 44)
		Me.txtS5F1Count.Name = "txtS5F1Count"
		Me.txtS5F1Count.Size = New System.Drawing.Size(49, 19)
		Me.txtS5F1Count.TabIndex = 18
		Me.txtS5F1Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'btnContS5F1
		'
		Me.btnContS5F1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnContS5F1.Location = New System.Drawing.Point(8, 41)
		Me.btnContS5F1.Name = "btnContS5F1"
		Me.btnContS5F1.Size = New System.Drawing.Size(114, 23)
		Me.btnContS5F1.TabIndex = 7
		Me.btnContS5F1.Text = "連続送信開始"
		'
		'label4
		'
		Me.label4.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.label4.Location = New System.Drawing.Point(127, 49)
		Me.label4.Name = "label4"
		Me.label4.Size = New System.Drawing.Size(60, 16)
		Me.label4.TabIndex = 6
		Me.label4.Text = "復旧/発生"
		'
		'cbOccurRecovery
		'
		Me.cbOccurRecovery.Items.AddRange(New Object() {"復旧(0)", "発生(1)"})
		Me.cbOccurRecovery.Location = New System.Drawing.Point(187, 43)
		Me.cbOccurRecovery.Name = "cbOccurRecovery"
		Me.cbOccurRecovery.Size = New System.Drawing.Size(72, 20)
		Me.cbOccurRecovery.TabIndex = 5
		'
		'cbAlid
		'
		Me.cbAlid.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.cbAlid.Items.AddRange(New Object() {"Off(0)", "On (1)"})
		Me.cbAlid.Location = New System.Drawing.Point(160, 16)
		Me.cbAlid.Name = "cbAlid"
		Me.cbAlid.Size = New System.Drawing.Size(152, 20)
		Me.cbAlid.TabIndex = 4
		'
		'label5
		'
		Me.label5.Location = New System.Drawing.Point(128, 16)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(32, 16)
		Me.label5.TabIndex = 3
		Me.label5.Text = "alid"
		'
		'btnNAlarm
		'
		Me.btnNAlarm.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnNAlarm.Location = New System.Drawing.Point(8, 16)
		Me.btnNAlarm.Name = "btnNAlarm"
		Me.btnNAlarm.Size = New System.Drawing.Size(114, 23)
		Me.btnNAlarm.TabIndex = 0
		Me.btnNAlarm.Text = "ｱﾗｰﾑ通知(S5F1)"
		'
		'grbInfo
		'
		Me.grbInfo.Controls.Add(Me.txtAltx)
		Me.grbInfo.Controls.Add(Me.txtAlcd)
		Me.grbInfo.Controls.Add(Me.label2)
		Me.grbInfo.Controls.Add(Me.label8)
		Me.grbInfo.Controls.Add(Me.btnCeOff)
		Me.grbInfo.Controls.Add(Me.label6)
		Me.grbInfo.Controls.Add(Me.btnAltx)
		Me.grbInfo.Controls.Add(Me.label3)
		Me.grbInfo.Controls.Add(Me.cbTarget)
		Me.grbInfo.Controls.Add(Me.btnName)
		Me.grbInfo.Controls.Add(Me.cbOnOff)
		Me.grbInfo.Location = New System.Drawing.Point(-1, 3)
		Me.grbInfo.Name = "grbInfo"
		Me.grbInfo.Size = New System.Drawing.Size(320, 281)
		Me.grbInfo.TabIndex = 92
		Me.grbInfo.TabStop = False
		Me.grbInfo.Text = "情報操作"
		'
		'txtAltx
		'
		Me.txtAltx.BackColor = System.Drawing.Color.Silver
		Me.txtAltx.Location = New System.Drawing.Point(53, 73)
		Me.txtAltx.Name = "txtAltx"
		Me.txtAltx.ReadOnly = True
		Me.txtAltx.Size = New System.Drawing.Size(257, 19)
		Me.txtAltx.TabIndex = 97
		Me.txtAltx.Text = "1234567890123456789012345678901234567890"
		'
		'txtAlcd
		'
		Me.txtAlcd.BackColor = System.Drawing.Color.Silver
		Me.txtAlcd.Location = New System.Drawing.Point(53, 48)
		Me.txtAlcd.Name = "txtAlcd"
		Me.txtAlcd.ReadOnly = True
		Me.txtAlcd.Size = New System.Drawing.Size(49, 19)
		Me.txtAlcd.TabIndex = 96
		Me.txtAlcd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(210, 177)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(62, 17)
		Me.label2.TabIndex = 80
		Me.label2.Text = "有効/無効"
		'
		'label8
		'
		Me.label8.Location = New System.Drawing.Point(10, 75)
		Me.label8.Name = "label8"
		Me.label8.Size = New System.Drawing.Size(36, 14)
		Me.label8.TabIndex = 95
		Me.label8.Text = "ALTX"
		'
		'btnCeOff
		'
		Me.btnCeOff.Location = New System.Drawing.Point(118, 246)
		Me.btnCeOff.Name = "btnCeOff"
		Me.btnCeOff.Size = New System.Drawing.Size(104, 23)
		Me.btnCeOff.TabIndex = 73
		Me.btnCeOff.Text = "OFF時CEID取得"
		'
		'label6
		'
		Me.label6.Location = New System.Drawing.Point(10, 50)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(45, 17)
		Me.label6.TabIndex = 94
		Me.label6.Text = "ＡＬＣD"
		'
		'btnAltx
		'
		Me.btnAltx.Location = New System.Drawing.Point(118, 142)
		Me.btnAltx.Name = "btnAltx"
		Me.btnAltx.Size = New System.Drawing.Size(104, 23)
		Me.btnAltx.TabIndex = 71
		Me.btnAltx.Text = "ALTX取得"
		'
		'label3
		'
		Me.label3.Location = New System.Drawing.Point(185, 194)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(119, 17)
		Me.label3.TabIndex = 81
		Me.label3.Text = "対象ALID(個別/全部)"
		'
		'cbTarget
		'
		Me.cbTarget.Items.AddRange(New Object() {"個別ALID", "全ALID"})
		Me.cbTarget.Location = New System.Drawing.Point(198, 211)
		Me.cbTarget.Name = "cbTarget"
		Me.cbTarget.Size = New System.Drawing.Size(89, 20)
		Me.cbTarget.TabIndex = 79
		Me.cbTarget.Text = "comboBox1"
		'
		'btnName
		'
		Me.btnName.Location = New System.Drawing.Point(118, 113)
		Me.btnName.Name = "btnName"
		Me.btnName.Size = New System.Drawing.Size(104, 23)
		Me.btnName.TabIndex = 66
		Me.btnName.Text = "ｱﾗｰﾑ名取得"
		'
		'cbOnOff
		'
		Me.cbOnOff.Items.AddRange(New Object() {"OFF(0)", "ON(1)"})
		Me.cbOnOff.Location = New System.Drawing.Point(118, 174)
		Me.cbOnOff.Name = "cbOnOff"
		Me.cbOnOff.Size = New System.Drawing.Size(62, 20)
		Me.cbOnOff.TabIndex = 69
		Me.cbOnOff.Text = "OFF(0)"
		'
		'btnSetEnable
		'
		Me.btnSetEnable.Location = New System.Drawing.Point(6, 174)
		Me.btnSetEnable.Name = "btnSetEnable"
		Me.btnSetEnable.Size = New System.Drawing.Size(104, 23)
		Me.btnSetEnable.TabIndex = 88
		Me.btnSetEnable.Text = "有効/無効設定"
		'
		'btnCeOn
		'
		Me.btnCeOn.Location = New System.Drawing.Point(6, 249)
		Me.btnCeOn.Name = "btnCeOn"
		Me.btnCeOn.Size = New System.Drawing.Size(104, 23)
		Me.btnCeOn.TabIndex = 91
		Me.btnCeOn.Text = "ON時CEID取得"
		'
		'btnAlcd
		'
		Me.btnAlcd.Location = New System.Drawing.Point(6, 145)
		Me.btnAlcd.Name = "btnAlcd"
		Me.btnAlcd.Size = New System.Drawing.Size(104, 23)
		Me.btnAlcd.TabIndex = 90
		Me.btnAlcd.Text = "ALCD取得"
		'
		'btnGetEnabled
		'
		Me.btnGetEnabled.Location = New System.Drawing.Point(6, 220)
		Me.btnGetEnabled.Name = "btnGetEnabled"
		Me.btnGetEnabled.Size = New System.Drawing.Size(104, 23)
		Me.btnGetEnabled.TabIndex = 89
		Me.btnGetEnabled.Text = "有効/無効取得"
		'
		'btnQuit
		'
		Me.btnQuit.Location = New System.Drawing.Point(265, 406)
		Me.btnQuit.Name = "btnQuit"
		Me.btnQuit.Size = New System.Drawing.Size(44, 23)
		Me.btnQuit.TabIndex = 87
		Me.btnQuit.Text = "閉じる"
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(6, 24)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(56, 16)
		Me.label1.TabIndex = 84
		Me.label1.Text = "ALID選択"
		'
		'btnGetList
		'
		Me.btnGetList.Location = New System.Drawing.Point(6, 116)
		Me.btnGetList.Name = "btnGetList"
		Me.btnGetList.Size = New System.Drawing.Size(104, 23)
		Me.btnGetList.TabIndex = 86
		Me.btnGetList.Text = "IDﾘｽﾄ表示"
		'
		'cbId
		'
		Me.cbId.Location = New System.Drawing.Point(70, 24)
		Me.cbId.Name = "cbId"
		Me.cbId.Size = New System.Drawing.Size(168, 20)
		Me.cbId.TabIndex = 85
		Me.cbId.Text = "comboBox1"
		'
		'btnShowDgv
		'
		Me.btnShowDgv.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.btnShowDgv.Location = New System.Drawing.Point(8, 406)
		Me.btnShowDgv.Name = "btnShowDgv"
		Me.btnShowDgv.Size = New System.Drawing.Size(104, 23)
		Me.btnShowDgv.TabIndex = 94
		Me.btnShowDgv.Text = "情報一覧表"
		Me.btnShowDgv.UseVisualStyleBackColor = False
		'
		'formAL
		'
		Me.ClientSize = New System.Drawing.Size(319, 431)
		Me.Controls.Add(Me.btnShowDgv)
		Me.Controls.Add(Me.gbS5F1)
		Me.Controls.Add(Me.btnSetEnable)
		Me.Controls.Add(Me.btnCeOn)
		Me.Controls.Add(Me.btnAlcd)
		Me.Controls.Add(Me.btnGetEnabled)
		Me.Controls.Add(Me.btnQuit)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.btnGetList)
		Me.Controls.Add(Me.cbId)
		Me.Controls.Add(Me.grbInfo)
		Me.Name = "formAL"
		Me.gbS5F1.ResumeLayout(False)
		Me.gbS5F1.PerformLayout()
		Me.grbInfo.ResumeLayout(False)
		Me.grbInfo.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
End Class
