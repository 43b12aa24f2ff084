<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formRP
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
        Me.label2 = New System.Windows.Forms.Label()
        Me.getAllRpid = New System.Windows.Forms.Button()
        Me.btnGetRpid = New System.Windows.Forms.Button()
        Me.btnName = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnGetList = New System.Windows.Forms.Button()
        Me.cbId = New System.Windows.Forms.ComboBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cbOrder = New System.Windows.Forms.ComboBox()
        Me.btnGetContent = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnShowDgv = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(134, 106)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(80, 16)
        Me.label2.TabIndex = 63
        Me.label2.Text = "順位(0,1,2..)"
        '
        'getAllRpid
        '
        Me.getAllRpid.Location = New System.Drawing.Point(16, 125)
        Me.getAllRpid.Name = "getAllRpid"
        Me.getAllRpid.Size = New System.Drawing.Size(104, 23)
        Me.getAllRpid.TabIndex = 61
        Me.getAllRpid.Text = "全ﾘﾝｸVID取得"
        '
        'btnGetRpid
        '
        Me.btnGetRpid.Location = New System.Drawing.Point(16, 97)
        Me.btnGetRpid.Name = "btnGetRpid"
        Me.btnGetRpid.Size = New System.Drawing.Size(104, 23)
        Me.btnGetRpid.TabIndex = 60
        Me.btnGetRpid.Text = "ﾘﾝｸVID取得"
        '
        'btnName
        '
        Me.btnName.Location = New System.Drawing.Point(16, 68)
        Me.btnName.Name = "btnName"
        Me.btnName.Size = New System.Drawing.Size(104, 23)
        Me.btnName.TabIndex = 59
        Me.btnName.Text = "ﾚﾎﾟｰﾄ名取得"
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(229, 168)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(48, 23)
        Me.btnQuit.TabIndex = 58
        Me.btnQuit.Text = "閉じる"
        '
        'btnGetList
        '
        Me.btnGetList.Location = New System.Drawing.Point(16, 39)
        Me.btnGetList.Name = "btnGetList"
        Me.btnGetList.Size = New System.Drawing.Size(104, 23)
        Me.btnGetList.TabIndex = 57
        Me.btnGetList.Text = "IDﾘｽﾄ表示"
        '
        'cbId
        '
        Me.cbId.Location = New System.Drawing.Point(64, 7)
        Me.cbId.Name = "cbId"
        Me.cbId.Size = New System.Drawing.Size(168, 20)
        Me.cbId.TabIndex = 56
        Me.cbId.Text = "comboBox1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 7)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(56, 16)
        Me.label1.TabIndex = 55
        Me.label1.Text = "RPID選択"
        '
        'cbOrder
        '
        Me.cbOrder.FormattingEnabled = True
        Me.cbOrder.Items.AddRange(New Object() {" 0", " 1", " 2", " 3", " 4", " 5", " 6", " 7", " 8", " 9", " 10", " 11", " 12", " 13", " 14", " 15"})
        Me.cbOrder.Location = New System.Drawing.Point(136, 125)
        Me.cbOrder.Name = "cbOrder"
        Me.cbOrder.Size = New System.Drawing.Size(62, 20)
        Me.cbOrder.TabIndex = 85
        '
        'btnGetContent
        '
        Me.btnGetContent.Location = New System.Drawing.Point(151, 39)
        Me.btnGetContent.Name = "btnGetContent"
        Me.btnGetContent.Size = New System.Drawing.Size(104, 23)
        Me.btnGetContent.TabIndex = 93
        Me.btnGetContent.Text = "RPｺﾝﾃﾝﾄ取得"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(238, 7)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(47, 23)
        Me.btnRefresh.TabIndex = 97
        Me.btnRefresh.Text = "更新"
        '
        'btnShowDgv
        '
        Me.btnShowDgv.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnShowDgv.Location = New System.Drawing.Point(16, 154)
        Me.btnShowDgv.Name = "btnShowDgv"
        Me.btnShowDgv.Size = New System.Drawing.Size(104, 23)
        Me.btnShowDgv.TabIndex = 101
        Me.btnShowDgv.Text = "情報一覧表"
        Me.btnShowDgv.UseVisualStyleBackColor = False
        '
        'formRP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(289, 194)
        Me.Controls.Add(Me.btnShowDgv)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnGetContent)
        Me.Controls.Add(Me.cbOrder)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.getAllRpid)
        Me.Controls.Add(Me.btnGetRpid)
        Me.Controls.Add(Me.btnName)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnGetList)
        Me.Controls.Add(Me.cbId)
        Me.Controls.Add(Me.label1)
        Me.Name = "formRP"
        Me.Text = "formRP"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents getAllRpid As System.Windows.Forms.Button
    Friend WithEvents btnGetRpid As System.Windows.Forms.Button
    Friend WithEvents btnName As System.Windows.Forms.Button
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnGetList As System.Windows.Forms.Button
    Friend WithEvents cbId As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents cbOrder As System.Windows.Forms.ComboBox
    Friend WithEvents btnGetContent As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnShowDgv As System.Windows.Forms.Button
End Class
