Partial Class formDebug
    Inherits System.Windows.Forms.Form

    Private WithEvents btnClearAllCount As System.Windows.Forms.Button
    Private WithEvents toolTip1 As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer
    Private WithEvents btnNEQ As System.Windows.Forms.Button
    Private WithEvents btnResetFile As System.Windows.Forms.Button
    Private WithEvents txtLog As System.Windows.Forms.TextBox
    Private WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents btnUse As System.Windows.Forms.Button
    Private WithEvents btnAllCount As System.Windows.Forms.Button
    Private WithEvents btnCount As System.Windows.Forms.Button
    Private WithEvents btnEnableAll As System.Windows.Forms.Button
    Private WithEvents btnDisableAll As System.Windows.Forms.Button
    Private WithEvents btnSet As System.Windows.Forms.Button
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents cbEnable As System.Windows.Forms.ComboBox
    Private WithEvents cbDbgX As System.Windows.Forms.ComboBox
    Private WithEvents btnErase As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button
    Private WithEvents ckClassLogN As System.Windows.Forms.CheckBox
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents ckGemLibSendQ As System.Windows.Forms.CheckBox
    Private WithEvents groupBox3 As System.Windows.Forms.GroupBox
    Private WithEvents ckEngineMemLeakCheck As System.Windows.Forms.CheckBox
    Private WithEvents ckClassLogD As System.Windows.Forms.CheckBox
    Private WithEvents ckDshdr2Socket As System.Windows.Forms.CheckBox
    Private WithEvents ckGemLibRecvQ As System.Windows.Forms.CheckBox
    Private WithEvents ckClassLog As System.Windows.Forms.CheckBox

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formDebug))
        Me.btnClearAllCount = New System.Windows.Forms.Button()
        Me.btnNEQ = New System.Windows.Forms.Button()
        Me.btnResetFile = New System.Windows.Forms.Button()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnUse = New System.Windows.Forms.Button()
        Me.btnAllCount = New System.Windows.Forms.Button()
        Me.btnCount = New System.Windows.Forms.Button()
        Me.btnEnableAll = New System.Windows.Forms.Button()
        Me.btnDisableAll = New System.Windows.Forms.Button()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cbEnable = New System.Windows.Forms.ComboBox()
        Me.cbDbgX = New System.Windows.Forms.ComboBox()
        Me.btnErase = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ckClassLogN = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ckGemLibSendQ = New System.Windows.Forms.CheckBox()
        Me.groupBox3 = New System.Windows.Forms.GroupBox()
        Me.ckClassLog = New System.Windows.Forms.CheckBox()
        Me.ckEngineMemLeakCheck = New System.Windows.Forms.CheckBox()
        Me.ckClassLogD = New System.Windows.Forms.CheckBox()
        Me.ckDshdr2Socket = New System.Windows.Forms.CheckBox()
        Me.ckGemLibRecvQ = New System.Windows.Forms.CheckBox()
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.groupBox1.SuspendLayout
        Me.groupBox3.SuspendLayout
        Me.SuspendLayout
        '
        'btnClearAllCount
        '
        Me.btnClearAllCount.Location = New System.Drawing.Point(118, 65)
        Me.btnClearAllCount.Name = "btnClearAllCount"
        Me.btnClearAllCount.Size = New System.Drawing.Size(101, 23)
        Me.btnClearAllCount.TabIndex = 11
        Me.btnClearAllCount.Text = "全ｸﾗｽｶｳﾝﾄｸﾘｱ"
        Me.toolTip1.SetToolTip(Me.btnClearAllCount, "全ｸﾗｽのﾄﾚｽｶｳﾝﾄを 0 にします。")
        Me.btnClearAllCount.UseVisualStyleBackColor = true
        '
        'btnNEQ
        '
        Me.btnNEQ.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.btnNEQ.Location = New System.Drawing.Point(31, 195)
        Me.btnNEQ.Name = "btnNEQ"
        Me.btnNEQ.Size = New System.Drawing.Size(172, 23)
        Me.btnNEQ.TabIndex = 10
        Me.btnNEQ.Text = "new/disｶｳﾝﾄ不一致表示"
        Me.toolTip1.SetToolTip(Me.btnNEQ, "ConstructとDisposeのカウントが一致しないクラスの情報を表示します。")
        Me.btnNEQ.UseVisualStyleBackColor = true
        '
        'btnResetFile
        '
        Me.btnResetFile.Location = New System.Drawing.Point(190, 237)
        Me.btnResetFile.Name = "btnResetFile"
        Me.btnResetFile.Size = New System.Drawing.Size(83, 23)
        Me.btnResetFile.TabIndex = 14
        Me.btnResetFile.Text = "ﾌｧｲﾙ・ﾘｾｯﾄ"
        Me.toolTip1.SetToolTip(Me.btnResetFile, "Logﾌｧｲﾙ debug.logを空にします。")
        Me.btnResetFile.UseVisualStyleBackColor = true
        '
        'txtLog
        '
        Me.txtLog.Font = New System.Drawing.Font("ＭＳ 明朝", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.txtLog.Location = New System.Drawing.Point(0, 266)
        Me.txtLog.Multiline = true
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(423, 400)
        Me.txtLog.TabIndex = 12
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.btnClearAllCount)
        Me.groupBox1.Controls.Add(Me.btnNEQ)
        Me.groupBox1.Controls.Add(Me.btnUse)
        Me.groupBox1.Controls.Add(Me.btnAllCount)
        Me.groupBox1.Controls.Add(Me.btnCount)
        Me.groupBox1.Controls.Add(Me.btnEnableAll)
        Me.groupBox1.Controls.Add(Me.btnDisableAll)
        Me.groupBox1.Controls.Add(Me.btnSet)
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Controls.Add(Me.cbEnable)
        Me.groupBox1.Controls.Add(Me.cbDbgX)
        Me.groupBox1.Location = New System.Drawing.Point(0, 2)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(225, 229)
        Me.groupBox1.TabIndex = 11
        Me.groupBox1.TabStop = false
        Me.groupBox1.Text = "生成/消滅ﾄﾚｰｽOn/Off設定、ｶｳﾝﾄ表示"
        '
        'btnUse
        '
        Me.btnUse.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.btnUse.Location = New System.Drawing.Point(31, 162)
        Me.btnUse.Name = "btnUse"
        Me.btnUse.Size = New System.Drawing.Size(172, 23)
        Me.btnUse.TabIndex = 9
        Me.btnUse.Text = "ｸﾗｽ使用実績ｶｳﾝﾄ表示"
        Me.toolTip1.SetToolTip(Me.btnUse, "使用（Construct）されたｸﾗｽの実績ｶｳﾝﾄ数を表示します。")
        Me.btnUse.UseVisualStyleBackColor = true
        '
        'btnAllCount
        '
        Me.btnAllCount.Location = New System.Drawing.Point(118, 129)
        Me.btnAllCount.Name = "btnAllCount"
        Me.btnAllCount.Size = New System.Drawing.Size(101, 22)
        Me.btnAllCount.TabIndex = 8
        Me.btnAllCount.Text = "全ｶｳﾝﾄ表示"
        Me.toolTip1.SetToolTip(Me.btnAllCount, "全ｸﾗｽのﾄﾚｰｽｶｳﾝﾄを表示します。")
        Me.btnAllCount.UseVisualStyleBackColor = true
        '
        'btnCount
        '
        Me.btnCount.Location = New System.Drawing.Point(6, 128)
        Me.btnCount.Name = "btnCount"
        Me.btnCount.Size = New System.Drawing.Size(101, 23)
        Me.btnCount.TabIndex = 7
        Me.btnCount.Text = "個別ｶｳﾝﾄ表示"
        Me.toolTip1.SetToolTip(Me.btnCount, "ｸﾗｽ名選択 で選択されたｸﾗｽのﾄﾚｰｽｶｳﾝﾄを表示します。")
        Me.btnCount.UseVisualStyleBackColor = true
        '
        'btnEnableAll
        '
        Me.btnEnableAll.Location = New System.Drawing.Point(6, 97)
        Me.btnEnableAll.Name = "btnEnableAll"
        Me.btnEnableAll.Size = New System.Drawing.Size(101, 23)
        Me.btnEnableAll.TabIndex = 6
        Me.btnEnableAll.Text = "全ﾄﾚｰｽ表示On"
        Me.toolTip1.SetToolTip(Me.btnEnableAll, "全ｸﾗｽのﾄﾚｰｽを有効にします。")
        Me.btnEnableAll.UseVisualStyleBackColor = true
        '
        'btnDisableAll
        '
        Me.btnDisableAll.Location = New System.Drawing.Point(118, 97)
        Me.btnDisableAll.Name = "btnDisableAll"
        Me.btnDisableAll.Size = New System.Drawing.Size(101, 23)
        Me.btnDisableAll.TabIndex = 5
        Me.btnDisableAll.Text = "全ﾄﾚｰｽ表示Off"
        Me.toolTip1.SetToolTip(Me.btnDisableAll, "全ｸﾗｽのﾄﾚｰｽを無効にします。")
        Me.btnDisableAll.UseVisualStyleBackColor = true
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(6, 65)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(101, 23)
        Me.btnSet.TabIndex = 3
        Me.btnSet.Text = "個別ﾄﾚｰｽ設定"
        Me.toolTip1.SetToolTip(Me.btnSet, "ｸﾗｽ名選択で選択されているｸﾗｽの有効/無効を設定します。")
        Me.btnSet.UseVisualStyleBackColor = true
        '
        'label1
        '
        Me.label1.AutoSize = true
        Me.label1.Location = New System.Drawing.Point(15, 21)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(62, 12)
        Me.label1.TabIndex = 2
        Me.label1.Text = "ｸﾗｽ名選択"
        '
        'cbEnable
        '
        Me.cbEnable.FormattingEnabled = true
        Me.cbEnable.Items.AddRange(New Object() {"Disabled", "Enabled"})
        Me.cbEnable.Location = New System.Drawing.Point(152, 36)
        Me.cbEnable.Name = "cbEnable"
        Me.cbEnable.Size = New System.Drawing.Size(68, 20)
        Me.cbEnable.TabIndex = 1
        '
        'cbDbgX
        '
        Me.cbDbgX.FormattingEnabled = true
        Me.cbDbgX.Location = New System.Drawing.Point(6, 36)
        Me.cbDbgX.Name = "cbDbgX"
        Me.cbDbgX.Size = New System.Drawing.Size(140, 20)
        Me.cbDbgX.TabIndex = 0
        '
        'btnErase
        '
        Me.btnErase.Location = New System.Drawing.Point(6, 237)
        Me.btnErase.Name = "btnErase"
        Me.btnErase.Size = New System.Drawing.Size(54, 23)
        Me.btnErase.TabIndex = 13
        Me.btnErase.Text = "メモ消去"
        Me.btnErase.UseVisualStyleBackColor = true
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(361, 237)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(59, 23)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = true
        '
        'ckClassLogN
        '
        Me.ckClassLogN.AutoSize = true
        Me.ckClassLogN.Location = New System.Drawing.Point(6, 21)
        Me.ckClassLogN.Name = "ckClassLogN"
        Me.ckClassLogN.Size = New System.Drawing.Size(126, 16)
        Me.ckClassLogN.TabIndex = 5
        Me.ckClassLogN.Text = "ｸﾗｽ・ﾄﾚｰｽ・ﾛｸﾞ記録"
        Me.ckClassLogN.UseVisualStyleBackColor = true
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(6, 200)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(59, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "確定"
        Me.btnOK.UseVisualStyleBackColor = true
        Me.btnOK.Visible = false
        '
        'ckGemLibSendQ
        '
        Me.ckGemLibSendQ.AutoSize = true
        Me.ckGemLibSendQ.Location = New System.Drawing.Point(6, 84)
        Me.ckGemLibSendQ.Name = "ckGemLibSendQ"
        Me.ckGemLibSendQ.Size = New System.Drawing.Size(159, 16)
        Me.ckGemLibSendQ.TabIndex = 6
        Me.ckGemLibSendQ.Text = "DshEng4 送信ｷｭｰﾛｸﾞ記録"
        Me.ckGemLibSendQ.UseVisualStyleBackColor = true
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.ckClassLog)
        Me.groupBox3.Controls.Add(Me.ckEngineMemLeakCheck)
        Me.groupBox3.Controls.Add(Me.btnOK)
        Me.groupBox3.Controls.Add(Me.ckClassLogD)
        Me.groupBox3.Controls.Add(Me.ckDshdr2Socket)
        Me.groupBox3.Controls.Add(Me.ckGemLibRecvQ)
        Me.groupBox3.Controls.Add(Me.ckGemLibSendQ)
        Me.groupBox3.Controls.Add(Me.ckClassLogN)
        Me.groupBox3.Location = New System.Drawing.Point(228, 2)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(194, 229)
        Me.groupBox3.TabIndex = 10
        Me.groupBox3.TabStop = false
        Me.groupBox3.Text = " Debug Option Setting"
        Me.toolTip1.SetToolTip(Me.groupBox3, "ﾁｪｯｸされたものが有効です。")
        '
        'ckClassLog
        '
        Me.ckClassLog.AutoSize = true
        Me.ckClassLog.Location = New System.Drawing.Point(6, 178)
        Me.ckClassLog.Name = "ckClassLog"
        Me.ckClassLog.Size = New System.Drawing.Size(148, 16)
        Me.ckClassLog.TabIndex = 11
        Me.ckClassLog.Text = "ｸﾗｽﾗｲﾌﾞﾗﾘ処理ログ表示"
        Me.ckClassLog.UseVisualStyleBackColor = true
        '
        'ckEngineMemLeakCheck
        '
        Me.ckEngineMemLeakCheck.AutoSize = true
        Me.ckEngineMemLeakCheck.Location = New System.Drawing.Point(6, 156)
        Me.ckEngineMemLeakCheck.Name = "ckEngineMemLeakCheck"
        Me.ckEngineMemLeakCheck.Size = New System.Drawing.Size(161, 16)
        Me.ckEngineMemLeakCheck.TabIndex = 10
        Me.ckEngineMemLeakCheck.Text = "ｴﾝｼﾞﾝ・ﾒﾓﾘ・ﾘｰｸ・ﾁｪｯｸﾓｰﾄﾞ"
        Me.ckEngineMemLeakCheck.UseVisualStyleBackColor = true
        '
        'ckClassLogD
        '
        Me.ckClassLogD.AutoSize = true
        Me.ckClassLogD.Location = New System.Drawing.Point(6, 43)
        Me.ckClassLogD.Name = "ckClassLogD"
        Me.ckClassLogD.Size = New System.Drawing.Size(126, 16)
        Me.ckClassLogD.TabIndex = 9
        Me.ckClassLogD.Text = "ｸﾗｽ・ﾄﾚｰｽ・ﾛｸﾞ表示"
        Me.ckClassLogD.UseVisualStyleBackColor = true
        '
        'ckDshdr2Socket
        '
        Me.ckDshdr2Socket.AutoSize = true
        Me.ckDshdr2Socket.Location = New System.Drawing.Point(6, 128)
        Me.ckDshdr2Socket.Name = "ckDshdr2Socket"
        Me.ckDshdr2Socket.Size = New System.Drawing.Size(186, 16)
        Me.ckDshdr2Socket.TabIndex = 8
        Me.ckDshdr2Socket.Text = "Dshdr2ｿｹｯﾄ送受信ﾃﾞｰﾀﾛｸﾞ記録"
        Me.ckDshdr2Socket.UseVisualStyleBackColor = true
        '
        'ckGemLibRecvQ
        '
        Me.ckGemLibRecvQ.AutoSize = true
        Me.ckGemLibRecvQ.Location = New System.Drawing.Point(6, 106)
        Me.ckGemLibRecvQ.Name = "ckGemLibRecvQ"
        Me.ckGemLibRecvQ.Size = New System.Drawing.Size(159, 16)
        Me.ckGemLibRecvQ.TabIndex = 7
        Me.ckGemLibRecvQ.Text = "DshEng4 受信ｷｭｰﾛｸﾞ記録"
        Me.ckGemLibRecvQ.UseVisualStyleBackColor = true
        '
        'formDebug
        '
        Me.ClientSize = New System.Drawing.Size(423, 669)
        Me.Controls.Add(Me.btnResetFile)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.btnErase)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.groupBox3)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "formDebug"
        Me.Text = "クラス・トレース情報の参照/設定とオプション設定"
        Me.groupBox1.ResumeLayout(false)
        Me.groupBox1.PerformLayout
        Me.groupBox3.ResumeLayout(false)
        Me.groupBox3.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

    End Sub
End Class
