<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formMonitor
    Inherits System.Windows.Forms.Form

    'Form はコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCount = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.OpenDlg = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.btnTMsg = New System.Windows.Forms.Button()
        Me.btnAuto = New System.Windows.Forms.Button()
        Me.btnRemote = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.labFw21 = New System.Windows.Forms.Label()
        Me.labFw11 = New System.Windows.Forms.Label()
        Me.labFw22 = New System.Windows.Forms.Label()
        Me.labFw12 = New System.Windows.Forms.Label()
        Me.txtPt2 = New System.Windows.Forms.Label()
        Me.txtPt1 = New System.Windows.Forms.Label()
        Me.txtDock2 = New System.Windows.Forms.Label()
        Me.txtDock1 = New System.Windows.Forms.Label()
        Me.txtWork = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.btnManual = New System.Windows.Forms.Button()
        Me.btnLocal = New System.Windows.Forms.Button()
        Me.btnOffline = New System.Windows.Forms.Button()
        Me.btnUnload = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.btnOnline = New System.Windows.Forms.Button()
        Me.btnCloseFoup = New System.Windows.Forms.Button()
        Me.btnLoad2 = New System.Windows.Forms.Button()
        Me.btnProcEnd = New System.Windows.Forms.Button()
        Me.btnLoad1 = New System.Windows.Forms.Button()
        Me.btnLoadEnd = New System.Windows.Forms.Button()
        Me.btnVerifyId = New System.Windows.Forms.Button()
        Me.btnOpenFoup = New System.Windows.Forms.Button()
        Me.btnSlotMap = New System.Windows.Forms.Button()
        Me.btnProcStart = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.txtAlarm = New System.Windows.Forms.TextBox()
        Me.label23 = New System.Windows.Forms.Label()
        Me.label22 = New System.Windows.Forms.Label()
        Me.txtAcc = New System.Windows.Forms.TextBox()
        Me.txtControl = New System.Windows.Forms.TextBox()
        Me.txtCjId = New System.Windows.Forms.TextBox()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.txtUsage = New System.Windows.Forms.TextBox()
        Me.txtPrjId = New System.Windows.Forms.TextBox()
        Me.txtPPID = New System.Windows.Forms.TextBox()
        Me.cbCarId = New System.Windows.Forms.ComboBox()
        Me.label19 = New System.Windows.Forms.Label()
        Me.label18 = New System.Windows.Forms.Label()
        Me.label16 = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.label20 = New System.Windows.Forms.Label()
        Me.label21 = New System.Windows.Forms.Label()
        Me.label17 = New System.Windows.Forms.Label()
        Me.txtTMsg = New System.Windows.Forms.TextBox()
        Me.label12 = New System.Windows.Forms.Label()
        Me.txtCTime = New System.Windows.Forms.TextBox()
        Me.timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(240, 403)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 210
        Me.Label9.Text = "処理済み回数"
        '
        'txtCount
        '
        Me.txtCount.Location = New System.Drawing.Point(328, 401)
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Size = New System.Drawing.Size(56, 19)
        Me.txtCount.TabIndex = 209
        Me.txtCount.Text = "0"
        Me.txtCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Lime
        Me.Label4.Location = New System.Drawing.Point(63, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(273, 23)
        Me.Label4.TabIndex = 204
        Me.Label4.Text = "画面左下の WP処理開始 ボタンのクリックで始めます。"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtNote
        '
        Me.txtNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNote.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNote.ForeColor = System.Drawing.Color.Red
        Me.txtNote.Location = New System.Drawing.Point(80, 39)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(304, 20)
        Me.txtNote.TabIndex = 178
        Me.txtNote.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnConfirm
        '
        Me.btnConfirm.BackColor = System.Drawing.SystemColors.Control
        Me.btnConfirm.Location = New System.Drawing.Point(8, 510)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(72, 23)
        Me.btnConfirm.TabIndex = 175
        Me.btnConfirm.Text = "ｱﾗｰﾑ確認"
        Me.btnConfirm.UseVisualStyleBackColor = False
        '
        'btnTMsg
        '
        Me.btnTMsg.BackColor = System.Drawing.SystemColors.Control
        Me.btnTMsg.Location = New System.Drawing.Point(8, 481)
        Me.btnTMsg.Name = "btnTMsg"
        Me.btnTMsg.Size = New System.Drawing.Size(80, 23)
        Me.btnTMsg.TabIndex = 173
        Me.btnTMsg.Text = "端末ﾒｯｾｰｼﾞ"
        Me.btnTMsg.UseVisualStyleBackColor = False
        '
        'btnAuto
        '
        Me.btnAuto.BackColor = System.Drawing.SystemColors.Control
        Me.btnAuto.Location = New System.Drawing.Point(8, 426)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(80, 23)
        Me.btnAuto.TabIndex = 171
        Me.btnAuto.Text = "AUTO"
        Me.btnAuto.UseVisualStyleBackColor = False
        '
        'btnRemote
        '
        Me.btnRemote.BackColor = System.Drawing.SystemColors.Control
        Me.btnRemote.Location = New System.Drawing.Point(192, 372)
        Me.btnRemote.Name = "btnRemote"
        Me.btnRemote.Size = New System.Drawing.Size(80, 23)
        Me.btnRemote.TabIndex = 169
        Me.btnRemote.Text = "REMOTE"
        Me.btnRemote.UseVisualStyleBackColor = False
        '
        'groupBox1
        '
        Me.groupBox1.BackColor = System.Drawing.Color.Navy
        Me.groupBox1.Controls.Add(Me.labFw21)
        Me.groupBox1.Controls.Add(Me.labFw11)
        Me.groupBox1.Controls.Add(Me.labFw22)
        Me.groupBox1.Controls.Add(Me.labFw12)
        Me.groupBox1.Controls.Add(Me.txtPt2)
        Me.groupBox1.Controls.Add(Me.txtPt1)
        Me.groupBox1.Controls.Add(Me.txtDock2)
        Me.groupBox1.Controls.Add(Me.txtDock1)
        Me.groupBox1.Controls.Add(Me.txtWork)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Location = New System.Drawing.Point(96, 63)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(192, 160)
        Me.groupBox1.TabIndex = 177
        Me.groupBox1.TabStop = False
        '
        'labFw21
        '
        Me.labFw21.BackColor = System.Drawing.Color.Silver
        Me.labFw21.Location = New System.Drawing.Point(128, 120)
        Me.labFw21.Name = "labFw21"
        Me.labFw21.Size = New System.Drawing.Size(24, 16)
        Me.labFw21.TabIndex = 10
        Me.labFw21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labFw11
        '
        Me.labFw11.BackColor = System.Drawing.Color.Silver
        Me.labFw11.Location = New System.Drawing.Point(40, 120)
        Me.labFw11.Name = "labFw11"
        Me.labFw11.Size = New System.Drawing.Size(24, 16)
        Me.labFw11.TabIndex = 9
        Me.labFw11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labFw22
        '
        Me.labFw22.BackColor = System.Drawing.Color.Silver
        Me.labFw22.Location = New System.Drawing.Point(128, 88)
        Me.labFw22.Name = "labFw22"
        Me.labFw22.Size = New System.Drawing.Size(24, 16)
        Me.labFw22.TabIndex = 8
        Me.labFw22.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labFw12
        '
        Me.labFw12.BackColor = System.Drawing.Color.Silver
        Me.labFw12.Location = New System.Drawing.Point(40, 88)
        Me.labFw12.Name = "labFw12"
        Me.labFw12.Size = New System.Drawing.Size(24, 16)
        Me.labFw12.TabIndex = 7
        Me.labFw12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtPt2
        '
        Me.txtPt2.BackColor = System.Drawing.Color.White
        Me.txtPt2.Location = New System.Drawing.Point(104, 136)
        Me.txtPt2.Name = "txtPt2"
        Me.txtPt2.Size = New System.Drawing.Size(72, 16)
        Me.txtPt2.TabIndex = 6
        Me.txtPt2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPt1
        '
        Me.txtPt1.BackColor = System.Drawing.Color.White
        Me.txtPt1.Location = New System.Drawing.Point(16, 136)
        Me.txtPt1.Name = "txtPt1"
        Me.txtPt1.Size = New System.Drawing.Size(72, 16)
        Me.txtPt1.TabIndex = 5
        Me.txtPt1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDock2
        '
        Me.txtDock2.BackColor = System.Drawing.Color.White
        Me.txtDock2.Location = New System.Drawing.Point(104, 104)
        Me.txtDock2.Name = "txtDock2"
        Me.txtDock2.Size = New System.Drawing.Size(72, 16)
        Me.txtDock2.TabIndex = 4
        Me.txtDock2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDock1
        '
        Me.txtDock1.BackColor = System.Drawing.Color.White
        Me.txtDock1.Location = New System.Drawing.Point(16, 104)
        Me.txtDock1.Name = "txtDock1"
        Me.txtDock1.Size = New System.Drawing.Size(72, 16)
        Me.txtDock1.TabIndex = 3
        Me.txtDock1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtWork
        '
        Me.txtWork.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtWork.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtWork.Location = New System.Drawing.Point(16, 56)
        Me.txtWork.Name = "txtWork"
        Me.txtWork.Size = New System.Drawing.Size(160, 32)
        Me.txtWork.TabIndex = 2
        Me.txtWork.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label3
        '
        Me.label3.BackColor = System.Drawing.Color.Black
        Me.label3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.label3.Location = New System.Drawing.Point(16, 40)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(160, 16)
        Me.label3.TabIndex = 1
        Me.label3.Text = "Work"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.label2.Location = New System.Drawing.Point(24, 16)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(136, 16)
        Me.label2.TabIndex = 0
        Me.label2.Text = "半導体製造装置"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnManual
        '
        Me.btnManual.BackColor = System.Drawing.SystemColors.Control
        Me.btnManual.Location = New System.Drawing.Point(96, 426)
        Me.btnManual.Name = "btnManual"
        Me.btnManual.Size = New System.Drawing.Size(80, 23)
        Me.btnManual.TabIndex = 172
        Me.btnManual.Text = "MANUAL"
        Me.btnManual.UseVisualStyleBackColor = False
        '
        'btnLocal
        '
        Me.btnLocal.BackColor = System.Drawing.SystemColors.Control
        Me.btnLocal.Location = New System.Drawing.Point(288, 372)
        Me.btnLocal.Name = "btnLocal"
        Me.btnLocal.Size = New System.Drawing.Size(80, 23)
        Me.btnLocal.TabIndex = 170
        Me.btnLocal.Text = "LOCAL"
        Me.btnLocal.UseVisualStyleBackColor = False
        '
        'btnOffline
        '
        Me.btnOffline.BackColor = System.Drawing.SystemColors.Control
        Me.btnOffline.Location = New System.Drawing.Point(96, 372)
        Me.btnOffline.Name = "btnOffline"
        Me.btnOffline.Size = New System.Drawing.Size(80, 23)
        Me.btnOffline.TabIndex = 168
        Me.btnOffline.Text = "OFFLINE"
        Me.btnOffline.UseVisualStyleBackColor = False
        '
        'btnUnload
        '
        Me.btnUnload.BackColor = System.Drawing.SystemColors.Control
        Me.btnUnload.Location = New System.Drawing.Point(304, 207)
        Me.btnUnload.Name = "btnUnload"
        Me.btnUnload.Size = New System.Drawing.Size(80, 23)
        Me.btnUnload.TabIndex = 167
        Me.btnUnload.Text = "搬出開始"
        Me.btnUnload.UseVisualStyleBackColor = False
        '
        'btnOnline
        '
        Me.btnOnline.BackColor = System.Drawing.SystemColors.Control
        Me.btnOnline.Location = New System.Drawing.Point(8, 372)
        Me.btnOnline.Name = "btnOnline"
        Me.btnOnline.Size = New System.Drawing.Size(80, 23)
        Me.btnOnline.TabIndex = 166
        Me.btnOnline.Text = "ONLINE"
        Me.btnOnline.UseVisualStyleBackColor = False
        '
        'btnCloseFoup
        '
        Me.btnCloseFoup.BackColor = System.Drawing.SystemColors.Control
        Me.btnCloseFoup.Location = New System.Drawing.Point(304, 143)
        Me.btnCloseFoup.Name = "btnCloseFoup"
        Me.btnCloseFoup.Size = New System.Drawing.Size(80, 23)
        Me.btnCloseFoup.TabIndex = 165
        Me.btnCloseFoup.Text = "FOUP閉"
        Me.btnCloseFoup.UseVisualStyleBackColor = False
        '
        'btnLoad2
        '
        Me.btnLoad2.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoad2.Location = New System.Drawing.Point(208, 239)
        Me.btnLoad2.Name = "btnLoad2"
        Me.btnLoad2.Size = New System.Drawing.Size(64, 23)
        Me.btnLoad2.TabIndex = 164
        Me.btnLoad2.Text = "ﾛｰﾄﾞ開始"
        Me.btnLoad2.UseVisualStyleBackColor = False
        '
        'btnProcEnd
        '
        Me.btnProcEnd.BackColor = System.Drawing.SystemColors.Control
        Me.btnProcEnd.Location = New System.Drawing.Point(304, 79)
        Me.btnProcEnd.Name = "btnProcEnd"
        Me.btnProcEnd.Size = New System.Drawing.Size(80, 23)
        Me.btnProcEnd.TabIndex = 163
        Me.btnProcEnd.Text = "処理終了"
        Me.btnProcEnd.UseVisualStyleBackColor = False
        '
        'btnLoad1
        '
        Me.btnLoad1.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoad1.Location = New System.Drawing.Point(112, 239)
        Me.btnLoad1.Name = "btnLoad1"
        Me.btnLoad1.Size = New System.Drawing.Size(64, 23)
        Me.btnLoad1.TabIndex = 162
        Me.btnLoad1.Text = "ﾛｰﾄﾞ開始"
        Me.btnLoad1.UseVisualStyleBackColor = False
        '
        'btnLoadEnd
        '
        Me.btnLoadEnd.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoadEnd.Location = New System.Drawing.Point(8, 207)
        Me.btnLoadEnd.Name = "btnLoadEnd"
        Me.btnLoadEnd.Size = New System.Drawing.Size(80, 23)
        Me.btnLoadEnd.TabIndex = 161
        Me.btnLoadEnd.Text = "ﾛｰﾄﾞ終了"
        Me.btnLoadEnd.UseVisualStyleBackColor = False
        '
        'btnVerifyId
        '
        Me.btnVerifyId.BackColor = System.Drawing.SystemColors.Control
        Me.btnVerifyId.Location = New System.Drawing.Point(8, 175)
        Me.btnVerifyId.Name = "btnVerifyId"
        Me.btnVerifyId.Size = New System.Drawing.Size(80, 23)
        Me.btnVerifyId.TabIndex = 160
        Me.btnVerifyId.Text = "CarID照合"
        Me.btnVerifyId.UseVisualStyleBackColor = False
        '
        'btnOpenFoup
        '
        Me.btnOpenFoup.BackColor = System.Drawing.SystemColors.Control
        Me.btnOpenFoup.Location = New System.Drawing.Point(8, 143)
        Me.btnOpenFoup.Name = "btnOpenFoup"
        Me.btnOpenFoup.Size = New System.Drawing.Size(80, 23)
        Me.btnOpenFoup.TabIndex = 159
        Me.btnOpenFoup.Text = "FOUP開"
        Me.btnOpenFoup.UseVisualStyleBackColor = False
        '
        'btnSlotMap
        '
        Me.btnSlotMap.BackColor = System.Drawing.SystemColors.Control
        Me.btnSlotMap.Location = New System.Drawing.Point(8, 111)
        Me.btnSlotMap.Name = "btnSlotMap"
        Me.btnSlotMap.Size = New System.Drawing.Size(80, 23)
        Me.btnSlotMap.TabIndex = 158
        Me.btnSlotMap.Text = "SMap照合"
        Me.btnSlotMap.UseVisualStyleBackColor = False
        '
        'btnProcStart
        '
        Me.btnProcStart.BackColor = System.Drawing.SystemColors.Control
        Me.btnProcStart.Location = New System.Drawing.Point(8, 79)
        Me.btnProcStart.Name = "btnProcStart"
        Me.btnProcStart.Size = New System.Drawing.Size(80, 23)
        Me.btnProcStart.TabIndex = 157
        Me.btnProcStart.Text = "処理開始"
        Me.btnProcStart.UseVisualStyleBackColor = False
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.label1.Location = New System.Drawing.Point(16, 39)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(64, 16)
        Me.label1.TabIndex = 179
        Me.label1.Text = "処理状態"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAlarm
        '
        Me.txtAlarm.ForeColor = System.Drawing.Color.Red
        Me.txtAlarm.Location = New System.Drawing.Point(88, 457)
        Me.txtAlarm.Name = "txtAlarm"
        Me.txtAlarm.Size = New System.Drawing.Size(296, 19)
        Me.txtAlarm.TabIndex = 199
        '
        'label23
        '
        Me.label23.BackColor = System.Drawing.Color.Red
        Me.label23.ForeColor = System.Drawing.Color.White
        Me.label23.Location = New System.Drawing.Point(8, 457)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(80, 16)
        Me.label23.TabIndex = 198
        Me.label23.Text = "ｱﾗｰﾑ"
        Me.label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label22
        '
        Me.label22.BackColor = System.Drawing.Color.Black
        Me.label22.ForeColor = System.Drawing.Color.White
        Me.label22.Location = New System.Drawing.Point(8, 402)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(80, 16)
        Me.label22.TabIndex = 197
        Me.label22.Text = "ｱｸｾｽﾓｰﾄﾞ"
        Me.label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAcc
        '
        Me.txtAcc.Location = New System.Drawing.Point(87, 402)
        Me.txtAcc.Name = "txtAcc"
        Me.txtAcc.Size = New System.Drawing.Size(118, 19)
        Me.txtAcc.TabIndex = 196
        Me.txtAcc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtControl
        '
        Me.txtControl.Location = New System.Drawing.Point(83, 348)
        Me.txtControl.Name = "txtControl"
        Me.txtControl.Size = New System.Drawing.Size(120, 19)
        Me.txtControl.TabIndex = 195
        Me.txtControl.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtCjId
        '
        Me.txtCjId.Location = New System.Drawing.Point(280, 323)
        Me.txtCjId.Name = "txtCjId"
        Me.txtCjId.Size = New System.Drawing.Size(100, 19)
        Me.txtCjId.TabIndex = 194
        Me.txtCjId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(280, 297)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(100, 19)
        Me.txtLocation.TabIndex = 193
        Me.txtLocation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtUsage
        '
        Me.txtUsage.Location = New System.Drawing.Point(280, 269)
        Me.txtUsage.Name = "txtUsage"
        Me.txtUsage.Size = New System.Drawing.Size(100, 19)
        Me.txtUsage.TabIndex = 192
        Me.txtUsage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPrjId
        '
        Me.txtPrjId.Location = New System.Drawing.Point(83, 323)
        Me.txtPrjId.Name = "txtPrjId"
        Me.txtPrjId.Size = New System.Drawing.Size(100, 19)
        Me.txtPrjId.TabIndex = 191
        Me.txtPrjId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPPID
        '
        Me.txtPPID.Location = New System.Drawing.Point(83, 297)
        Me.txtPPID.Name = "txtPPID"
        Me.txtPPID.Size = New System.Drawing.Size(100, 19)
        Me.txtPPID.TabIndex = 190
        Me.txtPPID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbCarId
        '
        Me.cbCarId.Location = New System.Drawing.Point(83, 269)
        Me.cbCarId.Name = "cbCarId"
        Me.cbCarId.Size = New System.Drawing.Size(112, 20)
        Me.cbCarId.TabIndex = 189
        '
        'label19
        '
        Me.label19.BackColor = System.Drawing.Color.Black
        Me.label19.ForeColor = System.Drawing.Color.White
        Me.label19.Location = New System.Drawing.Point(200, 323)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(80, 16)
        Me.label19.TabIndex = 188
        Me.label19.Text = "CJobID"
        Me.label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label18
        '
        Me.label18.BackColor = System.Drawing.Color.Black
        Me.label18.ForeColor = System.Drawing.Color.White
        Me.label18.Location = New System.Drawing.Point(8, 323)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(80, 16)
        Me.label18.TabIndex = 184
        Me.label18.Text = "PrJobID"
        Me.label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label16
        '
        Me.label16.BackColor = System.Drawing.Color.Black
        Me.label16.ForeColor = System.Drawing.Color.White
        Me.label16.Location = New System.Drawing.Point(8, 297)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(80, 16)
        Me.label16.TabIndex = 183
        Me.label16.Text = "RCPID"
        Me.label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label15
        '
        Me.label15.BackColor = System.Drawing.Color.Black
        Me.label15.ForeColor = System.Drawing.Color.White
        Me.label15.Location = New System.Drawing.Point(8, 269)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(80, 16)
        Me.label15.TabIndex = 182
        Me.label15.Text = "CarrierID"
        Me.label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label14
        '
        Me.label14.BackColor = System.Drawing.Color.Black
        Me.label14.ForeColor = System.Drawing.Color.White
        Me.label14.Location = New System.Drawing.Point(216, 223)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(48, 16)
        Me.label14.TabIndex = 181
        Me.label14.Text = "ﾎﾟｰﾄ-2"
        Me.label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label13
        '
        Me.label13.BackColor = System.Drawing.Color.Black
        Me.label13.ForeColor = System.Drawing.Color.White
        Me.label13.Location = New System.Drawing.Point(120, 223)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(48, 16)
        Me.label13.TabIndex = 180
        Me.label13.Text = "ﾎﾟｰﾄ-1"
        Me.label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label20
        '
        Me.label20.BackColor = System.Drawing.Color.Black
        Me.label20.ForeColor = System.Drawing.Color.White
        Me.label20.Location = New System.Drawing.Point(200, 297)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(80, 16)
        Me.label20.TabIndex = 187
        Me.label20.Text = "Location"
        Me.label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label21
        '
        Me.label21.BackColor = System.Drawing.Color.Black
        Me.label21.ForeColor = System.Drawing.Color.White
        Me.label21.Location = New System.Drawing.Point(200, 269)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(80, 16)
        Me.label21.TabIndex = 186
        Me.label21.Text = "Usage"
        Me.label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label17
        '
        Me.label17.BackColor = System.Drawing.Color.Black
        Me.label17.ForeColor = System.Drawing.Color.White
        Me.label17.Location = New System.Drawing.Point(8, 348)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(80, 16)
        Me.label17.TabIndex = 185
        Me.label17.Text = "ｺﾝﾄﾛｰﾙ"
        Me.label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTMsg
        '
        Me.txtTMsg.Location = New System.Drawing.Point(88, 481)
        Me.txtTMsg.Name = "txtTMsg"
        Me.txtTMsg.Size = New System.Drawing.Size(296, 19)
        Me.txtTMsg.TabIndex = 200
        Me.txtTMsg.Text = "This is a test message."
        '
        'label12
        '
        Me.label12.Location = New System.Drawing.Point(240, 430)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(64, 16)
        Me.label12.TabIndex = 219
        Me.label12.Text = "ｻｲｸﾙ時間"
        '
        'txtCTime
        '
        Me.txtCTime.Location = New System.Drawing.Point(303, 430)
        Me.txtCTime.Name = "txtCTime"
        Me.txtCTime.Size = New System.Drawing.Size(81, 19)
        Me.txtCTime.TabIndex = 218
        Me.txtCTime.Text = "0"
        Me.txtCTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'formMonitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 537)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.txtCTime)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtCount)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.btnConfirm)
        Me.Controls.Add(Me.btnTMsg)
        Me.Controls.Add(Me.btnAuto)
        Me.Controls.Add(Me.btnRemote)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.btnManual)
        Me.Controls.Add(Me.btnLocal)
        Me.Controls.Add(Me.btnOffline)
        Me.Controls.Add(Me.btnUnload)
        Me.Controls.Add(Me.btnOnline)
        Me.Controls.Add(Me.btnCloseFoup)
        Me.Controls.Add(Me.btnLoad2)
        Me.Controls.Add(Me.btnProcEnd)
        Me.Controls.Add(Me.btnLoad1)
        Me.Controls.Add(Me.btnLoadEnd)
        Me.Controls.Add(Me.btnVerifyId)
        Me.Controls.Add(Me.btnOpenFoup)
        Me.Controls.Add(Me.btnSlotMap)
        Me.Controls.Add(Me.btnProcStart)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.txtAlarm)
        Me.Controls.Add(Me.label23)
        Me.Controls.Add(Me.label22)
        Me.Controls.Add(Me.txtAcc)
        Me.Controls.Add(Me.txtControl)
        Me.Controls.Add(Me.txtCjId)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.txtUsage)
        Me.Controls.Add(Me.txtPrjId)
        Me.Controls.Add(Me.txtPPID)
        Me.Controls.Add(Me.cbCarId)
        Me.Controls.Add(Me.label19)
        Me.Controls.Add(Me.label18)
        Me.Controls.Add(Me.label16)
        Me.Controls.Add(Me.label15)
        Me.Controls.Add(Me.label14)
        Me.Controls.Add(Me.label13)
        Me.Controls.Add(Me.label20)
        Me.Controls.Add(Me.label21)
        Me.Controls.Add(Me.label17)
        Me.Controls.Add(Me.txtTMsg)
        Me.Name = "formMonitor"
        Me.Text = "WP 自動シミュレーション"
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtCount As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents OpenDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnConfirm As System.Windows.Forms.Button
    Friend WithEvents btnTMsg As System.Windows.Forms.Button
    Friend WithEvents btnAuto As System.Windows.Forms.Button
    Friend WithEvents btnRemote As System.Windows.Forms.Button
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents labFw21 As System.Windows.Forms.Label
    Friend WithEvents labFw11 As System.Windows.Forms.Label
    Friend WithEvents labFw22 As System.Windows.Forms.Label
    Friend WithEvents labFw12 As System.Windows.Forms.Label
    Friend WithEvents txtPt2 As System.Windows.Forms.Label
    Friend WithEvents txtPt1 As System.Windows.Forms.Label
    Friend WithEvents txtDock2 As System.Windows.Forms.Label
    Friend WithEvents txtDock1 As System.Windows.Forms.Label
    Friend WithEvents txtWork As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents btnManual As System.Windows.Forms.Button
    Friend WithEvents btnLocal As System.Windows.Forms.Button
    Friend WithEvents btnOffline As System.Windows.Forms.Button
    Friend WithEvents btnUnload As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents btnOnline As System.Windows.Forms.Button
    Friend WithEvents btnCloseFoup As System.Windows.Forms.Button
    Friend WithEvents btnLoad2 As System.Windows.Forms.Button
    Friend WithEvents btnProcEnd As System.Windows.Forms.Button
    Friend WithEvents btnLoad1 As System.Windows.Forms.Button
    Friend WithEvents btnLoadEnd As System.Windows.Forms.Button
    Friend WithEvents btnVerifyId As System.Windows.Forms.Button
    Friend WithEvents btnOpenFoup As System.Windows.Forms.Button
    Friend WithEvents btnSlotMap As System.Windows.Forms.Button
    Friend WithEvents btnProcStart As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents txtAlarm As System.Windows.Forms.TextBox
    Friend WithEvents label23 As System.Windows.Forms.Label
    Friend WithEvents label22 As System.Windows.Forms.Label
    Friend WithEvents txtAcc As System.Windows.Forms.TextBox
    Friend WithEvents txtControl As System.Windows.Forms.TextBox
    Friend WithEvents txtCjId As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtUsage As System.Windows.Forms.TextBox
    Friend WithEvents txtPrjId As System.Windows.Forms.TextBox
    Friend WithEvents txtPPID As System.Windows.Forms.TextBox
    Friend WithEvents cbCarId As System.Windows.Forms.ComboBox
    Friend WithEvents label19 As System.Windows.Forms.Label
    Friend WithEvents label18 As System.Windows.Forms.Label
    Friend WithEvents label16 As System.Windows.Forms.Label
    Friend WithEvents label15 As System.Windows.Forms.Label
    Friend WithEvents label14 As System.Windows.Forms.Label
    Friend WithEvents label13 As System.Windows.Forms.Label
    Friend WithEvents label20 As System.Windows.Forms.Label
    Friend WithEvents label21 As System.Windows.Forms.Label
    Friend WithEvents label17 As System.Windows.Forms.Label
    Friend WithEvents txtTMsg As System.Windows.Forms.TextBox
    Friend WithEvents label12 As System.Windows.Forms.Label
    Friend WithEvents txtCTime As System.Windows.Forms.TextBox
    Friend WithEvents timer3 As System.Windows.Forms.Timer

End Class
