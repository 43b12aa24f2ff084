<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formCE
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
    Private components As System.ComponentModel.IContainer = Nothing

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.label7 = New System.Windows.Forms.Label()
        Me.cbBlock = New System.Windows.Forms.ComboBox()
        Me.grbS6F11 = New System.Windows.Forms.GroupBox()
        Me.label9 = New System.Windows.Forms.Label()
        Me.cbCeDisp = New System.Windows.Forms.ComboBox()
        Me.txtCount = New System.Windows.Forms.TextBox()
        Me.cbCeid = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.btnContS6F11 = New System.Windows.Forms.Button()
        Me.btnNEvent = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnGetContent = New System.Windows.Forms.Button()
        Me.cbTarget = New System.Windows.Forms.ComboBox()
        Me.cbOnOff = New System.Windows.Forms.ComboBox()
        Me.cbOrder = New System.Windows.Forms.ComboBox()
        Me.btnCount = New System.Windows.Forms.Button()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.getAllRpid = New System.Windows.Forms.Button()
        Me.btnGetRpid = New System.Windows.Forms.Button()
        Me.btnGetEnabled = New System.Windows.Forms.Button()
        Me.btnSetEnable = New System.Windows.Forms.Button()
        Me.btnName = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnGetList = New System.Windows.Forms.Button()
        Me.grbInfo = New System.Windows.Forms.GroupBox()
        Me.cbId = New System.Windows.Forms.ComboBox()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnShowDgv = New System.Windows.Forms.Button()
        Me.grbS6F11.SuspendLayout()
        Me.grbInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'label7
        '
        Me.label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.label7.Location = New System.Drawing.Point(120, 75)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(67, 17)
        Me.label7.TabIndex = 94
        Me.label7.Text = "送信ﾓｰﾄﾞ"
        '
        'cbBlock
        '
        Me.cbBlock.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbBlock.Items.AddRange(New Object() {"非ﾌﾞﾛｯｸﾓｰﾄﾞ", "ﾌﾞﾛｯｸﾓｰﾄﾞ"})
        Me.cbBlock.Location = New System.Drawing.Point(188, 72)
        Me.cbBlock.Name = "cbBlock"
        Me.cbBlock.Size = New System.Drawing.Size(90, 20)
        Me.cbBlock.TabIndex = 93
        '
        'grbS6F11
        '
        Me.grbS6F11.Controls.Add(Me.label7)
        Me.grbS6F11.Controls.Add(Me.cbBlock)
        Me.grbS6F11.Controls.Add(Me.label9)
        Me.grbS6F11.Controls.Add(Me.cbCeDisp)
        Me.grbS6F11.Controls.Add(Me.txtCount)
        Me.grbS6F11.Controls.Add(Me.cbCeid)
        Me.grbS6F11.Controls.Add(Me.label4)
        Me.grbS6F11.Controls.Add(Me.btnContS6F11)
        Me.grbS6F11.Controls.Add(Me.btnNEvent)
        Me.grbS6F11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grbS6F11.Location = New System.Drawing.Point(4, 223)
        Me.grbS6F11.Name = "grbS6F11"
        Me.grbS6F11.Size = New System.Drawing.Size(320, 99)
        Me.grbS6F11.TabIndex = 112
        Me.grbS6F11.TabStop = False
        Me.grbS6F11.Text = "イベント通知"
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(125, 49)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(60, 17)
        Me.label9.TabIndex = 73
        Me.label9.Text = "表示指定"
        '
        'cbCeDisp
        '
        Me.cbCeDisp.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbCeDisp.Items.AddRange(New Object() {" 簡単", " 詳細(V)"})
        Me.cbCeDisp.Location = New System.Drawing.Point(188, 46)
        Me.cbCeDisp.Name = "cbCeDisp"
        Me.cbCeDisp.Size = New System.Drawing.Size(72, 20)
        Me.cbCeDisp.TabIndex = 72
        '
        'txtCount
        '
        Me.txtCount.Location = New System.Drawing.Point(263, 47)
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Size = New System.Drawing.Size(49, 19)
        Me.txtCount.TabIndex = 17
        Me.txtCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbCeid
        '
        Me.cbCeid.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbCeid.Location = New System.Drawing.Point(160, 17)
        Me.cbCeid.Name = "cbCeid"
        Me.cbCeid.Size = New System.Drawing.Size(152, 20)
        Me.cbCeid.TabIndex = 4
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(128, 17)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(32, 16)
        Me.label4.TabIndex = 3
        Me.label4.Text = "ceid"
        '
        'btnContS6F11
        '
        Me.btnContS6F11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnContS6F11.Location = New System.Drawing.Point(8, 44)
        Me.btnContS6F11.Name = "btnContS6F11"
        Me.btnContS6F11.Size = New System.Drawing.Size(114, 23)
        Me.btnContS6F11.TabIndex = 2
        Me.btnContS6F11.Text = "連続送信開始"
        '
        'btnNEvent
        '
        Me.btnNEvent.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnNEvent.Location = New System.Drawing.Point(8, 17)
        Me.btnNEvent.Name = "btnNEvent"
        Me.btnNEvent.Size = New System.Drawing.Size(114, 23)
        Me.btnNEvent.TabIndex = 0
        Me.btnNEvent.Text = "ｲﾍﾞﾝﾄ通知(S6F11)"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(259, 19)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(47, 23)
        Me.btnRefresh.TabIndex = 96
        Me.btnRefresh.Text = "更新"
        '
        'btnGetContent
        '
        Me.btnGetContent.Location = New System.Drawing.Point(211, 184)
        Me.btnGetContent.Name = "btnGetContent"
        Me.btnGetContent.Size = New System.Drawing.Size(104, 23)
        Me.btnGetContent.TabIndex = 111
        Me.btnGetContent.Text = "CEｺﾝﾃﾝﾄ取得"
        '
        'cbTarget
        '
        Me.cbTarget.Items.AddRange(New Object() {"個別", "全部"})
        Me.cbTarget.Location = New System.Drawing.Point(140, 122)
        Me.cbTarget.Name = "cbTarget"
        Me.cbTarget.Size = New System.Drawing.Size(60, 20)
        Me.cbTarget.TabIndex = 110
        Me.cbTarget.Text = "comboBox1"
        '
        'cbOnOff
        '
        Me.cbOnOff.Items.AddRange(New Object() {"OFF(0)", "ON(1)"})
        Me.cbOnOff.Location = New System.Drawing.Point(137, 84)
        Me.cbOnOff.Name = "cbOnOff"
        Me.cbOnOff.Size = New System.Drawing.Size(60, 20)
        Me.cbOnOff.TabIndex = 61
        Me.cbOnOff.Text = "OFF(0)"
        '
        'cbOrder
        '
        Me.cbOrder.FormattingEnabled = True
        Me.cbOrder.Items.AddRange(New Object() {" 0", " 1", " 2", " 3", " 4", " 5", " 6", " 7", " 8", " 9", " 10", " 11", " 12", " 13", " 14", " 15"})
        Me.cbOrder.Location = New System.Drawing.Point(122, 169)
        Me.cbOrder.Name = "cbOrder"
        Me.cbOrder.Size = New System.Drawing.Size(62, 20)
        Me.cbOrder.TabIndex = 109
        '
        'btnCount
        '
        Me.btnCount.Location = New System.Drawing.Point(211, 150)
        Me.btnCount.Name = "btnCount"
        Me.btnCount.Size = New System.Drawing.Size(104, 23)
        Me.btnCount.TabIndex = 108
        Me.btnCount.Text = "ﾘﾝｸRP数取得"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(122, 150)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(80, 16)
        Me.label2.TabIndex = 107
        Me.label2.Text = "順位(0,1,2..)"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(6, 121)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(122, 15)
        Me.label3.TabIndex = 88
        Me.label3.Text = "ｲﾍﾞﾝﾄﾚﾎﾟｰﾄ有効/無効"
        '
        'getAllRpid
        '
        Me.getAllRpid.Location = New System.Drawing.Point(12, 184)
        Me.getAllRpid.Name = "getAllRpid"
        Me.getAllRpid.Size = New System.Drawing.Size(104, 23)
        Me.getAllRpid.TabIndex = 106
        Me.getAllRpid.Text = "全ﾘﾝｸRP取得"
        '
        'btnGetRpid
        '
        Me.btnGetRpid.Location = New System.Drawing.Point(12, 150)
        Me.btnGetRpid.Name = "btnGetRpid"
        Me.btnGetRpid.Size = New System.Drawing.Size(104, 23)
        Me.btnGetRpid.TabIndex = 105
        Me.btnGetRpid.Text = "ﾘﾝｸRP取得"
        '
        'btnGetEnabled
        '
        Me.btnGetEnabled.Location = New System.Drawing.Point(211, 90)
        Me.btnGetEnabled.Name = "btnGetEnabled"
        Me.btnGetEnabled.Size = New System.Drawing.Size(104, 23)
        Me.btnGetEnabled.TabIndex = 104
        Me.btnGetEnabled.Text = "有効/無効取得"
        '
        'btnSetEnable
        '
        Me.btnSetEnable.Location = New System.Drawing.Point(12, 88)
        Me.btnSetEnable.Name = "btnSetEnable"
        Me.btnSetEnable.Size = New System.Drawing.Size(104, 23)
        Me.btnSetEnable.TabIndex = 103
        Me.btnSetEnable.Text = "有効/無効設定"
        '
        'btnName
        '
        Me.btnName.Location = New System.Drawing.Point(211, 57)
        Me.btnName.Name = "btnName"
        Me.btnName.Size = New System.Drawing.Size(104, 23)
        Me.btnName.TabIndex = 102
        Me.btnName.Text = "CE名取得"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(279, 328)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(45, 23)
        Me.btnQuit.TabIndex = 101
        Me.btnQuit.Text = "閉じる"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(56, 16)
        Me.label1.TabIndex = 52
        Me.label1.Text = "CEID選択"
        '
        'btnGetList
        '
        Me.btnGetList.Location = New System.Drawing.Point(12, 57)
        Me.btnGetList.Name = "btnGetList"
        Me.btnGetList.Size = New System.Drawing.Size(104, 23)
        Me.btnGetList.TabIndex = 100
        Me.btnGetList.Text = "IDﾘｽﾄ表示"
        '
        'grbInfo
        '
        Me.grbInfo.Controls.Add(Me.cbId)
        Me.grbInfo.Controls.Add(Me.label1)
        Me.grbInfo.Controls.Add(Me.btnRefresh)
        Me.grbInfo.Controls.Add(Me.label3)
        Me.grbInfo.Controls.Add(Me.cbOnOff)
        Me.grbInfo.Location = New System.Drawing.Point(6, 6)
        Me.grbInfo.Name = "grbInfo"
        Me.grbInfo.Size = New System.Drawing.Size(320, 213)
        Me.grbInfo.TabIndex = 113
        Me.grbInfo.TabStop = False
        Me.grbInfo.Text = "情報操作"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(70, 21)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(168, 20)
        Me.cbId.TabIndex = 100
        Me.cbId.Text = "comboBox1"
        '
        'timer1
        '
        '
        'btnShowDgv
        '
        Me.btnShowDgv.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnShowDgv.Location = New System.Drawing.Point(12, 328)
        Me.btnShowDgv.Name = "btnShowDgv"
        Me.btnShowDgv.Size = New System.Drawing.Size(104, 23)
        Me.btnShowDgv.TabIndex = 114
        Me.btnShowDgv.Text = "情報一覧表"
        Me.btnShowDgv.UseVisualStyleBackColor = False
        '
        'formCE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 354)
        Me.Controls.Add(Me.btnShowDgv)
        Me.Controls.Add(Me.grbS6F11)
        Me.Controls.Add(Me.btnGetContent)
        Me.Controls.Add(Me.cbTarget)
        Me.Controls.Add(Me.cbOrder)
        Me.Controls.Add(Me.btnCount)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.getAllRpid)
        Me.Controls.Add(Me.btnGetRpid)
        Me.Controls.Add(Me.btnGetEnabled)
        Me.Controls.Add(Me.btnSetEnable)
        Me.Controls.Add(Me.btnName)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnGetList)
        Me.Controls.Add(Me.grbInfo)
        Me.Name = "formCE"
        Me.Text = "formCE"
        Me.grbS6F11.ResumeLayout(False)
        Me.grbS6F11.PerformLayout()
        Me.grbInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents cbBlock As System.Windows.Forms.ComboBox
    Friend WithEvents grbS6F11 As System.Windows.Forms.GroupBox
    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents cbCeDisp As System.Windows.Forms.ComboBox
    Private WithEvents txtCount As System.Windows.Forms.TextBox
    Friend WithEvents cbCeid As System.Windows.Forms.ComboBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents btnContS6F11 As System.Windows.Forms.Button
    Friend WithEvents btnNEvent As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnGetContent As System.Windows.Forms.Button
    Friend WithEvents cbTarget As System.Windows.Forms.ComboBox
    Friend WithEvents cbOnOff As System.Windows.Forms.ComboBox
    Friend WithEvents cbOrder As System.Windows.Forms.ComboBox
    Friend WithEvents btnCount As System.Windows.Forms.Button
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents getAllRpid As System.Windows.Forms.Button
    Friend WithEvents btnGetRpid As System.Windows.Forms.Button
    Friend WithEvents btnGetEnabled As System.Windows.Forms.Button
    Friend WithEvents btnSetEnable As System.Windows.Forms.Button
    Friend WithEvents btnName As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents btnGetList As System.Windows.Forms.Button
    Private WithEvents grbInfo As System.Windows.Forms.GroupBox
    Private WithEvents timer1 As System.Windows.Forms.Timer
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents btnShowDgv As System.Windows.Forms.Button
End Class
