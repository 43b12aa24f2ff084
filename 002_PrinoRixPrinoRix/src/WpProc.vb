Imports DshEngClass
Imports System.Threading

''' <summary>
''' Runs the process-job part of the cycle on its own thread, from the process program through to
''' deleting the control job. It uses the same wait-or-repeat loop as WpLoad, with state 101 as idle
''' and states 9 to 16 as the steps.
''' </summary>
Public Class WpProc
    
    Private fm As formMain
    Private Shared h_main As IntPtr

    Private sv_class As DshSV
    Private car_class As DshCar
    ''' <summary>
    ''' Set by set_carid or read from DshWpInfo in state 101, which replaces any earlier value.
    ''' </summary>
    Private carid As String
    Private rcpid As String
    Private prjid As String
    ''' <summary>
    ''' Takes PRJOBPOOLED, SETTINGUP, PROCESSING, PROCCOMPLETE and PRJOBCOMPLETE in that order, and
    ''' each value is written to SV 8228 before its event.
    ''' </summary>
    Private prj_state As String
    Private cjid As String
    ''' <summary>
    ''' 0 when the control job is selected and again after it is deleted, 3 when execution begins
    ''' and 5 on completion. Each value is copied to SV 8230.
    ''' </summary>
    Private cj_state As Integer
    ''' <summary>
    ''' Written to SV 8205, the same SV id that WpLoad uses for its car access status.
    ''' </summary>
    Private load_car_access_status As Integer
    Private wp_info As DshWpInfo
    Public trigEvent As AutoResetEvent
    Public Shared h_monitor As IntPtr
    Private thread As Thread
    Public state As Integer
    Public abort_flag As Integer
    ''' <summary>
    ''' Starts at 1 and is replaced with the port from DshWpInfo in state 101.
    ''' </summary>
    Public port As Integer

    Public msg_queue As DshList
    Public qmsg As DshWpInfo.DSH_WP_MSG

    Public Shared active_flag As Integer
    Public Shared activated As Boolean = False

    Sub New()

        state = 0
        abort_flag = 0
        port = 1
        set_state(0)

        fm = formMain.fm
        h_main = fm.Handle
        trigEvent = New AutoResetEvent(False)
        msg_queue = New DshList(16)
        wp_info = New DshWpInfo
        qmsg = New DshWpInfo.DSH_WP_MSG
        DshWpInfo.wp_proc = Me

    End Sub

    Private Sub set_state(ByVal st As Integer)
        state = st
        DshWpInfo.set_proc_state(st)
    End Sub

    ''' <summary>
    ''' Publishes idle state 101 before the thread starts, so the first message is handled in that
    ''' state.
    ''' </summary>
    Public Sub start_proc()

        WpProc.h_monitor = DshWpInfo.get_monitor_handle

        set_state(101)
        thread = New Thread(New ThreadStart(AddressOf proc_thread))
        thread.Start()

    End Sub

    Public Sub stop_proc()

        thread.Abort()

    End Sub

    Public Sub set_carid(ByVal cid As String)
        carid = cid
    End Sub

    ''' <summary>
    ''' Only sets the flag and does not signal trigEvent. A thread blocked in WaitOne sees the flag
    ''' only once the event is next set and wait_msg returns.
    ''' </summary>
    Public Sub set_abort_flag()
        abort_flag = 1
    End Sub

    Private Sub error_abort(ByVal err_str As String)
        OutLog(err_str)
        abort_flag = 1
        trigEvent.Set()

    End Sub

    ''' <summary>
    ''' States that need a host message wait with loop_flag at 0. States chained with loop_flag at 1
    ''' run after 100 ms. Unlike WpLoad and WpUnload, this loop does not check code 65534 and ends
    ''' only through abort_flag.
    ''' </summary>
    Private Sub proc_thread()

        Dim ei As Integer
        Dim loop_flag As Integer
        Dim cj_class As DshCj
        Dim prj_class As DshPrj
        Dim cj1_class As DshCj, cj2_class As DshCj

        active_flag = 1
        ei = 0

        state = 101
        loop_flag = 0
        sv_class = New DshSV
        car_class = New DshCar

        Do While abort_flag = 0
            If loop_flag = 0 Then
                trigEvent.WaitOne()
                ei = wp_func.wait_msg(abort_flag, msg_queue, qmsg)
                If abort_flag = 1 Then
                    Exit Do
                End If
            Else
                System.Threading.Thread.Sleep(100)
            End If

            loop_flag = 0

            Select Case state

                Case 101 ' IDLE状態

                    ' Code 3853 starts processing. Port and carid are read from DshWpInfo, where
                    ' WpLoad stored them while loading.
                    If qmsg.code = 3853 Then
                        WinAPI.SendMessage(h_main, wm_msg.WM_proc_lamp, 1, 0)
                        port = DshWpInfo.get_port
                        carid = DshWpInfo.get_carid
                        send_monitor_pt_dock("", "", carid)

                        ' The recipe id goes to SV 8226 and to the monitor, but no event is sent
                        ' for it.
                        rcpid = DshWpInfo.get_rcpid

                        sv_class.set_id(8226)
                        sv_class.set_value(rcpid)
                        send_monitor_msg(wm_msg.WM_rcpid, rcpid)

                        set_state(9)
                        disp_state(" Process Program Ready, ﾎｽﾄ Process Job待ち")

                    End If

                Case 9 ' プロセスプログラムダウンロード完了、　プロセスジョブ送信

                    ' State 101 leaves loop_flag at 0, so code 4107 must arrive as a new message.
                    If qmsg.code = 4107 Then

                        prjid = DshWpInfo.get_prjid

                        sv_class.set_id(8227)
                        sv_class.set_value(prjid)
                        send_monitor_msg(wm_msg.WM_prjid, prjid)

                        ' SV 8228 is set to PRJOBPOOLED before CE 15801, so that event carries the
                        ' pooled state.
                        prj_state = "PRJOBPOOLED"
                        sv_class.set_id(8228)
                        sv_class.set_value(prj_state)

                        ei = send_s6f11_wait(15801) ' CE送信
                        If ei <> 0 Then
                            error_abort("S6F11 send error CEID = CE_PrJobPooled")
                        Else

                            set_state(10)
                            disp_state(" Process Job Ready, ﾎｽﾄ Control Job待ち")

                        End If

                    End If

                Case 10 ' プロセスジョブ送信完了、

                    ' Code 3593 selects the control job. Its record is created with state 0 and
                    ' stored through set before the SVs and the event are sent.
                    If qmsg.code = 3593 Then

                        cjid = DshWpInfo.get_cjid
                        cj_class = New DshCj(cjid)
                        cj_state = 0
                        cj_class.state = cj_state
                        cj_class.set()
                        cj_class.Dispose()

                        sv_class.set_id(8229)
                        sv_class.set_value(cjid)
                        send_monitor_msg(wm_msg.WM_cjid, cjid)

                        sv_class.set_id(8230)
                        sv_class.set_value(cj_state)

                        ei = send_s6f11_wait(15809) ' CE送信
                        If ei <> 0 Then
                            error_abort("S6F11 send error CEID = CE_CJobSelected")
                        Else

                            ' State 11 is never used. State 12 runs after 100 ms without waiting
                            ' for a message.
                            set_state(12)
                            disp_state(" Control Job Ready, 処理開始待ち")
                            loop_flag = 1

                        End If

                    End If

                ' Sends CEs 15810, 15811, 15812, 15814 and 15815 in that order, each only if the
                ' one before it succeeded. prj_state changes between sends, so SV 8228 reads
                ' SETTINGUP for 15811 and PROCESSING for 15815. A failure aborts with state still
                ' at 12.
                Case 12 ' Control Job Start

                    send_monitor_msg(wm_msg.WM_btnProcStart, 0)

                    cj_state = 3
                    sv_class.set_id(8230)
                    sv_class.set_value(cj_state)

                    disp_state(" 処理中, 処理終了待ち")

                    ei = send_s6f11_wait(15810) ' CE送信
                    If ei <> 0 Then
                        error_abort("S6F11 send error CEID = CE_ExecBegan")
                    Else

                        prj_state = "SETTINGUP"
                        sv_class.set_id(8228)
                        sv_class.set_value(prj_state)

                        ei = send_s6f11_wait(15811) ' CE送信
                        If ei <> 0 Then
                            error_abort("S6F11 send error CEID = CE_PrJobSetup")
                        Else
                            ei = send_s6f11_wait(15812) ' CE送信
                            If ei <> 0 Then
                                error_abort("S6F11 send error CEID = CE_CarInAccess")
                            Else

                                ei = send_s6f11_wait(15814) ' CE送信
                                If ei <> 0 Then
                                    error_abort("S6F11 send error CEID = CE_SubstInProcess")
                                Else

                                    prj_state = "PROCESSING"
                                    sv_class.set_id(8228)
                                    sv_class.set_value(prj_state)

                                    ei = send_s6f11_wait(15815) ' CE送信
                                    If ei <> 0 Then
                                        error_abort("S6F11 send error CEID = CE_PrJobProcessing")
                                    Else
                                        ' Waits 3 s after the last event before going to state 13.
                                        System.Threading.Thread.Sleep(3000)
                                        set_state(13)
                                        disp_state(" 処理終了")
                                        loop_flag = 1
                                    End If
                                End If
                            End If
                        End If
                    End If

                Case 13 ' End Process Job

                    send_monitor_msg(wm_msg.WM_btnProcEnd, 0)
                    ' WM_dir carries 2 here, while WpLoad sends 1 after loading and WpUnload sends
                    ' 0 after unloading.
                    WinAPI.SendMessage(h_monitor, wm_msg.WM_dir, 2, port)

                    ' Car access status 2 is written to SV 8205 before the completion events.
                    load_car_access_status = 2
                    sv_class.set_id(8205)
                    sv_class.set_value(load_car_access_status)

                    ei = send_s6f11_wait(15816) ' CE送信
                    If ei <> 0 Then
                        error_abort("S6F11 send error CEID = CE_SubstProcessingComplete")
                    Else

                        ' SV 8228 reads PROCCOMPLETE for CE 15817 and PRJOBCOMPLETE for CE 15825.
                        prj_state = "PROCCOMPLETE"
                        sv_class.set_id(8228)
                        sv_class.set_value(prj_state)

                        ei = send_s6f11_wait(15817) ' CE送信
                        If ei <> 0 Then
                            error_abort("S6F11 send error CEID = CE_ProcessingComplete")
                        Else

                            prj_state = "PRJOBCOMPLETE"
                            sv_class.set_id(8228)
                            sv_class.set_value(prj_state)

                            ei = send_s6f11_wait(15825) ' CE送信
                            If ei <> 0 Then
                                error_abort("S6F11 send error CEID = CE_PrJobComplete")
                            Else

                                set_state(14)
                                disp_state(" PRJ COMPLETE")
                                loop_flag = 1

                            End If

                        End If

                    End If

                Case 14
                    ' Deletes the process job record by prjid and goes on without waiting or
                    ' sending an event.
                    prj_class = New DshPrj
                    prj_class.delete(prjid)
                    prj_class.Dispose()
                    set_state(15)
                    loop_flag = 1

                Case 15
                    ' Writes cj_state 5 to SV 8230 and, through a new DshCj keyed by cjid, to the
                    ' control job record.
                    cj_state = 5
                    sv_class.set_id(8230)
                    sv_class.set_value(cj_state)
                    cj1_class = New DshCj
                    cj1_class.id = cjid
                    cj1_class.state = cj_state
                    cj1_class.set()
                    cj1_class.Dispose()
                    ei = send_s6f11_wait(15826) ' CE送信
                    If ei <> 0 Then
                        error_abort("S6F11 send error CEID = CE_CJobComplete")
                    Else
                        ' loop_flag stays at 0, so state 16 waits for a new message.
                        set_state(16)
                        disp_state(" CJ COMPLETE, ﾎｽﾄ CJ削除要求待ち")
                    End If

                Case 16
                    ' On code 3595 the control job record is deleted, cj_state returns to 0 and CE
                    ' 15827 is sent.
                    If qmsg.code = 3595 Then
                        cj2_class = New DshCj
                        cj2_class.delete(cjid)
                        cj2_class.Dispose()
                        cj_state = 0
                        sv_class.set_id(8230)
                        sv_class.set_value(cj_state)
                        ei = send_s6f11_wait(15827) ' CE送信
                        If ei <> 0 Then
                            error_abort("S6F11 send error CEID = CE_CJobDeleted")
                        Else

                            WinAPI.SendMessage(h_main, wm_msg.WM_proc_lamp, 0, 0)
                            ' Posts 32770, the code that WpUnload's idle state 102 waits for. This
                            ' hands the cycle to unloading while this thread returns to 101.
                            DshWpInfo.send_wp_msg(3, 32770, 0, 0, IntPtr.Zero, IntPtr.Zero)
                            disp_state(" CJ 削除完了, FOUP閉待ち")
                            set_state(101)

                        End If

                    End If

            End Select

        Loop
        active_flag = 0

    End Sub

    ''' <summary>
    ''' Sends the event and logs it by name. The send_wait code is returned, with 0 meaning success.
    ''' </summary>
    Private Function send_s6f11_wait(ByVal ceid As UInteger) As Integer

        Dim mes As DshEngClass.DshS6F11Send
        Dim ce As DshEngClass.DshCE
        Dim ei As Integer

        mes = New DshEngClass.DshS6F11Send
        ei = mes.send_wait(ceid)
        ce = New DshEngClass.DshCE(ceid)

        If ei = 0 Then
            OutLog("  s6f11 ceid=" & ceid.ToString & "  " & ce.name)
        Else
            OutLog("  s6f11 send error ei=" & ei.ToString & " ceid=" & ceid.ToString & "  " & ce.name)
        End If

        ce.Dispose()

        Return ei

    End Function

    ''' <summary>
    ''' Unlike WpLoad's versions, neither overload checks the monitor state before sending.
    ''' </summary>
    Private Sub send_monitor_msg(ByVal wm As Integer, ByVal wPar As Integer)

        WinAPI.SendMessage(h_monitor, wm, wPar, 0)
    End Sub

    Private Sub send_monitor_msg(ByVal wm As Integer, ByVal wPar As String)

        Dim ptr As IntPtr

        ' The text is freed once SendMessage returns.
        ptr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(wPar)
        WinAPI.SendMessage(h_monitor, wm, ptr, 0)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)

    End Sub

    ''' <summary>
    ''' Fills the pt, dock and work text boxes for the current port, passing port as lParam.
    ''' </summary>
    Private Sub send_monitor_pt_dock(ByVal pt_txt As String, ByVal dock_txt As String, ByVal work_txt As String)
        Dim ptr As IntPtr

        ptr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(pt_txt)
        WinAPI.SendMessage(h_monitor, wm_msg.WM_txtPt, ptr, port)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)

        ptr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(dock_txt)
        WinAPI.SendMessage(h_monitor, wm_msg.WM_txtDock, ptr, port)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)

        ptr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(work_txt)
        WinAPI.SendMessage(h_monitor, wm_msg.WM_txtWork, ptr, port)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)

    End Sub

    ''' <summary>
    ''' Skipped while the monitor state is -1.
    ''' </summary>
    Private Sub disp_state(ByVal str As String)

        Dim ptr As IntPtr

        If DshWpInfo.get_monitor_state() = -1 Then
            Exit Sub
        End If
        ptr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(str)
        WinAPI.SendMessage(h_monitor, wm_msg.WM_state, ptr, 0)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)

    End Sub

    Private Sub OutLog(ByVal str As String)

        ' Adds CRLF to each log entry.
        formMain.fm.OutLog(str & vbCrLf)

    End Sub


End Class
