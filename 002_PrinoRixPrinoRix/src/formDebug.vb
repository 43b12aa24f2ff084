' Debug window that receives trace text from the DshEngClass library as window messages, shows it
' in a trimmed text box and appends it to debug.log, and lets the user set per-class trace flags
' and library debug options. On Load it registers its own handle and message number with DshDebug,
' opens the log file, restores the class flags and options from class_enable.txt and opt.txt, and
' applies them. Option check boxes flow through input_opt_data into the shared opt_ fields, then
' set_opt_data pushes them to the library and save_opt_data writes them to disk and refreshes the
' boxes. Closing normally saves both files and only hides the form, while the log writer stays
' open until close_enable is True. Count buttons query DshDebug by class index and print aligned
' rows through OutLog, which serializes appends with syncObject.
Imports System.IO
Imports System.Runtime.InteropServices
Imports DshEngClass

Public Class formDebug
    ''' <summary>
    ''' Never shown on screen; it keeps every line OutLog has appended, so the text box can be
    ''' rebuilt from it after the oldest lines are trimmed.
    ''' </summary>
    Public Shared LogList As New ListBox()
    ''' <summary>
    ''' While False, FormClosing cancels the close and the form is only hidden. When True, the close
    ''' goes through and strm is closed.
    ''' </summary>
    Public Shared close_enable As Boolean = False

    Private Shared log_count As Integer = 0
    ''' <summary>
    ''' Lock object shared by OutLog and LogClear, so appends, trimming and clearing of txtLog do
    ''' not interleave.
    ''' </summary>
    Private Shared syncObject As New Object()
    Public fm As formMain
    ''' <summary>
    ''' The opt_ fields are Shared so that set_option_data can apply them without a form instance.
    ''' They are filled from opt.txt by load_opt_data or from the check boxes by input_opt_data.
    ''' </summary>
    Private Shared opt_mem_leak_ck_flag As Boolean

    ''' <summary>
    ''' Bit field: value 2 follows ckGemLibSendQ and value 1 follows ckGemLibRecvQ, so 3 means both
    ''' are on.
    ''' </summary>
    Private Shared opt_eng_send_recv_log As Integer
    Private Shared opt_dshdr2_socket_log As Boolean
    Private Shared opt_class_logA As Boolean
    Private Shared opt_master_trace_log As Boolean
    Private Shared opt_class_logD As Boolean

    ''' <summary>
    ''' Width that class names are padded to in the count rows. Longer names are not cut, because
    ''' PadRight only ever adds spaces.
    ''' </summary>
    Private Const CLM_N As Integer = 22
    Private Const DIGIT_N As Integer = 7    '各数値列の文字数
    ''' <summary>
    ''' Writer for debug.log. It is opened in Load and reopened by btnResetFile, and WndProc writes
    ''' every trace message to it.
    ''' </summary>
    Private strm As StreamWriter
    Private Const log_file As String = "debug.log"
    Private Const opt_file As String = "opt.txt"

    ''' <summary>
    ''' Stays 0 until Load has measured the margins, so Resize events raised before then leave
    ''' txtLog alone.
    ''' </summary>
    Private resize_ready As Integer = 0
    Private d_mh As Integer
    Private d_mw As Integer
    ''' <summary>
    ''' Once LogList holds more than MAX_LOG_LINE lines, OutLog drops the oldest LOG_MARGINE of
    ''' them.
    ''' </summary>
    Private Const MAX_LOG_LINE As Integer = 3000
    Private Const LOG_MARGINE As Integer = 500
    Private Const ena_file As String = "class_enable.txt"
    ''' <summary>
    ''' One writer and one reader are shared by both option files. Each save or load method opens
    ''' and closes them within a single call.
    ''' </summary>
    Private Shared strmOptW As StreamWriter
    Private Shared strmOptR As StreamReader

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub formDebug_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim tmp As String

        fm = formid.fm

        Me.Top = 0
        ' Places the window at the top of the screen, against the right edge of fm.
        Me.Left = fm.Left + fm.Width

        ' Registers this window and the message number, so trace text arrives in WndProc as
        ' WM_trace_log.
        DshEngClass.DshDebug.trace_form_handle = Me.Handle
        DshEngClass.DshDebug.trace_WM = wm_msg.WM_trace_log
        ' An existing log is appended to rather than overwritten, so traces from earlier runs stay
        ' in the file.
        If File.Exists(log_file) = False Then
            strm = New StreamWriter(log_file)
        Else
            strm = New StreamWriter(log_file, True)
        End If

        DshEngClass.DshDebug.init_DshDebug()

        ' The class flags are restored before the combo is filled. load_opt_data fills the opt_
        ' fields and check boxes, and set_opt_data then pushes them to the library. Without
        ' opt.txt, the zero and False defaults are pushed instead.
        load_enable_flag()          'クラス生成トレース許可状況の読み込み
        load_opt_data()


        set_opt_data()          ' オプション設定



        cbDbgX.Items.Clear()
        ' The combo position equals the class id that set_trace_flag, reset_trace_count and
        ' get_trace_count take, so the loops over cbDbgX.Items.Count walk the ids 0 to 145.
        For i = 0 To 145
            tmp = DshEngClass.DshDebug.get_class_name(i)
            cbDbgX.Items.Add(tmp)
        Next i
        cbDbgX.SelectedIndex = 0
        ' Defaults to the second entry, because btnSet treats index 0 as disable and any other
        ' index as enable.
        cbEnable.SelectedIndex = 1
        ' The margins between the form and txtLog are captured once, and Resize keeps them fixed.
        d_mh = Me.Height - txtLog.Height
        d_mw = Me.Width - txtLog.Width
        resize_ready = 1
    End Sub
    Private Sub formDebug_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Both files are saved on every close attempt, so the settings persist even though the
        ' form is usually only hidden.
        formid.fm.btnDebug.Enabled = True
        save_enable_flag()
        Me.Visible = False
        save_opt_data()
        If formid.fm.btnStart.Enabled = True Then
        End If

        If close_enable = False Then
            e.Cancel = True
        Else
            strm.Close()
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, ckClassLogN.Click, ckClassLogD.Click, ckDshdr2Socket.Click, ckGemLibSendQ.Click, ckGemLibRecvQ.Click, ckEngineMemLeakCheck.Click, ckClassLog.Click
        ' btnOK and each option check box share this handler, so a single click applies at once:
        ' read the boxes, push to the library, write opt.txt (which redisplays the boxes) and
        ' beep.
        input_opt_data()
        set_opt_data()
        save_opt_data()
        DshEngClass.DshLib.BeepAccept()
    End Sub
    Private Sub btnErase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnErase.Click
        LogClear()
    End Sub
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim flag As Boolean
        flag = True
        If cbEnable.SelectedIndex = 0 Then
            flag = False
        End If

        ' SelectedIndex serves directly as the class id. The change is logged, echoed and written
        ' to class_enable.txt right away.
        DshEngClass.DshDebug.set_trace_flag(cbDbgX.SelectedIndex, flag)
        OutLog(" set class " & cbDbgX.Text & " " & cbEnable.Text)
        disp_class_debug(cbDbgX.SelectedIndex)
        save_enable_flag()
    End Sub
    Private Sub btnClearAllCount_Click(sender As Object, e As EventArgs) Handles btnClearAllCount.Click
        Dim class_id As Integer

        OutLog("<全new/dis/finｶｳﾝﾄのﾘｾｯﾄ>")
        ' Resets the counts for every class id the combo lists.
        For class_id = 0 To cbDbgX.Items.Count - 1
            DshEngClass.DshDebug.reset_trace_count(class_id)
        Next class_id

    End Sub
    Private Sub btnEnableAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnableAll.Click
        Dim class_id As Integer
        For class_id = 0 To cbDbgX.Items.Count - 1
            DshEngClass.DshDebug.set_trace_flag(class_id, True)
        Next class_id
        OutLog("all class trace enabled")
        OutLog("")
        save_enable_flag()
    End Sub
    Private Sub btnDisableAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisableAll.Click
        Dim class_id As Integer
        For class_id = 0 To cbDbgX.Items.Count - 1
            DshEngClass.DshDebug.set_trace_flag(class_id, False)
        Next class_id
        OutLog("all class trace disabled")
        OutLog("")
        save_enable_flag()
    End Sub
    Private Sub btnCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCount.Click
        Dim i As Integer
        Dim class_name As String
        Dim cnt As Integer
        Dim new_n As Integer
        Dim dis_n As Integer
        Dim fin_n As Integer

        new_n = 0
        dis_n = 0
        fin_n = 0
        i = cbDbgX.SelectedIndex
        ' A negative result means the id has no counts. Otherwise the row is built from new_n,
        ' dis_n and fin_n as they stand after the call.
        cnt = DshEngClass.DshDebug.get_trace_count(i, new_n, dis_n, fin_n)
        If cnt < 0 Then
            OutLog("not available")
            Return
        End If
        class_name = cbDbgX.Items(i).ToString
        ' For example, a 10-character name gets 12 trailing spaces, and a count of 42 prints as
        ' five spaces followed by "42".
        class_name = class_name.PadRight(CLM_N, " ")
        OutLog("<個別表示>")
        OutLog(" " & class_name & " " & "new=" & new_n.ToString.PadLeft(DIGIT_N) & _
                     "  dis=" & dis_n.ToString.PadLeft(DIGIT_N) & _
                     "  (fin=" & fin_n.ToString.PadLeft(DIGIT_N) & ")")

    End Sub
    Private Sub btnAllCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCount.Click
        Dim n As Integer
        Dim class_name As String
        Dim new_n As Integer
        Dim dis_n As Integer
        Dim fin_n As Integer
        Dim cnt As Integer
        new_n = 0
        dis_n = 0
        fin_n = 0

        OutLog("<全ｸﾗｽnew/dis/fin実績ｶｳﾝﾄ表示>")
        ' Prints the same row format for each id. Ids that return a negative result are skipped
        ' without a message.
        For n = 0 To cbDbgX.Items.Count - 1
            cnt = DshEngClass.DshDebug.get_trace_count(n, new_n, dis_n, fin_n)
            If cnt >= 0 Then
                class_name = cbDbgX.Items(n).ToString
                class_name = class_name.PadRight(CLM_N, " ")
                OutLog(" " & class_name & " " & "new=" & new_n.ToString.PadLeft(DIGIT_N) & _
                             "  dis=" & dis_n.ToString.PadLeft(DIGIT_N) & _
                             "  (fin=" & fin_n.ToString.PadLeft(DIGIT_N) & ")")

            End If
        Next n


    End Sub
    Private Sub btnUse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUse.Click
        Dim n As Integer
        Dim class_name As String
        Dim new_n As Integer
        Dim dis_n As Integer
        Dim fin_n As Integer
        Dim cnt As Integer
        Dim total As Integer
        new_n = 0
        dis_n = 0
        fin_n = 0
        total = 0
        OutLog("<new/dis/fin実績ｸﾗｽ表示>")
        For n = 0 To cbDbgX.Items.Count - 1
            cnt = DshEngClass.DshDebug.get_trace_count(n, new_n, dis_n, fin_n)
            If cnt >= 0 Then
                ' Lists only classes with at least one nonzero count, and total counts those rows
                ' for the summary line.
                If new_n <> 0 OrElse dis_n <> 0 OrElse fin_n <> 0 Then
                    total = total + 1
                    class_name = cbDbgX.Items(n).ToString
                    class_name = class_name.PadRight(CLM_N, " ")
                    OutLog(" " & class_name & _
                                 " " & "new=" & new_n.ToString.PadLeft(DIGIT_N) & _
                                 "  dis=" & dis_n.ToString.PadLeft(DIGIT_N) & _
                                 "  (fin=" & fin_n.ToString.PadLeft(DIGIT_N) & ")")
                End If
            End If
        Next n


        If total = 0 Then
            OutLog("    none")
        Else
            OutLog("    total " & total.ToString)
        End If

    End Sub
    Private Sub btnNEQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEQ.Click
        Dim n As Integer
        Dim class_name As String
        Dim new_n As Integer
        Dim dis_n As Integer
        Dim fin_n As Integer
        Dim cnt As Integer
        Dim total As Integer
        new_n = 0
        dis_n = 0
        fin_n = 0
        total = 0

        OutLog("<new/disｶｳﾝﾄ不一致表示>")
        For n = 0 To cbDbgX.Items.Count - 1
            cnt = DshEngClass.DshDebug.get_trace_count(n, new_n, dis_n, fin_n)
            If cnt >= 0 Then
                ' Only new_n and dis_n are compared, and fin_n is shown but ignored. For example,
                ' new=5 dis=4 is listed, while new=5 dis=5 fin=0 is not.
                If new_n <> dis_n Then
                    total = total + 1
                    class_name = cbDbgX.Items(n).ToString
                    class_name = class_name.PadRight(CLM_N, " ")
                    OutLog(" " & class_name & _
                                 " " & "new=" & new_n.ToString.PadLeft(DIGIT_N) & _
                                 "  dis=" & dis_n.ToString.PadLeft(DIGIT_N) & _
                                 "  (fin=" & fin_n.ToString.PadLeft(DIGIT_N) & ")")

                End If
            End If
        Next n


        If total = 0 Then
            OutLog("    none")
        Else
            OutLog("    total " & total.ToString)
        End If

    End Sub
    Private Sub btnResetFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResetFile.Click
        If dlg_id.DlgConfirm("ﾃﾞﾊﾞｯｸﾞﾛｸﾞﾌｧｲﾙのﾘｾｯﾄ確認", "リセットしてもよろしいですか ?") = True Then
            ' The writer is closed before the delete because it holds the file open. A fresh
            ' writer is created at once so that WndProc always has a stream to write to.
            strm.Close()
            File.Delete(log_file)
            strm = New StreamWriter(log_file)
        End If
    End Sub

    ' あらゆる型で使える代入メソッドを定義する
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, ByVal value As T) As T
        ' Assigns and returns the same value. Callers store the result back into the same
        ' variable, so the net effect is a plain assignment of the line just read.
        target = value
        Return value
    End Function

    Public Shared Sub set_option_data()
        ' Pushes the same values as set_opt_data except the leak-check level, and also sets
        ' DshLog.dbg_N from opt_class_logD (True gives 1, False gives 0). It can run without an
        ' instance of the form.
        DshEngClass.DshEngine.engine_debug_mode = opt_eng_send_recv_log
        DshEngClass.HSMS.D_SetDebugMode(Convert.ToInt32(opt_dshdr2_socket_log))
        DshEngClass.DshDebug.enable_log(opt_class_logA)
        DshEngClass.DshDebug.enable_trace_log(opt_master_trace_log)
        DshLog.dbg_N = Convert.ToInt32(opt_class_logD)
    End Sub
    Private Sub get_opt_data()
    End Sub
    Private Sub set_opt_data()
        Dim lv As Integer

        ' The leak-check level is passed to the engine only before it starts (fm.btnStart
        ' enabled). A change while it runs is saved and applied at the next program start.
        If fm.btnStart.Enabled = True Then          'ｴﾝｼﾞﾝ起動前に設定
            ' Maps the flag to the level passed on: False gives 0, True gives 1.
            lv = 0
            If opt_mem_leak_ck_flag = True Then
                lv = 1
            End If
            DshEngClass.DshLib.SetMemLeakCkFlag(lv)
        End If

        ' These settings are applied on every call, running engine or not. opt_class_logD is not
        ' pushed here, because WndProc reads it directly.
        DshEngClass.DshEngine.engine_debug_mode = opt_eng_send_recv_log
        DshEngClass.HSMS.D_SetDebugMode(Convert.ToInt32(opt_dshdr2_socket_log))
        DshEngClass.DshDebug.enable_log(opt_class_logA)
        DshEngClass.DshDebug.enable_trace_log(opt_master_trace_log)
    End Sub
    Private Sub disp_opt_data()
        ' Mirrors the opt_ fields onto the check boxes. Each box is cleared first and then set
        ' only when its option is on.
        ckClassLog.Checked = False
        If opt_class_logA = True Then
            ckClassLog.Checked = True
        End If
        ckClassLogN.Checked = False
        If opt_master_trace_log = True Then
            ckClassLogN.Checked = True
        End If

        ckClassLogD.Checked = False
        If opt_class_logD = True Then
            ckClassLogD.Checked = True
        End If

        ckDshdr2Socket.Checked = False
        If opt_dshdr2_socket_log = True Then
            ckDshdr2Socket.Checked = True
        End If

        ckGemLibSendQ.Checked = False
        ' Decodes the bit field: 3 checks both queue boxes, 2 checks only ckGemLibSendQ, and 0
        ' checks neither.
        If (opt_eng_send_recv_log And 2) <> 0 Then
            ckGemLibSendQ.Checked = True
        End If
        ckGemLibRecvQ.Checked = False
        If (opt_eng_send_recv_log And 1) <> 0 Then
            ckGemLibRecvQ.Checked = True
        End If
        ckEngineMemLeakCheck.Checked = False
        If opt_mem_leak_ck_flag = True Then
            ckEngineMemLeakCheck.Checked = True
        End If

    End Sub
    Private Sub input_opt_data()
        ' The reverse of disp_opt_data: each option is reset to False and then set from its check
        ' box.
        opt_class_logA = False
        If ckClassLog.Checked = True Then
            opt_class_logA = True
        End If

        opt_master_trace_log = False
        If ckClassLogN.Checked = True Then
            opt_master_trace_log = True
        End If

        opt_class_logD = False
        If ckClassLogD.Checked = True Then
            opt_class_logD = True
        End If

        opt_dshdr2_socket_log = False
        If ckDshdr2Socket.Checked = True Then
            opt_dshdr2_socket_log = True
        End If
        ' Each bit is cleared and then set again from its box, which leaves any other bits
        ' untouched. For example, with 3, SendQ unchecked and RecvQ checked: 3 And Not 2 gives 1,
        ' and 1 Or 1 stays 1.
        opt_eng_send_recv_log = opt_eng_send_recv_log And (Not 2)
        If ckGemLibSendQ.Checked = True Then
            opt_eng_send_recv_log = (opt_eng_send_recv_log Or 2)
        End If
        opt_eng_send_recv_log = opt_eng_send_recv_log And (Not 1)
        If ckGemLibRecvQ.Checked = True Then
            opt_eng_send_recv_log = (opt_eng_send_recv_log Or 1)
        End If

        opt_mem_leak_ck_flag = False
        If ckEngineMemLeakCheck.Checked = True Then
            opt_mem_leak_ck_flag = True
        End If
    End Sub
    Private Sub OutLog(ByVal str As String)
        SyncLock syncObject
            ' Every line is stored with its ending already attached, so the rebuild below can
            ' append the stored lines as they are.
            str = str & vbCr & vbCrLf
            txtLog.AppendText(str)
            log_count = log_count + 1
            LogList.Items.Add(str)      '全row縮小防止のためlist追加
            ' When the 3001st line arrives, the 500 oldest are removed, leaving 2501. The text box
            ' is then cleared and refilled from LogList while it is hidden.
            If LogList.Items.Count > MAX_LOG_LINE Then
                'textboxに対するlog表示ルーチンにより、前面500行を削除する。
                Dim i As Integer

                For i = 0 To LOG_MARGINE - 1
                    LogList.Items.RemoveAt(0)
                Next i
                txtLog.Clear()
                txtLog.Visible = False
                For i = 0 To LogList.Items.Count - 1
                    txtLog.AppendText(LogList.Items(i).ToString)
                Next i
                txtLog.Visible = True
            End If

        End SyncLock
    End Sub
    ''' <summary>
    ''' Clears only the text box, under the same lock OutLog uses.
    ''' </summary>
    Private Sub LogClear()
        SyncLock syncObject
            Me.txtLog.Clear()
        End SyncLock
    End Sub
    Private Sub disp_class_debug(ByVal x As Integer)
        ' Prints the name at index x together with the text currently chosen in cbEnable, so x
        ' must be a valid combo index.
        OutLog("  " & cbDbgX.Items(x).ToString & " = " & cbEnable.Items(cbEnable.SelectedIndex).ToString)
    End Sub
    Public Shared Sub save_enable_flag()
        Dim flag As Integer
        Dim bret As Boolean
        Dim n As Integer

        ' Overwrites class_enable.txt with pairs of lines for ids 0 to 144: the id on one line,
        ' then 1 if tracing is on or 0 if it is off.
        strmOptW = New StreamWriter(ena_file)

        For n = 0 To 144
            bret = DshEngClass.DshDebug.get_trace_flag(n)
            If bret = True Then
                flag = 1
            Else
                flag = 0
            End If
            strmOptW.Write(n.ToString & vbCrLf)
            strmOptW.Write(flag.ToString & vbCrLf)
        Next n

        strmOptW.Close()
    End Sub
    Public Shared Sub load_enable_flag()
        Dim str As String
        Dim flag As Integer
        Dim num As Integer
        Dim bret As Boolean

        str = ""
        ' Without the file, the current flags stay as they are.
        If File.Exists(ena_file) = False Then
            Return
        End If
        strmOptR = New StreamReader(ena_file)       '再設定

        For n = 0 To 144
            ' Reads up to 145 id and flag pairs, applying the id read from the file rather than
            ' the loop counter. An early end of file stops the loop, and later ids stay unchanged.
            ' A non-numeric line makes Convert.ToInt32 throw.
            str = InlineAssignHelper(str, strmOptR.ReadLine())
            If str Is Nothing Then
                ' ファイルの終端に達しました
                Exit For
            Else
                num = Convert.ToInt32(str)
            End If
            str = InlineAssignHelper(str, strmOptR.ReadLine())
            If str Is Nothing Then
                ' ファイルの終端に達しました
                Exit For
            Else
                flag = Convert.ToInt32(str)
            End If
            ' Any nonzero number read is taken as enabled.
            If flag = 0 Then
                bret = False
            Else
                bret = True
            End If
            DshEngClass.DshDebug.set_trace_flag(num, bret)

        Next n

        strmOptR.Close()
    End Sub
    Public Sub save_opt_data()
        Dim str As String

        '*** Open file. ***
        strmOptW = New StreamWriter(opt_file)

        '*** Write to file. ***
        str = "opt_eng_send_recv_log"
        ' Writes six name and value pairs. The Boolean values are written as "True" or "False",
        ' which get_bool_v reads back.
        strmOptW.Write(str & vbCrLf)
        strmOptW.Write(opt_eng_send_recv_log.ToString & vbCrLf)
        str = "opt_dshdr2_socket_log"
        strmOptW.Write(str & vbCrLf)
        strmOptW.Write(opt_dshdr2_socket_log.ToString & vbCrLf)
        str = "opt_class_logA"
        strmOptW.Write(str & vbCrLf)
        strmOptW.Write(opt_class_logA.ToString & vbCrLf)
        str = "opt_master_trace_log"
        strmOptW.Write(str & vbCrLf)
        strmOptW.Write(opt_master_trace_log.ToString & vbCrLf)
        str = "opt_class_logD"
        strmOptW.Write(str & vbCrLf)
        strmOptW.Write(opt_class_logD.ToString & vbCrLf)
        str = "opt_mem_leak_ck_flag"
        strmOptW.Write(str & vbCrLf)
        strmOptW.Write(opt_mem_leak_ck_flag.ToString & vbCrLf)

        '*** Close file. ***
        strmOptW.Close()

        ' Redisplays the boxes from the fields just written.
        disp_opt_data()
    End Sub
    Private Sub load_opt_data()
        Dim str As String

        str = ""
        ' Without the file, disp_opt_data is skipped and the fields keep their current values.
        If File.Exists(opt_file) = False Then
            Return
        End If
        '*** Open file. ***
        strmOptR = New StreamReader(opt_file)

        ' The names may appear in any order, and each must be followed by its value line. A
        ' missing value ends the loop. An unrecognised name logs an error and stops parsing, so
        ' the options that follow it keep their current values.
        While True
            str = InlineAssignHelper(str, strmOptR.ReadLine())
            If str Is Nothing Then
                ' ファイルの終端に達しました
                Exit While
            ElseIf str = "opt_eng_send_recv_log" Then
                str = InlineAssignHelper(str, strmOptR.ReadLine())
                If str Is Nothing Then
                    Exit While
                End If
                opt_eng_send_recv_log = Convert.ToInt32(str)
            Else
                If str = "opt_dshdr2_socket_log" Then
                    str = InlineAssignHelper(str, strmOptR.ReadLine())
                    If str Is Nothing Then
                        Exit While
                    End If
                    opt_dshdr2_socket_log = get_bool_v(str)
                Else
                    If str = "opt_class_logA" Then
                        str = InlineAssignHelper(str, strmOptR.ReadLine())
                        If str Is Nothing Then
                            Exit While
                        End If
                        opt_class_logA = get_bool_v(str)
                    Else
                        If str = "opt_master_trace_log" Then
                            str = InlineAssignHelper(str, strmOptR.ReadLine())
                            If str Is Nothing Then
                                Exit While
                            End If
                            opt_master_trace_log = get_bool_v(str)
                        Else
                            If str = "opt_class_logD" Then
                                str = InlineAssignHelper(str, strmOptR.ReadLine())
                                If str Is Nothing Then
                                    Exit While
                                End If
                                opt_class_logD = get_bool_v(str)
                            Else
                                If str = "opt_mem_leak_ck_flag" Then
                                    str = InlineAssignHelper(str, strmOptR.ReadLine())
                                    If str Is Nothing Then
                                        Exit While
                                    End If
                                    opt_mem_leak_ck_flag = get_bool_v(str)
                                Else
                                    OutLog("!! opt.txt file error")
                                    Exit While
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End While

        ' 読み込んだファイルを閉じる 
        strmOptR.Close()
        disp_opt_data()

    End Sub
    Private Sub log_opt_data()

        ' Prints each option with its value. For the bit field, only the values 0 to 3 get a label
        ' line, and other values print only the number.
        OutLog("----- Debug Option ------------------")
        OutLog("  opt_eng_send_recv_log = " & opt_eng_send_recv_log.ToString)
        If opt_eng_send_recv_log = 0 Then
            OutLog("                          Normal")
        ElseIf opt_eng_send_recv_log = 1 Then
            OutLog("                          DSH_DEBUG_RECV")
        End If
        If opt_eng_send_recv_log = 2 Then
            OutLog("                          DSH_DEBUG_SED")
        End If
        If opt_eng_send_recv_log = 3 Then
            OutLog("                          DSH_DEBUG_RECV+DSH_DEBUG_SEND")
        End If
        OutLog("  opt_dshdr2_socket_log = " & opt_dshdr2_socket_log.ToString)
        If opt_dshdr2_socket_log = True Then
            OutLog("                          socket in/out data log")
        End If
        OutLog("  opt_class_logA        = " & opt_class_logA.ToString)
        If opt_class_logA = True Then
            OutLog("                          EngClass log")
        End If
        OutLog("  opt_master_trace_log  = " & opt_master_trace_log.ToString)
        If opt_master_trace_log = True Then
            OutLog("                          Class new/free log file")
        End If
        OutLog("  opt_class_logD        = " & opt_class_logD.ToString)
        If opt_class_logD = True Then
            OutLog("                          Class new/free log disp")
        End If
        OutLog("  opt_mem_leak_ck_flag  = " & opt_mem_leak_ck_flag.ToString)
        If opt_mem_leak_ck_flag = True Then
            OutLog("                          DSHEng4.dll mem-leak ck ON")
        End If
        OutLog("")
    End Sub
    Private Function get_bool_v(ByVal str As String) As Boolean
        ' Anything but the exact text "False" counts as True, so for example "false" or an empty
        ' line gives True.
        If str = "False" Then
            Return False
        Else
            Return True
        End If
    End Function
    <Security.Permissions.PermissionSet(Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim wtime As DateTime
        Dim s As String
        Dim pString As IntPtr
        Dim str As String

        ' Only WM_trace_log is handled here, and every message, this one included, is still passed
        ' on to MyBase.WndProc.
        Select Case m.Msg
            Case wm_msg.WM_trace_log
                ' WParam carries a pointer to ANSI text, which is decoded with PtrToStringAnsi.
                pString = m.WParam
                wtime = System.DateTime.Now
                s = wtime.ToString("HH:mm:ss.fff") & " "
                str = Marshal.PtrToStringAnsi(pString)
                ' The on-screen copy carries the stamp, e.g. "14:03:07.125 "; OutLog ends its lines.
                If opt_class_logD = True AndAlso str <> vbCrLf Then
                    OutLog(s & str)
                End If
                ' A bare line break gets no timestamp, so line ends reach the file as plain
                ' breaks.
                If str = vbCrLf OrElse str = vbCr & vbCrLf Then
                    s = ""
                End If
                ' Each message is written and flushed at once, so debug.log is current after every
                ' trace line.
                strm.Write(s & str)
                strm.Flush()
        End Select
        MyBase.WndProc(m)

    End Sub

    Private Sub formDebug_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Until Load has measured the margins, a resize would size txtLog against zero margins, so
        ' it is ignored.
        If resize_ready = 0 Then Exit Sub
        txtLog.Height = Me.Height - d_mh
        txtLog.Width = Me.Width - d_mw
    End Sub
End Class
