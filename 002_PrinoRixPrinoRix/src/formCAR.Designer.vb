Partial Class formCAR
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
        Me.txtSlotPos = New System.Windows.Forms.TextBox
        Me.label12 = New System.Windows.Forms.Label
        Me.label11 = New System.Windows.Forms.Label
        Me.btnQuit = New System.Windows.Forms.Button
        Me.txtSubstid = New System.Windows.Forms.TextBox
        Me.txtMid = New System.Windows.Forms.TextBox
        Me.txtSlotCount = New System.Windows.Forms.TextBox
        Me.txtUsage = New System.Windows.Forms.TextBox
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.txtAccStatus = New System.Windows.Forms.TextBox
        Me.txtMapStatus = New System.Windows.Forms.TextBox
        Me.txtIdStatus = New System.Windows.Forms.TextBox
        Me.btnGetAccStatus = New System.Windows.Forms.Button
        Me.btnSetAccStatus = New System.Windows.Forms.Button
        Me.btnGetSlotMap = New System.Windows.Forms.Button
        Me.btnSetSlotMap = New System.Windows.Forms.Button
        Me.btnGetUsage = New System.Windows.Forms.Button
        Me.btnSetUsage = New System.Windows.Forms.Button
        Me.btnGetLocation = New System.Windows.Forms.Button
        Me.btnSetLocation = New System.Windows.Forms.Button
        Me.btnGetMapStatus = New System.Windows.Forms.Button
        Me.btnSetMapStatus = New System.Windows.Forms.Button
        Me.btnGetState = New System.Windows.Forms.Button
        Me.btnSetIdState = New System.Windows.Forms.Button
        Me.btnDelIno = New System.Windows.Forms.Button
        Me.btnGetInfo = New System.Windows.Forms.Button
        Me.btnSetInfo = New System.Windows.Forms.Button
        Me.btnAlloc = New System.Windows.Forms.Button
        Me.btnGetList = New System.Windows.Forms.Button
        Me.label8 = New System.Windows.Forms.Label
        Me.label9 = New System.Windows.Forms.Label
        Me.label10 = New System.Windows.Forms.Label
        Me.label7 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.cbId = New System.Windows.Forms.ComboBox
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtSlotPos
        '
        Me.txtSlotPos.Location = New System.Drawing.Point(112, 482)
        Me.txtSlotPos.Name = "txtSlotPos"
        Me.txtSlotPos.Size = New System.Drawing.Size(32, 19)
        Me.txtSlotPos.TabIndex = 387
        Me.txtSlotPos.Text = "0"
        Me.txtSlotPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label12
        '
        Me.label12.Location = New System.Drawing.Point(16, 482)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(96, 16)
        Me.label12.TabIndex = 386
        Me.label12.Text = "slot pos(1,2...,25)"
        '
        'label11
        '
        Me.label11.Location = New System.Drawing.Point(285, 174)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(40, 16)
        Me.label11.TabIndex = 385
        Me.label11.Text = "slot id"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(309, 482)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(56, 24)
        Me.btnQuit.TabIndex = 384
        Me.btnQuit.Text = "閉じる"
        '
        'txtSubstid
        '
        Me.txtSubstid.Location = New System.Drawing.Point(216, 119)
        Me.txtSubstid.Name = "txtSubstid"
        Me.txtSubstid.Size = New System.Drawing.Size(80, 19)
        Me.txtSubstid.TabIndex = 322
        Me.txtSubstid.Text = "K1234"
        '
        'txtMid
        '
        Me.txtMid.Location = New System.Drawing.Point(64, 119)
        Me.txtMid.Name = "txtMid"
        Me.txtMid.Size = New System.Drawing.Size(80, 19)
        Me.txtMid.TabIndex = 320
        Me.txtMid.Text = "K1234"
        '
        'txtSlotCount
        '
        Me.txtSlotCount.Location = New System.Drawing.Point(64, 149)
        Me.txtSlotCount.Name = "txtSlotCount"
        Me.txtSlotCount.Size = New System.Drawing.Size(80, 19)
        Me.txtSlotCount.TabIndex = 318
        Me.txtSlotCount.Text = "0"
        Me.txtSlotCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUsage
        '
        Me.txtUsage.Location = New System.Drawing.Point(64, 94)
        Me.txtUsage.Name = "txtUsage"
        Me.txtUsage.Size = New System.Drawing.Size(80, 19)
        Me.txtUsage.TabIndex = 316
        Me.txtUsage.Text = "PRODUCT"
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(216, 97)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(80, 19)
        Me.txtLocation.TabIndex = 314
        Me.txtLocation.Text = "SOURCE"
        '
        'txtAccStatus
        '
        Me.txtAccStatus.Location = New System.Drawing.Point(64, 63)
        Me.txtAccStatus.Name = "txtAccStatus"
        Me.txtAccStatus.Size = New System.Drawing.Size(80, 19)
        Me.txtAccStatus.TabIndex = 312
        Me.txtAccStatus.Text = "0"
        Me.txtAccStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMapStatus
        '
        Me.txtMapStatus.Location = New System.Drawing.Point(216, 38)
        Me.txtMapStatus.Name = "txtMapStatus"
        Me.txtMapStatus.Size = New System.Drawing.Size(80, 19)
        Me.txtMapStatus.TabIndex = 310
        Me.txtMapStatus.Text = "0"
        Me.txtMapStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtIdStatus
        '
        Me.txtIdStatus.Location = New System.Drawing.Point(64, 38)
        Me.txtIdStatus.Name = "txtIdStatus"
        Me.txtIdStatus.Size = New System.Drawing.Size(80, 19)
        Me.txtIdStatus.TabIndex = 308
        Me.txtIdStatus.Text = "0"
        Me.txtIdStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnGetAccStatus
        '
        Me.btnGetAccStatus.Location = New System.Drawing.Point(120, 398)
        Me.btnGetAccStatus.Name = "btnGetAccStatus"
        Me.btnGetAccStatus.Size = New System.Drawing.Size(104, 23)
        Me.btnGetAccStatus.TabIndex = 353
        Me.btnGetAccStatus.Text = "AccStatus取得"
        '
        'btnSetAccStatus
        '
        Me.btnSetAccStatus.Location = New System.Drawing.Point(8, 398)
        Me.btnSetAccStatus.Name = "btnSetAccStatus"
        Me.btnSetAccStatus.Size = New System.Drawing.Size(104, 23)
        Me.btnSetAccStatus.TabIndex = 351
        Me.btnSetAccStatus.Text = "AccStatus設定"
        '
        'btnGetSlotMap
        '
        Me.btnGetSlotMap.Location = New System.Drawing.Point(120, 438)
        Me.btnGetSlotMap.Name = "btnGetSlotMap"
        Me.btnGetSlotMap.Size = New System.Drawing.Size(104, 23)
        Me.btnGetSlotMap.TabIndex = 349
        Me.btnGetSlotMap.Text = "SlotMap取得"
        '
        'btnSetSlotMap
        '
        Me.btnSetSlotMap.Location = New System.Drawing.Point(8, 438)
        Me.btnSetSlotMap.Name = "btnSetSlotMap"
        Me.btnSetSlotMap.Size = New System.Drawing.Size(104, 23)
        Me.btnSetSlotMap.TabIndex = 347
        Me.btnSetSlotMap.Text = "SlotMap設定"
        '
        'btnGetUsage
        '
        Me.btnGetUsage.Location = New System.Drawing.Point(120, 365)
        Me.btnGetUsage.Name = "btnGetUsage"
        Me.btnGetUsage.Size = New System.Drawing.Size(104, 23)
        Me.btnGetUsage.TabIndex = 345
        Me.btnGetUsage.Text = "Usage取得"
        '
        'btnSetUsage
        '
        Me.btnSetUsage.Location = New System.Drawing.Point(8, 365)
        Me.btnSetUsage.Name = "btnSetUsage"
        Me.btnSetUsage.Size = New System.Drawing.Size(104, 23)
        Me.btnSetUsage.TabIndex = 343
        Me.btnSetUsage.Text = "Usage設定"
        '
        'btnGetLocation
        '
        Me.btnGetLocation.Location = New System.Drawing.Point(120, 334)
        Me.btnGetLocation.Name = "btnGetLocation"
        Me.btnGetLocation.Size = New System.Drawing.Size(104, 23)
        Me.btnGetLocation.TabIndex = 341
        Me.btnGetLocation.Text = "Location取得"
        '
        'btnSetLocation
        '
        Me.btnSetLocation.Location = New System.Drawing.Point(8, 334)
        Me.btnSetLocation.Name = "btnSetLocation"
        Me.btnSetLocation.Size = New System.Drawing.Size(104, 23)
        Me.btnSetLocation.TabIndex = 339
        Me.btnSetLocation.Text = "Location設定"
        '
        'btnGetMapStatus
        '
        Me.btnGetMapStatus.Location = New System.Drawing.Point(120, 302)
        Me.btnGetMapStatus.Name = "btnGetMapStatus"
        Me.btnGetMapStatus.Size = New System.Drawing.Size(104, 23)
        Me.btnGetMapStatus.TabIndex = 337
        Me.btnGetMapStatus.Text = "MapStatus取得"
        '
        'btnSetMapStatus
        '
        Me.btnSetMapStatus.Location = New System.Drawing.Point(8, 302)
        Me.btnSetMapStatus.Name = "btnSetMapStatus"
        Me.btnSetMapStatus.Size = New System.Drawing.Size(104, 23)
        Me.btnSetMapStatus.TabIndex = 335
        Me.btnSetMapStatus.Text = "SetMapStatus設定"
        '
        'btnGetState
        '
        Me.btnGetState.Location = New System.Drawing.Point(120, 273)
        Me.btnGetState.Name = "btnGetState"
        Me.btnGetState.Size = New System.Drawing.Size(104, 23)
        Me.btnGetState.TabIndex = 333
        Me.btnGetState.Text = "IdStatus取得"
        '
        'btnSetIdState
        '
        Me.btnSetIdState.Location = New System.Drawing.Point(8, 270)
        Me.btnSetIdState.Name = "btnSetIdState"
        Me.btnSetIdState.Size = New System.Drawing.Size(104, 23)
        Me.btnSetIdState.TabIndex = 331
        Me.btnSetIdState.Text = "IdStatus設定"
        '
        'btnDelIno
        '
        Me.btnDelIno.Location = New System.Drawing.Point(8, 238)
        Me.btnDelIno.Name = "btnDelIno"
        Me.btnDelIno.Size = New System.Drawing.Size(104, 23)
        Me.btnDelIno.TabIndex = 329
        Me.btnDelIno.Text = "ｷｬﾘｱID削除"
        '
        'btnGetInfo
        '
        Me.btnGetInfo.Location = New System.Drawing.Point(120, 206)
        Me.btnGetInfo.Name = "btnGetInfo"
        Me.btnGetInfo.Size = New System.Drawing.Size(104, 23)
        Me.btnGetInfo.TabIndex = 327
        Me.btnGetInfo.Text = "ｷｬﾘｱ情報取得"
        '
        'btnSetInfo
        '
        Me.btnSetInfo.Location = New System.Drawing.Point(8, 206)
        Me.btnSetInfo.Name = "btnSetInfo"
        Me.btnSetInfo.Size = New System.Drawing.Size(104, 23)
        Me.btnSetInfo.TabIndex = 325
        Me.btnSetInfo.Text = "ｷｬﾘｱ情報設定"
        '
        'btnAlloc
        '
        Me.btnAlloc.Location = New System.Drawing.Point(8, 174)
        Me.btnAlloc.Name = "btnAlloc"
        Me.btnAlloc.Size = New System.Drawing.Size(104, 24)
        Me.btnAlloc.TabIndex = 324
        Me.btnAlloc.Text = "新規ID割り当て"
        '
        'btnGetList
        '
        Me.btnGetList.Location = New System.Drawing.Point(120, 174)
        Me.btnGetList.Name = "btnGetList"
        Me.btnGetList.Size = New System.Drawing.Size(104, 23)
        Me.btnGetList.TabIndex = 323
        Me.btnGetList.Text = "IDﾘｽﾄ表示"
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(160, 119)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(64, 16)
        Me.label8.TabIndex = 321
        Me.label8.Text = "SubstId"
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(8, 119)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(32, 16)
        Me.label9.TabIndex = 319
        Me.label9.Text = "Mid"
        '
        'label10
        '
        Me.label10.Location = New System.Drawing.Point(8, 149)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(56, 16)
        Me.label10.TabIndex = 317
        Me.label10.Text = "SlotCount"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(10, 94)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(48, 16)
        Me.label7.TabIndex = 315
        Me.label7.Text = "Usage"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(160, 97)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(56, 16)
        Me.label6.TabIndex = 313
        Me.label6.Text = "Location"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(8, 63)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(64, 16)
        Me.label5.TabIndex = 311
        Me.label5.Text = "AccStatus"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(160, 38)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(64, 16)
        Me.label4.TabIndex = 309
        Me.label4.Text = "MapStatus"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 38)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(48, 16)
        Me.label2.TabIndex = 307
        Me.label2.Text = "IdStatus"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(64, 6)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(152, 20)
        Me.cbId.TabIndex = 304
        Me.cbId.Text = "comboBox1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(7, 6)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(64, 16)
        Me.label1.TabIndex = 303
        Me.label1.Text = "CarID選択"
        '
        'formCAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 513)
        Me.Controls.Add(Me.txtSlotPos)
        Me.Controls.Add(Me.label12)
        Me.Controls.Add(Me.label11)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.txtSubstid)
        Me.Controls.Add(Me.txtMid)
        Me.Controls.Add(Me.txtSlotCount)
        Me.Controls.Add(Me.txtUsage)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.txtAccStatus)
        Me.Controls.Add(Me.txtMapStatus)
        Me.Controls.Add(Me.txtIdStatus)
        Me.Controls.Add(Me.btnGetAccStatus)
        Me.Controls.Add(Me.btnSetAccStatus)
        Me.Controls.Add(Me.btnGetSlotMap)
        Me.Controls.Add(Me.btnSetSlotMap)
        Me.Controls.Add(Me.btnGetUsage)
        Me.Controls.Add(Me.btnSetUsage)
        Me.Controls.Add(Me.btnGetLocation)
        Me.Controls.Add(Me.btnSetLocation)
        Me.Controls.Add(Me.btnGetMapStatus)
        Me.Controls.Add(Me.btnSetMapStatus)
        Me.Controls.Add(Me.btnGetState)
        Me.Controls.Add(Me.btnSetIdState)
        Me.Controls.Add(Me.btnDelIno)
        Me.Controls.Add(Me.btnGetInfo)
        Me.Controls.Add(Me.btnSetInfo)
        Me.Controls.Add(Me.btnAlloc)
        Me.Controls.Add(Me.btnGetList)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.cbId)
        Me.Controls.Add(Me.label1)
        Me.Name = "formCAR"
        Me.Text = "formCAR"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSlotPos As System.Windows.Forms.TextBox
    Friend WithEvents label12 As System.Windows.Forms.Label
    Friend WithEvents label11 As System.Windows.Forms.Label
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents txtSubstid As System.Windows.Forms.TextBox
    Friend WithEvents txtMid As System.Windows.Forms.TextBox
    Friend WithEvents txtSlotCount As System.Windows.Forms.TextBox
    Friend WithEvents txtUsage As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtAccStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtMapStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtIdStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnGetAccStatus As System.Windows.Forms.Button
    Friend WithEvents btnSetAccStatus As System.Windows.Forms.Button
    Friend WithEvents btnGetSlotMap As System.Windows.Forms.Button
    Friend WithEvents btnSetSlotMap As System.Windows.Forms.Button
    Friend WithEvents btnGetUsage As System.Windows.Forms.Button
    Friend WithEvents btnSetUsage As System.Windows.Forms.Button
    Friend WithEvents btnGetLocation As System.Windows.Forms.Button
    Friend WithEvents btnSetLocation As System.Windows.Forms.Button
    Friend WithEvents btnGetMapStatus As System.Windows.Forms.Button
    Friend WithEvents btnSetMapStatus As System.Windows.Forms.Button
    Friend WithEvents btnGetState As System.Windows.Forms.Button
    Friend WithEvents btnSetIdState As System.Windows.Forms.Button
    Friend WithEvents btnDelIno As System.Windows.Forms.Button
    Friend WithEvents btnGetInfo As System.Windows.Forms.Button
    Friend WithEvents btnSetInfo As System.Windows.Forms.Button
    Friend WithEvents btnAlloc As System.Windows.Forms.Button
    Friend WithEvents btnGetList As System.Windows.Forms.Button
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents label10 As System.Windows.Forms.Label
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label

#End Region

End Class
