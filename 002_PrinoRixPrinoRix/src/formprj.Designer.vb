<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formPRJ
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
        Me.label7 = New System.Windows.Forms.Label()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbPr = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.cbStart = New System.Windows.Forms.ComboBox()
        Me.cbCeid = New System.Windows.Forms.ComboBox()
        Me.cbMF = New System.Windows.Forms.ComboBox()
        Me.cbRcpid = New System.Windows.Forms.ComboBox()
        Me.cbState = New System.Windows.Forms.ComboBox()
        Me.label11 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.btnSetState = New System.Windows.Forms.Button()
        Me.btnDelIno = New System.Windows.Forms.Button()
        Me.btnGetInfo = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnSetInfo = New System.Windows.Forms.Button()
        Me.btnGetList = New System.Windows.Forms.Button()
        Me.btnAlloc = New System.Windows.Forms.Button()
        Me.cbId = New System.Windows.Forms.ComboBox()
        Me.btnGetState = New System.Windows.Forms.Button()
        Me.groupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbMid = New System.Windows.Forms.ComboBox()
        Me.label21 = New System.Windows.Forms.Label()
        Me.label22 = New System.Windows.Forms.Label()
        Me.txtMidCount = New System.Windows.Forms.TextBox()
        Me.groupBox4 = New System.Windows.Forms.GroupBox()
        Me.cbCarid = New System.Windows.Forms.ComboBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.txtCarCount = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.groupBox1.SuspendLayout()
        Me.groupBox5.SuspendLayout()
        Me.groupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 107)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(108, 20)
        Me.label7.TabIndex = 97
        Me.label7.Text = "prprocessstart"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.cbPr)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.cbStart)
        Me.groupBox1.Controls.Add(Me.cbCeid)
        Me.groupBox1.Controls.Add(Me.cbMF)
        Me.groupBox1.Controls.Add(Me.cbRcpid)
        Me.groupBox1.Controls.Add(Me.cbState)
        Me.groupBox1.Controls.Add(Me.label11)
        Me.groupBox1.Controls.Add(Me.label7)
        Me.groupBox1.Controls.Add(Me.label8)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Location = New System.Drawing.Point(174, 42)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(179, 202)
        Me.groupBox1.TabIndex = 162
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "設定情報"
        '
        'cbPr
        '
        Me.cbPr.Items.AddRange(New Object() {"0", "1"})
        Me.cbPr.Location = New System.Drawing.Point(115, 55)
        Me.cbPr.Name = "cbPr"
        Me.cbPr.Size = New System.Drawing.Size(47, 20)
        Me.cbPr.TabIndex = 174
        Me.cbPr.Text = "comboBox1"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(8, 55)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(88, 20)
        Me.label3.TabIndex = 173
        Me.label3.Text = "prrecipemethod"
        '
        'cbStart
        '
        Me.cbStart.Items.AddRange(New Object() {"0", "1"})
        Me.cbStart.Location = New System.Drawing.Point(115, 107)
        Me.cbStart.Name = "cbStart"
        Me.cbStart.Size = New System.Drawing.Size(47, 20)
        Me.cbStart.TabIndex = 172
        Me.cbStart.Text = "comboBox1"
        '
        'cbCeid
        '
        Me.cbCeid.Location = New System.Drawing.Point(43, 145)
        Me.cbCeid.Name = "cbCeid"
        Me.cbCeid.Size = New System.Drawing.Size(119, 20)
        Me.cbCeid.TabIndex = 171
        Me.cbCeid.Text = "comboBox1"
        '
        'cbMF
        '
        Me.cbMF.Items.AddRange(New Object() {"CARRIER (13)", "MATERIAL (14)", "OTHERS (0)"})
        Me.cbMF.Location = New System.Drawing.Point(49, 23)
        Me.cbMF.Name = "cbMF"
        Me.cbMF.Size = New System.Drawing.Size(113, 20)
        Me.cbMF.TabIndex = 170
        '
        'cbRcpid
        '
        Me.cbRcpid.Location = New System.Drawing.Point(49, 81)
        Me.cbRcpid.Name = "cbRcpid"
        Me.cbRcpid.Size = New System.Drawing.Size(113, 20)
        Me.cbRcpid.TabIndex = 169
        '
        'cbState
        '
        Me.cbState.Location = New System.Drawing.Point(64, 171)
        Me.cbState.Name = "cbState"
        Me.cbState.Size = New System.Drawing.Size(98, 20)
        Me.cbState.TabIndex = 168
        Me.cbState.Text = "comboBox1"
        '
        'label11
        '
        Me.label11.Location = New System.Drawing.Point(8, 172)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(34, 16)
        Me.label11.TabIndex = 167
        Me.label11.Text = "State"
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(8, 146)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(64, 16)
        Me.label8.TabIndex = 95
        Me.label8.Text = "ceid"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(8, 82)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(64, 16)
        Me.label6.TabIndex = 89
        Me.label6.Text = "ﾚｼﾋﾟID"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 24)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(64, 16)
        Me.label2.TabIndex = 81
        Me.label2.Text = "mf"
        '
        'btnSetState
        '
        Me.btnSetState.Location = New System.Drawing.Point(52, 160)
        Me.btnSetState.Name = "btnSetState"
        Me.btnSetState.Size = New System.Drawing.Size(104, 23)
        Me.btnSetState.TabIndex = 158
        Me.btnSetState.Text = "State設定"
        '
        'btnDelIno
        '
        Me.btnDelIno.Location = New System.Drawing.Point(52, 131)
        Me.btnDelIno.Name = "btnDelIno"
        Me.btnDelIno.Size = New System.Drawing.Size(104, 23)
        Me.btnDelIno.TabIndex = 156
        Me.btnDelIno.Text = "PRJID削除"
        '
        'btnGetInfo
        '
        Me.btnGetInfo.Location = New System.Drawing.Point(50, 102)
        Me.btnGetInfo.Name = "btnGetInfo"
        Me.btnGetInfo.Size = New System.Drawing.Size(104, 23)
        Me.btnGetInfo.TabIndex = 154
        Me.btnGetInfo.Text = "PRJ情報取得"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(50, 9)
        Me.label1.Name = "label1"
        Me.label1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.label1.Size = New System.Drawing.Size(55, 16)
        Me.label1.TabIndex = 146
        Me.label1.Text = "PrjID選択"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(335, 332)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(48, 20)
        Me.btnQuit.TabIndex = 167
        Me.btnQuit.Text = "閉じる"
        '
        'btnSetInfo
        '
        Me.btnSetInfo.Location = New System.Drawing.Point(50, 74)
        Me.btnSetInfo.Name = "btnSetInfo"
        Me.btnSetInfo.Size = New System.Drawing.Size(104, 23)
        Me.btnSetInfo.TabIndex = 152
        Me.btnSetInfo.Text = "PRJ情報設定"
        '
        'btnGetList
        '
        Me.btnGetList.Location = New System.Drawing.Point(52, 219)
        Me.btnGetList.Name = "btnGetList"
        Me.btnGetList.Size = New System.Drawing.Size(104, 23)
        Me.btnGetList.TabIndex = 150
        Me.btnGetList.Text = "IDﾘｽﾄ表示"
        '
        'btnAlloc
        '
        Me.btnAlloc.Location = New System.Drawing.Point(50, 42)
        Me.btnAlloc.Name = "btnAlloc"
        Me.btnAlloc.Size = New System.Drawing.Size(104, 24)
        Me.btnAlloc.TabIndex = 151
        Me.btnAlloc.Text = "新規ID割り当て"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(106, 9)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(152, 20)
        Me.cbId.TabIndex = 147
        Me.cbId.Text = "comboBox1"
        '
        'btnGetState
        '
        Me.btnGetState.Location = New System.Drawing.Point(52, 189)
        Me.btnGetState.Name = "btnGetState"
        Me.btnGetState.Size = New System.Drawing.Size(104, 23)
        Me.btnGetState.TabIndex = 160
        Me.btnGetState.Text = "State取得"
        '
        'groupBox5
        '
        Me.groupBox5.Controls.Add(Me.cbMid)
        Me.groupBox5.Controls.Add(Me.label21)
        Me.groupBox5.Controls.Add(Me.label22)
        Me.groupBox5.Controls.Add(Me.txtMidCount)
        Me.groupBox5.Location = New System.Drawing.Point(205, 250)
        Me.groupBox5.Name = "groupBox5"
        Me.groupBox5.Size = New System.Drawing.Size(178, 72)
        Me.groupBox5.TabIndex = 173
        Me.groupBox5.TabStop = False
        Me.groupBox5.Text = "MF=14 Material"
        '
        'cbMid
        '
        Me.cbMid.Location = New System.Drawing.Point(54, 43)
        Me.cbMid.Name = "cbMid"
        Me.cbMid.Size = New System.Drawing.Size(113, 20)
        Me.cbMid.TabIndex = 150
        '
        'label21
        '
        Me.label21.Location = New System.Drawing.Point(13, 44)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(35, 19)
        Me.label21.TabIndex = 96
        Me.label21.Text = "MID"
        '
        'label22
        '
        Me.label22.Location = New System.Drawing.Point(11, 20)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(55, 15)
        Me.label22.TabIndex = 95
        Me.label22.Text = "MID数"
        '
        'txtMidCount
        '
        Me.txtMidCount.Location = New System.Drawing.Point(75, 19)
        Me.txtMidCount.Name = "txtMidCount"
        Me.txtMidCount.Size = New System.Drawing.Size(48, 19)
        Me.txtMidCount.TabIndex = 93
        Me.txtMidCount.Text = "25"
        Me.txtMidCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'groupBox4
        '
        Me.groupBox4.Controls.Add(Me.cbCarid)
        Me.groupBox4.Controls.Add(Me.label5)
        Me.groupBox4.Controls.Add(Me.txtCarCount)
        Me.groupBox4.Controls.Add(Me.label4)
        Me.groupBox4.Location = New System.Drawing.Point(10, 250)
        Me.groupBox4.Name = "groupBox4"
        Me.groupBox4.Size = New System.Drawing.Size(178, 72)
        Me.groupBox4.TabIndex = 172
        Me.groupBox4.TabStop = False
        Me.groupBox4.Text = "MF=13 Carrier"
        '
        'cbCarid
        '
        Me.cbCarid.Location = New System.Drawing.Point(63, 43)
        Me.cbCarid.Name = "cbCarid"
        Me.cbCarid.Size = New System.Drawing.Size(113, 20)
        Me.cbCarid.TabIndex = 149
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(13, 43)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(46, 17)
        Me.label5.TabIndex = 91
        Me.label5.Text = "ｷｬﾘｱID"
        '
        'txtCarCount
        '
        Me.txtCarCount.Location = New System.Drawing.Point(69, 19)
        Me.txtCarCount.Name = "txtCarCount"
        Me.txtCarCount.Size = New System.Drawing.Size(48, 19)
        Me.txtCarCount.TabIndex = 90
        Me.txtCarCount.Text = "1"
        Me.txtCarCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(13, 19)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(64, 16)
        Me.label4.TabIndex = 89
        Me.label4.Text = "ｷｬﾘｱ数"
        '
        'formPRJ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 356)
        Me.Controls.Add(Me.groupBox5)
        Me.Controls.Add(Me.groupBox4)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.btnSetState)
        Me.Controls.Add(Me.btnDelIno)
        Me.Controls.Add(Me.btnGetInfo)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnSetInfo)
        Me.Controls.Add(Me.btnGetList)
        Me.Controls.Add(Me.btnAlloc)
        Me.Controls.Add(Me.cbId)
        Me.Controls.Add(Me.btnGetState)
        Me.Name = "formPRJ"
        Me.Text = "formPRJ"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox5.ResumeLayout(False)
        Me.groupBox5.PerformLayout()
        Me.groupBox4.ResumeLayout(False)
        Me.groupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents btnSetState As System.Windows.Forms.Button
    Friend WithEvents btnDelIno As System.Windows.Forms.Button
    Friend WithEvents btnGetInfo As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnSetInfo As System.Windows.Forms.Button
    Friend WithEvents btnGetList As System.Windows.Forms.Button
    Friend WithEvents btnAlloc As System.Windows.Forms.Button
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetState As System.Windows.Forms.Button
    Friend WithEvents cbState As System.Windows.Forms.ComboBox
    Friend WithEvents label11 As System.Windows.Forms.Label
    Private groupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents label21 As System.Windows.Forms.Label
    Friend WithEvents label22 As System.Windows.Forms.Label
    Friend WithEvents txtMidCount As System.Windows.Forms.TextBox
    Private groupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCarid As System.Windows.Forms.ComboBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents txtCarCount As System.Windows.Forms.TextBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents cbRcpid As System.Windows.Forms.ComboBox
    Friend WithEvents cbMF As System.Windows.Forms.ComboBox
    Friend WithEvents cbMid As System.Windows.Forms.ComboBox
    Friend WithEvents cbCeid As System.Windows.Forms.ComboBox
    Friend WithEvents cbStart As System.Windows.Forms.ComboBox
    Friend WithEvents cbPr As System.Windows.Forms.ComboBox
    Friend WithEvents label3 As System.Windows.Forms.Label
End Class
