' Runs the main window of an equipment-side communication test tool: it starts and stops an engine
' object, drives its enable, cancel and disable handshake, opens tool windows and shows status
' lamps. Engine callbacks, which are Shared, send window messages to h_main, and WndProc turns
' them into lamp colours and button states, so that all UI changes pass through one handler.
' formMain_Load must run first because it sets fm, h_main, the log window and dsh_timer, which the
' other handlers use. A named mutex blocks a second instance, and backup.txt keeps the backup
' choice between runs.
Imports DshEngClass
Public Class formMain

    ''' <summary>
    ''' Shared CE display mode, read through get_s6f11_disp_mode and kept in step with cbCeDisp.
    ''' </summary>
    Public Shared disp_ce_mode As Integer = 1
    Public engine_state As Boolean = False
    Public eng_class As DshEngine
    Public poll_class As New poll
    Public dsh_timer As dsh_class_timer

    Private Shared sys_err As Integer = 0

    Private Const ERROR_ALREADY_EXISTS As Integer = 183
    Private Const BTN_ENABLE As Integer = 0
    Private Const BTN_CANCEL As Integer = 1
    Private Const BTN_DISABLE As Integer = 2
    ''' <summary>
    ''' Mutex handle held for the life of the process, so a second instance finds the name already
    ''' in use.
    ''' </summary>
    Private Shared app_mutex As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Holding the delegate in a Shared field keeps one reachable instance, and every enable call
    ''' passes that same object.
    ''' </summary>
    Private Shared cback_enable As New DshCallback.callback_enable(AddressOf callback_enable)

    Private f_EC As formEC
    Private f_SV As formSV
    Private f_DV As formDV
    Private f_V As formV
    Private f_TRACE As formTRACE
    Private f_LIMIT As formLIMIT
    Private f_CE As formCE
    Private f_RP As formRP
    Private f_AL As formAL
    Private f_PP As formPP
    Private f_FPP As formFPP
    Private f_RCP As formRCP
    Private f_S10F1 As formS10F1
    Private f_SendReq As formSendReq
    Private f_CAR As formCAR
    Private f_SUBST As formSUBST
    Private f_CJ As formCJ
    Private f_PRJ As formPRJ
    Private f_SPOOL As formSPOOL

    Public Shared f_WpLoad As WpLoad = Nothing
    Public Shared f_WpProc As WpProc = Nothing
    Public Shared f_WpUnload As WpUnload = Nothing

    Public Shared f_monitor As formMonitor = Nothing

    Public Shared fm As formMain
    Public Shared h_main As IntPtr
    Public fLog As formLog = Nothing
    Public f_debug As formDebug = Nothing

    ''' <summary>
    ''' Set only by WndProc: 1 after a WM_comm_state message with WParam 1, otherwise 0.
    ''' </summary>
    Public Shared GEM_comm_state As Integer
    ''' <summary>
    ''' Replaced by setup_eq_info_list each time the engine starts.
    ''' </summary>
    Public ceid_list As New DshIdList(8, 0, 0)
    Public alid_list As New DshIdList(8, 0, 0)
    Public wp_info As New DshWpInfo()

    Public BASE_DIR As String
    ''' <summary>
    ''' Message send mode, which is the index of cbBlock; read by other code through
    ''' get_msg_send_mode.
    ''' </summary>
    Private send_mode As Integer = 0
    Private strmW As System.IO.StreamWriter
    Private strmR As System.IO.StreamReader
    Private Const backup_file As String = "backup.txt"
    Private Const LogMonEXE As String = "..\logmon2\logmon2.exe"

    Private Sub formMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts in the stopped layout, so Start is enabled and the operation groups are disabled.
        btn_control(False)
        BASE_DIR = Environment.CurrentDirectory

        ' The instance check runs before any window or log is created. sys_err = 1 later lets
        ' FormClosing skip the cleanup, because dsh_timer and the other members were never set up.
        If check_multiple_app_start() Then
            MessageBox.Show("DshEngine APP二重起動です。" + vbNewLine + "ｴﾝｼﾞﾝを起動できません。終了させてください。")
            sys_err = 1
            btnStart.Enabled = False
            Exit Sub
        End If

        formid.fm = Me
        fLog = New formLog
        set_form_prop(fLog)
        ' FormClosing sets this Tag to 2 before it closes the log form.
        fLog.Tag = 0
        fLog.Show()

        DshLog.init_log(fLog.Handle)

        Me.Top = fLog.Top
        ' Puts this form to the right of the log window, but only when the log window sits at x =
        ' 0.
        Me.Left = fLog.Width

        fm = Me
        h_main = Me.Handle

        f_debug = New formDebug()
        set_form_prop(f_debug)
        ' Show creates the window, and it is then hidden at once; btnDebug_Click makes it visible
        ' later.
        f_debug.Show()
        f_debug.Visible = False

        ' Setting SelectedIndex raises SelectedIndexChanged, so disp_ce_mode becomes 1 here and
        ' send_mode is set the same way just below.
        cbCeDisp.SelectedIndex = 1

        send_mode = 0
        cbBlock.SelectedIndex = send_mode

        ' Restores the saved backup choice, always 0 or 1.
        cbBkUp.SelectedIndex = read_backup()

        ' These messages go through WndProc to paint every lamp black and to reset GEM_comm_state
        ' to 0 before any engine exists.
        WinAPI.SendMessage(h_main, wm_msg.WM_hsms_state, 0, 0)
        WinAPI.SendMessage(h_main, wm_msg.WM_comm_state, 0, 0)
        WinAPI.SendMessage(h_main, wm_msg.WM_load_lamp, 0, 0)
        WinAPI.SendMessage(h_main, wm_msg.WM_proc_lamp, 0, 0)
        WinAPI.SendMessage(h_main, wm_msg.WM_unload_lamp, 0, 0)

        formAckSet.restore_ack_list()

        dsh_timer = New dsh_class_timer(64)

        DshWpInfo.init_WP_state()

        ' Writes the serial number and the file timestamps to the log once at startup.
        btnSN_Click(sender, e)
    End Sub

    Public Sub set_form_prop(ByVal f As Form)
        f.Icon = Me.Icon
        f.MaximizeBox = False
        f.FormBorderStyle = FormBorderStyle.FixedSingle
    End Sub

    ''' <summary>
    ''' Returns True when the named mutex already exists. GetLastError is read straight after
    ''' CreateMutex so that no other call can overwrite the error code; 183 is the Win32
    ''' ERROR_ALREADY_EXISTS.
    ''' </summary>
    Private Function check_multiple_app_start() As Boolean
        Dim error_no As Integer
        Dim mutex_name As String = "DSHENG4_APP_MUTEX"

        app_mutex = DshEngClass.eng_lib.CreateMutex(Nothing, True, mutex_name)
        error_no = DshEngClass.eng_lib.GetLastError()

        If error_no = ERROR_ALREADY_EXISTS Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub close_app_mutex()
        DshEngClass.eng_lib.CloseHandle(app_mutex)
        app_mutex = Nothing

    End Sub

    ''' <summary>
    ''' f = True is the running layout: Stop and the operation and scenario groups are enabled, and
    ''' Start and Load-stop are disabled. False gives the reverse.
    ''' </summary>
    Private Sub btn_control(ByVal f As Boolean)
        btnStart.Enabled = Not f
        btnStop.Enabled = f
        grbOperation.Enabled = f
        grbScienario.Enabled = f
        btnLoadStop.Enabled = Not f

    End Sub

    Private Sub formMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim end_flag As Integer

        ' After a blocked duplicate start, the window closes with no cleanup, since dsh_timer was
        ' never created.
        If sys_err <> 0 Then
            Exit Sub
        End If

        ' A disabled Start button means the engine is running or starting, so closing is refused
        ' until Stop is pressed.
        If btnStart.Enabled = False Then
            e.Cancel = True
            MessageBox.Show("ｴﾝｼﾞﾝを停止してから終了してください。")
            Exit Sub
        End If

        dsh_timer.stop_timer()

        ' Only the Tag value 2 is set here before the log form closes; the debug form is closed
        ' after its close_enable flag is raised.
        fLog.Tag = 2
        fLog.Close()

        If f_debug IsNot Nothing Then
            formDebug.close_enable = True
            f_debug.Close()
        End If
        ' Writes the current backup choice so that the next formMain_Load restores it.
        save_backup()
    End Sub

    Public Sub OutLog(ByVal str As String)
        ' Adds a newline to every entry, so callers that already end str with vbNewLine produce a
        ' blank line after it.
        DshLog.log(str & vbNewLine)
        Exit Sub
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim sys_ret As Integer
        ' Disabled before start_engine so that a second click cannot start it again; it is enabled
        ' again only if the start fails.
        btnStart.Enabled = False
        sys_ret = start_engine()

        If sys_ret = 0 Then
            btn_control(True)
            poll_class.start_poll()
            engine_state = True
            OutLog("")
            OutLog("---- Engine Started successfully ------------")
        Else
            btnStart.Enabled = True
            OutLog("---- Engine Start Failed --------------------")
            ' eng_class still refers to the instance from the failed attempt, so its err_str is
            ' shown.
            MessageBox.Show("start error : " & eng_class.err_str)
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 on success, or the nonzero code from eng_class.start or set_reserved_variable. The
    ''' order of steps is: construct, start, data format, reserved variables, message registration,
    ''' ID lists, HSMS timer, polling, buttons, enable.
    ''' </summary>
    Private Function start_engine() As Integer
        Dim ret_val As Integer
        Dim mdln_id As Integer
        Dim s2_reg As SECS2_MsgReg
        Dim backup_enable As Integer
        Dim md_option As Integer
        Dim data_format As Integer


        ' Called on the class before the engine object is constructed.
        DshEngClass.DshEngine.mdln_len_free(1)
        ' Both configuration paths are relative, so they resolve against the current directory.
        eng_class = New DshEngClass.DshEngine("..\cnf\comm.def", "..\cnf\equip.cnf")
        backup_enable = cbBkUp.SelectedIndex


        ' backup_enable is the cbBkUp index, 0 or 1.
        ret_val = eng_class.start(backup_enable)
        If ret_val <> 0 Then
            Return ret_val
        End If

        ' Data format setting (U4/U2)
        data_format = cbFormat.SelectedIndex
        ' cbFormat index 0 selects 4; any other index selects 2. For example, index 1 gives 2.
        If data_format = 0 Then data_format = 4 Else data_format = 2
        class_DataFormat.setup_data_format(Me, eng_class, data_format)

        ' setting reserved value (Such as File Name)
        ret_val = class_SetRsvdVar.set_reserved_variable(Me, eng_class)
        If ret_val <> 0 Then
            eng_class.stop()
            eng_class.Dispose()
            Return ret_val
        End If

        s2_reg = New SECS2_MsgReg
        s2_reg.eng_class = eng_class
        s2_reg.set_SECS2_msg()


        setup_eq_info_list()


        ' Polls the HSMS selection state every 500 ms through timer_hsms_Tick.
        timer_hsms.Interval = 500
        timer_hsms.Enabled = True

        eng_class.start_poll(poll.poll_event)

        ' Only Cancel is usable until the enable callback reports how the enable ended.
        btnEnable.Enabled = False
        btnDisable.Enabled = False
        btnCancel.Enabled = True

        eng_class.enable(cback_enable, 111)

        Return 0
    End Function

    ''' <summary>
    ''' Shared, so it reaches the form only through fm and h_main, which formMain_Load sets.
    ''' end_status 0 lights the comm lamp and leaves only Disable enabled. Any other value turns the
    ''' lamp off and leaves only Enable enabled. Cancel is disabled in both cases.
    ''' </summary>
    Private Shared Function callback_enable(ByVal end_status As Integer, ByVal upara As UInteger) As Integer
        fm.OutLog("  ! enable callback() end_status = " & end_status.ToString & vbNewLine)

        If end_status = 0 Then
            ' SendMessage makes the form's own thread apply these changes in WndProc, even when
            ' the callback runs on another thread.
            WinAPI.SendMessage(h_main, wm_msg.WM_comm_state, 1, 0)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_ENABLE, 0)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_CANCEL, 0)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_DISABLE, 1)

        Else
            WinAPI.SendMessage(h_main, wm_msg.WM_comm_state, 0, 0)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_ENABLE, 1)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_CANCEL, 0)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_DISABLE, 0)

        End If
        Return 0

    End Function

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' poll stop その他終了処理を行う
        poll_class.stop_poll()
        ' Polling is stopped before the engine is stopped and disposed.
        eng_class.stop()
        eng_class.Dispose()

        btnStart.Enabled = True
        btnStop.Enabled = False
        timer_hsms.Enabled = False

        WinAPI.SendMessage(h_main, wm_msg.WM_hsms_state, 0, 0)
        WinAPI.SendMessage(h_main, wm_msg.WM_comm_state, 0, 0)

        ' A disabled WP Start button means a workpiece run is active, so its load, process and
        ' unload parts are stopped.
        If btnWpStart.Enabled = False Then
            class_wp_ope.f_WpLoad.stop_load()
            class_wp_ope.f_WpProc.stop_proc()
            class_wp_ope.f_WpUnload.stop_unload()
            btnWpStart.Enabled = True
        End If

        btn_control(False)
        engine_state = False

        DshWpInfo.init_WP_state()

        WinAPI.SendMessage(h_main, wm_msg.WM_load_lamp, 0, 0)
        WinAPI.SendMessage(h_main, wm_msg.WM_proc_lamp, 0, 0)
        WinAPI.SendMessage(h_main, wm_msg.WM_unload_lamp, 0, 0)


        ' Closes the tool windows registered through class_form_info.set_form_info.
        class_form_info.close_all_form()

        OutLog("")
        OutLog("---- Engine Stopped -------------------------")

    End Sub

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Handles the messages sent by the callbacks and by formMain_Load. Every message, handled
        ' or not, still reaches MyBase.WndProc.
        Select Case m.Msg
            Case wm_msg.WM_comm_state
                If m.WParam = 1 Then
                    lampGEMconnection.BackColor = Color.Lime
                    GEM_comm_state = 1
                Else
                    lampGEMconnection.BackColor = Color.Black
                    GEM_comm_state = 0
                End If

            Case wm_msg.WM_hsms_state
                If m.WParam = 1 Then
                    lampHSMS.BackColor = Color.Lime
                Else
                    lampHSMS.BackColor = Color.Black
                End If

            Case wm_msg.WM_load_lamp
                ' Lamp code: WParam 0 is black, 1 is lime, and any other value is red. The process
                ' and unload lamps below use the same codes.
                If m.WParam = 0 Then
                    lampLoad.BackColor = Color.Black
                Else
                    If m.WParam = 1 Then
                        lampLoad.BackColor = Color.Lime
                    Else
                        lampLoad.BackColor = Color.Red
                    End If
                End If

            Case wm_msg.WM_proc_lamp
                If m.WParam = 0 Then
                    lampProc.BackColor = Color.Black
                Else
                    If m.WParam = 1 Then
                        lampProc.BackColor = Color.Lime
                    Else
                        lampProc.BackColor = Color.Red
                    End If
                End If

            Case wm_msg.WM_unload_lamp
                If m.WParam = 0 Then
                    lampUnload.BackColor = Color.Black
                Else
                    If m.WParam = 1 Then
                        lampUnload.BackColor = Color.Lime
                    Else
                        lampUnload.BackColor = Color.Red
                    End If
                End If


            ' The workpiece run has ended: WP Start is enabled again, Stop and Load-stop are
            ' disabled, and the three workpiece parts are stopped.
            Case wm_msg.WM_wp_end
                btnWpStart.Enabled = True
                btnWpStop.Enabled = False
                btnLoadStop.Enabled = False

                class_wp_ope.f_WpLoad.stop_load()
                class_wp_ope.f_WpProc.stop_proc()
                class_wp_ope.f_WpUnload.stop_unload()

            Case wm_msg.WM_btn
                Dim f As Boolean = True
                ' LParam 0 disables the button picked by WParam and any other value enables it.
                ' For example, WParam BTN_DISABLE with LParam 1 enables btnDisable.
                If m.LParam = 0 Then f = False

                Select Case m.WParam
                    Case BTN_ENABLE
                        btnEnable.Enabled = f
                    Case BTN_CANCEL
                        btnCancel.Enabled = f
                    Case BTN_DISABLE
                        btnDisable.Enabled = f
                End Select

        End Select

        MyBase.WndProc(m)
    End Sub

    Private Sub timer_hsms_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_hsms.Tick
        Dim cur_selection As Integer

        ' A selection state of 0 shows the HSMS lamp lime, and any other value shows it black.
        ' This timer also overwrites whatever WM_hsms_state last set.
        cur_selection = eng_class.HSMS_selection_state

        If cur_selection = 0 Then
            lampHSMS.BackColor = Color.Lime
        Else
            lampHSMS.BackColor = Color.Black
        End If
    End Sub

    Private Sub setup_eq_info_list()

        ' Fresh empty lists replace the ones created when the fields were declared, so a restart
        ' does not add to IDs left from an earlier run.
        alid_list = New DshIdList(0, 0, 0)
        ceid_list = New DshIdList(0, 0, 0)

        setup_id_list.setup_ce_list(ceid_list)
        setup_id_list.setup_al_list(alid_list)
    End Sub

    Private Sub btnAck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAck.Click
        Dim f As formAckSet = New formAckSet()

        set_form_prop(f)
        f.Show()
        btnAck.Enabled = False
    End Sub

    Public Function get_s6f11_disp_mode() As Integer
        Return (disp_ce_mode)
    End Function

    Private Sub cbCeDisp_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCeDisp.SelectedIndexChanged
        disp_ce_mode = cbCeDisp.SelectedIndex
    End Sub

    ''' <summary>
    ''' Each tool button is disabled as its form opens and is registered under a fixed index with
    ''' class_form_info. The indices shown, 0 to 18, are each used once.
    ''' </summary>
    Private Sub btnEc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEc.Click
        f_EC = New formEC()
        set_form_prop(f_EC)

        btnEc.Enabled = False
        f_EC.Show()
        class_form_info.set_form_info(0, f_EC)
    End Sub

    Private Sub btnSv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSv.Click
        f_SV = New formSV()
        set_form_prop(f_SV)
        btnSv.Enabled = False
        f_SV.Show()
        class_form_info.set_form_info(1, f_SV)

    End Sub

    Private Sub btnDv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDv.Click
        f_DV = New formDV()
        set_form_prop(f_DV)
        btnDv.Enabled = False
        f_DV.Show()
        class_form_info.set_form_info(2, f_DV)

    End Sub

    Private Sub btnV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnV.Click
        f_V = New formV()
        set_form_prop(f_V)
        btnV.Enabled = False
        f_V.Show()
        class_form_info.set_form_info(3, f_V)

    End Sub

    Private Sub btnTrace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrace.Click
        f_TRACE = New formTRACE()
        set_form_prop(f_TRACE)
        btnTrace.Enabled = False
        f_TRACE.Show()
        class_form_info.set_form_info(4, f_TRACE)

    End Sub

    Private Sub btnLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimit.Click
        f_LIMIT = New formLIMIT()
        set_form_prop(f_LIMIT)
        btnLimit.Enabled = False
        f_LIMIT.Show()
        class_form_info.set_form_info(5, f_LIMIT)

    End Sub

    Private Sub btnCE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCE.Click
        f_CE = New formCE
        set_form_prop(f_CE)
        btnCE.Enabled = False
        f_CE.Show()
        class_form_info.set_form_info(6, f_CE)


    End Sub
    Private Sub btnRp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRp.Click
        f_RP = New formRP()
        set_form_prop(f_RP)
        btnRp.Enabled = False
        f_RP.Show()
        class_form_info.set_form_info(7, f_RP)
    End Sub


    Private Sub btnAlarm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAl.Click
        f_AL = New formAL()
        set_form_prop(f_AL)
        btnAl.Enabled = False
        f_AL.Show()
        class_form_info.set_form_info(8, f_AL)
    End Sub

    Private Sub btnPp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPp.Click
        f_PP = New formPP()
        set_form_prop(f_PP)
        btnPp.Enabled = False
        f_PP.Show()
        class_form_info.set_form_info(9, f_PP)

    End Sub

    Private Sub btnFpp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFpp.Click
        f_FPP = New formFPP
        set_form_prop(f_FPP)
        btnFpp.Enabled = False
        f_FPP.Show()
        class_form_info.set_form_info(10, f_FPP)
    End Sub

    Private Sub btnRcp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRcp.Click
        f_RCP = New formRCP
        set_form_prop(f_RCP)
        btnRcp.Enabled = False
        f_RCP.Show()
        class_form_info.set_form_info(11, f_RCP)

    End Sub

    Private Sub btnTermMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTermMsg.Click
        f_S10F1 = New formS10F1
        set_form_prop(f_S10F1)
        btnTermMsg.Enabled = False
        f_S10F1.Show()
        class_form_info.set_form_info(14, f_S10F1)

    End Sub

    Private Sub btnMsgSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMsgSend.Click
        f_SendReq = New formSendReq
        set_form_prop(f_SendReq)
        btnMsgSend.Enabled = False
        f_SendReq.Show()
        class_form_info.set_form_info(18, f_SendReq)

    End Sub

    Private Sub btnCar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCar.Click
        f_CAR = New formCAR
        set_form_prop(f_CAR)
        btnCar.Enabled = False
        f_CAR.Show()
        class_form_info.set_form_info(12, f_CAR)

    End Sub

    Private Sub btnSubst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubst.Click
        f_SUBST = New formSUBST
        set_form_prop(f_SUBST)
        btnSubst.Enabled = False
        f_SUBST.Show()
        class_form_info.set_form_info(13, f_SUBST)

    End Sub

    Private Sub btnCj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCj.Click
        f_CJ = New formCJ
        set_form_prop(f_CJ)
        btnCj.Enabled = False
        f_CJ.Show()
        class_form_info.set_form_info(15, f_CJ)

    End Sub

    Private Sub btnPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrj.Click
        f_PRJ = New formPRJ
        set_form_prop(f_PRJ)
        btnPrj.Enabled = False
        f_PRJ.Show()
        class_form_info.set_form_info(16, f_PRJ)

    End Sub

    Private Sub btnSpool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpool.Click
        f_SPOOL = New formSPOOL
        set_form_prop(f_SPOOL)
        btnSpool.Enabled = False
        f_SPOOL.Show()
        class_form_info.set_form_info(17, f_SPOOL)

    End Sub

    ''' <summary>
    ''' Logs the engine serial number and the last-write time of each listed file in the current
    ''' directory.
    ''' </summary>
    Private Sub btnSN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSN.Click
        Dim sn As String
        Dim cur_dir, win_dir As String

        sn = DshEngClass.DshEngine.SN
        OutLog("  SN : " & sn & vbNewLine)
        OutLog("----- File Time Stamp -----")


        cur_dir = Environment.CurrentDirectory
        win_dir = Environment.SystemDirectory


        OutLog("  Current Directory内")

        disp_time_stamp(cur_dir, "dsheng4-64.dll")
        disp_time_stamp(cur_dir, "eng4class64.dll")
        disp_time_stamp(cur_dir, "dshdr2-64.dll")
        disp_time_stamp(cur_dir, "dsheng4xsn64.dll")

        disp_time_stamp(cur_dir, "Eng4VbDemoV3-64.exe")


    End Sub

    Private Sub disp_time_stamp(ByVal dir As String, ByVal fname As String)
        Dim fn As String
        Dim tm As DateTime
        Dim full_name As String

        ' Pads the name to 20 characters so the colons line up. For example, "dshdr2-64.dll" has
        ' 13 characters and gets 7 spaces. Longer names are not cut short.
        fn = fname.PadRight(20, " ")
        full_name = dir & "\" & fname

        If System.IO.File.Exists(full_name) Then
            tm = System.IO.File.GetLastWriteTime(full_name)
            OutLog("     " & fn & " : " & tm.ToString)

        Else
            ' A missing file is logged as N/A instead of raising an error.
            OutLog("     " & fn & " : " & "N/A")

        End If

    End Sub


    Private Sub btnDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDebug.Click
        btnDebug.Enabled = False
        f_debug.Visible = True
    End Sub

    Private Sub btnWpStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWpStart.Click
        btnWpStart.Enabled = False
        btnWpStop.Enabled = True
        btnLoadStop.Enabled = True

        class_wp_ope.start_wp(Me, eng_class)
        ' The monitor cannot be opened while a workpiece run is active.
        btnMonitor.Enabled = False
    End Sub

    Private Sub btnWpStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWpStop.Click
        class_wp_ope.stop_WP(Me, eng_class)
        btnWpStart.Enabled = True
        btnWpStop.Enabled = False
    End Sub

    Private Sub btnLoadStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadStop.Click
        ' Only sets the end reservation. WM_wp_end later reports that the run has ended, and this
        ' button stays disabled until WM_wp_end or btn_control changes it.
        DshWpInfo.set_end_reservation()
        btnLoadStop.Enabled = False
    End Sub

    Private Sub btnState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnState.Click
        OutLog("")
        OutLog("***** WP state *********************")

        Me.OutLog("  load    state    : " + DshWpInfo.get_load_state().ToString())
        Me.OutLog("  process state    : " + DshWpInfo.get_proc_state().ToString())
        Me.OutLog("  unload state     : " + DshWpInfo.get_unload_state().ToString())

    End Sub

    Private Sub btnMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMonitor.Click
        f_monitor = New formMonitor()
        f_monitor.Show()
        ' Properties are applied after Show here, unlike in the other tool-form handlers.
        Me.set_form_prop(f_monitor)
        btnMonitor.Enabled = False
    End Sub

    Public Function get_msg_send_mode() As Integer
        Return (send_mode)
    End Function

    Private Sub cbBlock_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbBlock.SelectedIndexChanged
        send_mode = cbBlock.SelectedIndex
    End Sub

    Private Sub btnEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnable.Click
        Dim ei As Integer

        ' Any result of 0 or more counts as accepted and flips the buttons; a negative result
        ' leaves them as they are.
        ei = eng_class.enable(cback_enable, 111)


        OutLog("  enable() ei = " & ei.ToString() & vbNewLine)

        If ei >= 0 Then
            btnEnable.Enabled = False
            btnDisable.Enabled = True
            btnCancel.Enabled = True
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim ei As Integer

        ei = eng_class.cancel

        OutLog("  enbale cancel() ei=" & ei.ToString() + vbNewLine)

        ' Only a result of exactly 0 restores the buttons to the not-enabled state.
        If ei = 0 Then
            btnEnable.Enabled = True
            btnDisable.Enabled = False
            btnCancel.Enabled = False
        End If

    End Sub

    Private Sub btnDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisable.Click
        Dim ei As Integer

        ' Cancel is disabled whatever the result; Enable and Disable flip only when the result is
        ' 0.
        ei = eng_class.disable(100, cback_disable, 0)
        OutLog(" disable() ei=" & ei.ToString() & vbNewLine)

        btnCancel.Enabled = False

        If ei = 0 Then
            btnEnable.Enabled = True
            btnDisable.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Acts only when end_status is 0: the comm lamp goes off and only Enable stays usable. Any
    ''' other status is only logged.
    ''' </summary>
    Private Shared Function callback_disable(ByVal end_status As Integer, ByVal upara As UInteger) As Integer

        fm.OutLog("  ! disable callback() end_status = " & end_status.ToString & vbNewLine)
        If end_status = 0 Then
            WinAPI.SendMessage(h_main, wm_msg.WM_comm_state, 0, 0)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_ENABLE, 1)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_CANCEL, 0)
            WinAPI.SendMessage(h_main, wm_msg.WM_btn, BTN_DISABLE, 0)

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Declared after its handler, but it is used only when a button is clicked, after Shared
    ''' initialization has already run.
    ''' </summary>
    Private Shared cback_disable As New DshCallback.callback_disable(AddressOf callback_disable)

    Private Sub btnFocusLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusLog.Click
        ' Raising the log and then focusing this form brings the log window forward while input
        ' stays here.
        fLog.BringToFront()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Overwrites backup.txt in the current directory with the cbBkUp index as text, for example
    ''' "1".
    ''' </summary>
    Private Sub save_backup()
        Dim str As String

        strmW = New System.IO.StreamWriter(backup_file)
        str = cbBkUp.SelectedIndex.ToString
        strmW.Write(str)
        strmW.Close()
    End Sub

    ''' <summary>
    ''' Returns 0 when the file is missing or empty, 1 for any nonzero integer (for example "3"
    ''' gives 1), and 0 for "0". Text that is not an integer makes Convert.ToInt32 throw.
    ''' </summary>
    Private Function read_backup() As Integer
        Dim str As String
        Dim sel As Integer = 0

        If System.IO.File.Exists(backup_file) Then
            strmR = New System.IO.StreamReader(backup_file)
            str = strmR.ReadLine
            If str IsNot Nothing Then
                If Convert.ToInt32(str) <> 0 Then sel = 1
            End If
            strmR.Close()
        End If

        Return sel

    End Function

    Private Sub btnHSMSMon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHSMSMon.Click
        Dim network As class_Network

        network = New class_Network()
        OutLog(" My Host Name = " + network.host_name)
        OutLog(" IP count     = " + network.ip_count.ToString)

        ' Logs each address that class_Network reports for this host.
        For i As Integer = 0 To network.ip_count - 1
            OutLog("    ip = " + network.ip_list(i))
        Next


        If network.ip_count > 0 Then
            ' The check uses the process name, which is the file name without its extension, so
            ' any running process named logmon2 stops the launch.
            If System.Diagnostics.Process.GetProcessesByName( _
               System.IO.Path.GetFileNameWithoutExtension( _
               System.IO.Path.GetFileName( _
               LogMonEXE))).Length = 0 Then

                ' Starts the relative executable path with the first IP address as its argument;
                ' with no address, only a failure line is logged.
                Process.Start(LogMonEXE, network.ip_list(0))
                OutLog(" ! logmon2.exeを起動しました。")
            Else
                OutLog(" ! logmon2.exe は既に動作中です。")
                Exit Sub
            End If
        Else
            OutLog(" ! LogMon2.exeを起動できませんでした。")
        End If


    End Sub

End Class
