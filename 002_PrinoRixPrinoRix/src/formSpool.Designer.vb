<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formSPOOL
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.btnQuit = New System.Windows.Forms.Button
        Me.btnResetAll = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnGetAll = New System.Windows.Forms.Button
        Me.btnSetAll = New System.Windows.Forms.Button
        Me.btnGet = New System.Windows.Forms.Button
        Me.btnSet = New System.Windows.Forms.Button
        Me.btnErase = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.label4 = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.label3 = New System.Windows.Forms.Label
        Me.lstFunction = New System.Windows.Forms.ListBox
        Me.cbFunction = New System.Windows.Forms.ComboBox
        Me.label2 = New System.Windows.Forms.Label
        Me.cbStream = New System.Windows.Forms.ComboBox
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(211, 240)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(46, 24)
        Me.btnQuit.TabIndex = 67
        Me.btnQuit.Text = "閉じる"
        '
        'btnResetAll
        '
        Me.btnResetAll.Location = New System.Drawing.Point(132, 206)
        Me.btnResetAll.Name = "btnResetAll"
        Me.btnResetAll.Size = New System.Drawing.Size(104, 24)
        Me.btnResetAll.TabIndex = 66
        Me.btnResetAll.Text = "全Spool情報ﾘｾｯﾄ"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(12, 206)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(104, 24)
        Me.btnReset.TabIndex = 65
        Me.btnReset.Text = "Spool情報ﾘｾｯﾄ"
        '
        'btnGetAll
        '
        Me.btnGetAll.Location = New System.Drawing.Point(132, 174)
        Me.btnGetAll.Name = "btnGetAll"
        Me.btnGetAll.Size = New System.Drawing.Size(104, 24)
        Me.btnGetAll.TabIndex = 64
        Me.btnGetAll.Text = "全Spool情報取得"
        '
        'btnSetAll
        '
        Me.btnSetAll.Location = New System.Drawing.Point(12, 174)
        Me.btnSetAll.Name = "btnSetAll"
        Me.btnSetAll.Size = New System.Drawing.Size(104, 24)
        Me.btnSetAll.TabIndex = 63
        Me.btnSetAll.Text = "全Spool情報設定"
        '
        'btnGet
        '
        Me.btnGet.Location = New System.Drawing.Point(132, 142)
        Me.btnGet.Name = "btnGet"
        Me.btnGet.Size = New System.Drawing.Size(104, 24)
        Me.btnGet.TabIndex = 62
        Me.btnGet.Text = "Spool情報取得"
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(12, 142)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(104, 24)
        Me.btnSet.TabIndex = 61
        Me.btnSet.Text = "Spool情報設定"
        '
        'btnErase
        '
        Me.btnErase.Location = New System.Drawing.Point(12, 102)
        Me.btnErase.Name = "btnErase"
        Me.btnErase.Size = New System.Drawing.Size(136, 24)
        Me.btnErase.TabIndex = 60
        Me.btnErase.Text = "Func List消去"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(12, 70)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(136, 24)
        Me.btnRefresh.TabIndex = 59
        Me.btnRefresh.Text = "取込済みFunc List表示"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(164, 46)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(24, 16)
        Me.label4.TabIndex = 58
        Me.label4.Text = "==>"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(100, 38)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(64, 24)
        Me.btnAdd.TabIndex = 57
        Me.btnAdd.Text = "Add Func"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(172, 6)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(72, 16)
        Me.label3.TabIndex = 56
        Me.label3.Text = "Function list"
        '
        'lstFunction
        '
        Me.lstFunction.ItemHeight = 12
        Me.lstFunction.Location = New System.Drawing.Point(188, 22)
        Me.lstFunction.Name = "lstFunction"
        Me.lstFunction.ScrollAlwaysVisible = True
        Me.lstFunction.Size = New System.Drawing.Size(56, 112)
        Me.lstFunction.TabIndex = 55
        '
        'cbFunction
        '
        Me.cbFunction.Items.AddRange(New Object() {"1", "3", "5", "7", "9", "11", "13", "15", "17", "19", "21", "23", "25", "27", "29", "31", "33", "35", "37", "39", "41", "43", "45", "47", "49", "51", "53", "55", "57", "59"})
        Me.cbFunction.Location = New System.Drawing.Point(52, 38)
        Me.cbFunction.Name = "cbFunction"
        Me.cbFunction.Size = New System.Drawing.Size(40, 20)
        Me.cbFunction.TabIndex = 54
        Me.cbFunction.Text = "comboBox1"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(4, 38)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(56, 16)
        Me.label2.TabIndex = 53
        Me.label2.Text = "Function"
        '
        'cbStream
        '
        Me.cbStream.Items.AddRange(New Object() {"5", "6", "7", "15"})
        Me.cbStream.Location = New System.Drawing.Point(52, 6)
        Me.cbStream.Name = "cbStream"
        Me.cbStream.Size = New System.Drawing.Size(40, 20)
        Me.cbStream.TabIndex = 52
        Me.cbStream.Text = "comboBox1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(4, 6)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 51
        Me.label1.Text = "Stream"
        '
        'formSPOOL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(269, 270)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.btnResetAll)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnGetAll)
        Me.Controls.Add(Me.btnSetAll)
        Me.Controls.Add(Me.btnGet)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.btnErase)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.lstFunction)
        Me.Controls.Add(Me.cbFunction)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.cbStream)
        Me.Controls.Add(Me.label1)
        Me.Name = "formSPOOL"
        Me.Text = "formSPOOL"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnResetAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnGetAll As System.Windows.Forms.Button
    Friend WithEvents btnSetAll As System.Windows.Forms.Button
    Friend WithEvents btnGet As System.Windows.Forms.Button
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnErase As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents lstFunction As System.Windows.Forms.ListBox
    Friend WithEvents cbFunction As System.Windows.Forms.ComboBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents cbStream As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
End Class
