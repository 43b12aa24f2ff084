' Shows and records log text that arrives as a custom window message whose WParam points to an
' ANSI string. Each message is appended to the text box and to the shared LogList while display is
' on, and is always written to the log file with a time header. Tag holds the form state: Load
' sets it to 1, closing is refused unless it is 2, and after closing it is 0. Resize keeps the
' controls' offsets from the window edges as they were at Load.
Imports System.IO

Public Class formLog
    ''' <summary>
    ''' Keeps each displayed message so the text box can be rebuilt after old lines are trimmed.
    ''' </summary>
    Public Shared LogList As New ListBox   '表示データ保存用にリスト
    Public fm As formMain                  '制御元formへの参照 ViewとModelの例

    Private org_h, org_w As Integer '元のウインドのサイズを記憶
    Private ofs_T, ofs_L As Integer '元コントロールの左上座標を記憶
    ''' <summary>
    ''' td_H and td_W are the form size minus the text box size, and bd_H is the gap from the bottom
    ''' row's top to the form bottom; Resize keeps these gaps fixed.
    ''' </summary>
    Private td_H, bd_H, td_W As Integer '目標座標と元座標との差を記憶
    Private strm As StreamWriter
    Private syncObject As New Object

    ''' <summary>
    ''' When the 3001st line is added, the 500 oldest are removed, which leaves 2501.
    ''' </summary>
    Const MAX_LOG_LINE As Integer = 3000
    Const LOG_MARGINE As Integer = 500

    ''' <summary>
    ''' Counts displayed messages since start; the erase button does not reset it.
    ''' </summary>
    Private Shared log_count As Integer = 0
    Private Shared log_file As String = "Eng4ClassDemo.log"

    Private Sub formLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Left = 0
        Me.Top = 0

        org_h = Me.Height
        org_w = Me.Width

        ofs_T = txtLog.Location.Y
        ofs_L = txtLog.Location.X

        td_H = Me.Height - txtLog.Height
        td_W = Me.Width - txtLog.Width

        bd_H = Me.Height - btnErase.Top

        txtLog.Clear()
        cbLogOnOff.SelectedIndex = 1

        ' Creating the writer replaces any existing log file.
        strm = New StreamWriter(log_file)
        Me.Tag = 1 '今回使用するTAG使用

    End Sub

    'formLog が閉じられる時の処理
    Private Sub formLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only Tag 2 allows the form to close; Tag 0 then stops later resize handling.
        If Me.Tag <> 2 Then
            e.Cancel = True
        Else
            strm.Close()
            Me.Tag = 0
        End If

    End Sub

    'resize イベント
    Private Sub formLog_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        If Me.Tag = 0 Then Exit Sub

        Dim hh As Integer = Me.Height - org_h
        Dim ww As Integer = Me.Width - org_w

        ' If the form grows 100 pixels taller, the text box grows 100 and the bottom row moves
        ' down 100.
        txtLog.Height = Me.Height - td_H
        txtLog.Width = Me.Width - td_W

        btnErase.Top = Me.Height - bd_H
        label6.Top = Me.Height - bd_H + 3
        cbLogOnOff.Top = Me.Height - bd_H
        labCount.Top = Me.Height - bd_H + 3

    End Sub

    'WndProc override
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
    Protected Overrides Sub WndProc(ByRef m As Message)

        Const CM_PRINT = 1
        Dim ist As Integer = 0
        Dim ptr As IntPtr
        Dim lptr As String
        Dim i As Integer
        Dim j As Integer
        Dim tt As DateTime

        Select Case (m.Msg)

            Case wm_msg.WM_log

                If ist = CM_PRINT Then Exit Select

                ptr = m.WParam
                ' WParam is read as a pointer to a null-terminated ANSI string.
                lptr = Runtime.InteropServices.Marshal.PtrToStringAnsi(ptr)

                ' Index 1 turns display on; the file is written below either way.
                If cbLogOnOff.SelectedIndex = 1 Then

                    txtLog.AppendText(lptr)
                    log_count += 1
                    LogList.Items.Add(lptr)

                    If LogList.Items.Count > MAX_LOG_LINE Then

                        For i = 0 To LOG_MARGINE - 1
                            LogList.Items.RemoveAt(0)
                        Next
                        txtLog.Clear()
                        ' Hiding the text box during the rebuild avoids a repaint for every
                        ' appended line.
                        txtLog.Visible = False
                        For j = 0 To LogList.Items.Count - 1
                            txtLog.AppendText(LogList.Items(j).ToString)
                        Next
                        txtLog.Visible = True

                    End If

                End If

                Dim dt$ = ""
                ' Blank-line messages get no time header.
                If lptr <> vbCrLf AndAlso lptr <> vbCr & vbCrLf Then
                    tt = DateTime.Now
                    '2016/11/12 Add time header to delimit log file.
                    dt = tt.ToString("yyyy/MM/dd HH:mm:ss.fff") & " "
                End If
                strm.Write(dt & lptr)
                ' Flushing after each message keeps the file current.
                strm.Flush()

                labCount.Text = log_count.ToString

            Case Else

        End Select

        MyBase.WndProc(m)

    End Sub

    'リストボックスから消去ボタンが押された時の処理
    Private Sub btnErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErase.Click

        txtLog.Clear()
        LogList.Items.Clear()

    End Sub

    Private Sub btnResetFile_Click(sender As Object, e As EventArgs) Handles btnResetFile.Click

        Dim bRtn As Boolean = dlg_id.DlgConfirm("ﾛｸﾞﾌｧｲﾙのﾘｾｯﾄ確認", "リセットしてもよろしいですか ?")

        If bRtn = True Then
            ' The stream is closed before the file is deleted, then a new empty file is opened.
            strm.Close()
            File.Delete(log_file)
            strm = New StreamWriter(log_file)
        End If

    End Sub

End Class
