Imports DshEngClass
Imports System.Threading

''' <summary>
''' Runs unloading on its own thread. State 102 waits for a message, then 17 and 18 run back to
''' back. At the end it either starts the next cycle or ends the run.
''' </summary>
Public Class WpUnload

    Private fm As formMain
    Public Shared h_main As IntPtr
    ''' <summary>
    ''' Starts at 1 and is replaced by set_port or by state 102.
    ''' </summary>
    Private port As Integer
    Private carid As String
    Private sv_class As DshSV
    Private car_class As DshCar
    Private wp_info As DshWpInfo
    Public trigEvent As AutoResetEvent
    Public Shared h_monitor As IntPtr
    Private thread As Thread
    Public state As Integer
    Public sub_state As Integer
    Public trig_flag As Boolean = False
    Public abort_flag As Integer
    Public stop_flag As Integer

    Public msg_queue As DshList
    Public qmsg As DshWpInfo.DSH_WP_MSG
    Private load_port_association_status As Integer

    Public Shared active_flag As Integer
    Public Shared activated As Boolean = False

    Sub New()

        state = 0
        sub_state = 0
        abort_flag = 0
        stop_flag = 0
        set_state(0)

        fm = formMain.fm
        h_main = fm.Handle
        trigEvent = New AutoResetEvent(False)
        msg_queue = New DshList(16)
        wp_info = New DshWpInfo
        qmsg = New DshWpInfo.DSH_WP_MSG
        DshWpInfo.wp_unload = Me
        port = 1

    End Sub

    ''' <summary>
    ''' Both setters are overridden when state 102 reads port and carid from DshWpInfo.
    ''' </summary>
    Public Sub set_port(ByVal ptn As Integer)
        port = ptn
    End Sub

    Public Sub set_carid(ByVal carid As String)
        Me.carid = carid
    End Sub

    Private Sub set_state(ByVal st As Integer)

        state = st
        DshWpInfo.set_unload_state(st)

    End Sub

    ''' <summary>
    ''' Publishes idle state 102 before the thread starts.
    ''' </summary>
    Public Sub start_unload()

        WpUnload.h_monitor = DshWpInfo.get_monitor_handle

        set_state(102)
        thread = New Thread(New ThreadStart(AddressOf unload_thread))
        thread.Start()

    End Sub

    Public Sub stop_unload()
        thread.Abort()
    End Sub

    Private Sub error_abort(ByVal err_str As String)
        OutLog(err_str)
        abort_flag = 1
        trigEvent.Set()
    End Sub

    ''' <summary>
    ''' Same loop as WpLoad, including the stop on code 65534 and the 100 ms repeat when loop_flag
    ''' is 1.
    ''' </summary>
    Private Sub unload_thread()

        Dim ei As Integer
        Dim link_stat As Integer, transfer_status As Integer
        Dim loop_flag As Integer

        active_flag = 1
        ei = 0
        state = 102
        sub_state = 0
        loop_flag = 0
        sv_class = New DshSV
        car_class = New DshCar

        Do While abort_flag = 0

            If loop_flag = 0 Then
                trigEvent.WaitOne()
                ei = wp_func.wait_msg(abort_flag, msg_queue, qmsg)
                If qmsg.code = 65534 Then
                    abort_flag = 1
                End If
                If abort_flag = 1 Then
                    Exit Do
                End If
            Else
                System.Threading.Thread.Sleep(100)
            End If

            loop_flag = 0

            Select Case state

                Case 102
                    ' WpProc posts 32770 after deleting the control job. Carid and port come from
                    ' DshWpInfo, and carid is shown in the dock text.
                    If qmsg.code = 32770 Then

                        WinAPI.SendMessage(h_main, wm_msg.WM_unload_lamp, 1, 0)
                        carid = DshWpInfo.get_carid
                        port = DshWpInfo.get_port
                        send_monitor_pt_dock("", carid, "")

                        set_state(17)
                        disp_state(" FOUPｸﾛｰｽﾞ完了, 搬出待ち")
                        loop_flag = 1

                    End If

                Case 17

                    send_monitor_msg(wm_msg.WM_btnCloseFoup, 0)

                    ' CEs 15828 and 15829 are sent first, then SV 8206 is set to 3 before CE
                    ' 15856. The chain stops at the first failure.
                    ei = send_s6f11_wait(15828) ' CE送信
                    If ei <> 0 Then
                        error_abort("S6F11 send error CEID = CE_CloseFoup")
                    Else
                        ei = send_s6f11_wait(15829) ' CE送信
                        If ei <> 0 Then
                            error_abort("S6F11 send error CEID = CE_CarComplete")
                        Else
                            transfer_status = 3
                            sv_class.set_id(8206)
                            sv_class.set_value(transfer_status)
                            ei = send_s6f11_wait(15856) ' CE送信
                            If ei <> 0 Then
                                error_abort("S6F11 send error CEID = CE_ReadyToUnload")
                            Else
                                set_state(18)
                                disp_state(" 搬出開始")
                                loop_flag = 1

                            End If

                        End If

                    End If

                Case 18
                    send_monitor_msg(wm_msg.WM_btnUnload, 0)

                    send_monitor_pt_dock(carid, "", "")

                    ' SV 8199 becomes 1. WpLoad's init_SV_value sets the value it writes to the
                    ' same SV to 2.
                    link_stat = 1
                    sv_class.set_id(8199)
                    sv_class.set_value(link_stat)
                    ei = send_s6f11_wait(15792) ' CE送信
                    If ei <> 0 Then
                        error_abort("S6F11 send error CEID = CE_LoadTransferBlocked")
                    Else

                        ei = send_s6f11_wait(15858) ' CE送信
                        If ei <> 0 Then
                            error_abort("S6F11 send error CEID = CE_MaterialRemoved")
                        Else

                            ' Clears SV 8204 back to 0, which WpLoad set to 1 in its state 4.
                            load_port_association_status = 0
                            sv_class.set_id(8204)
                            sv_class.set_value(load_port_association_status)

                            ei = send_s6f11_wait(15861) ' CE送信
                            If ei <> 0 Then
                                error_abort("S6F11 send error CEID = CE_LoadNotAssociated")
                            Else

                                WinAPI.SendMessage(h_monitor, wm_msg.WM_dir, 0, port)
                                send_monitor_pt_dock("", "", "")
                                ' Stops timer 0, which WpLoad started in state 100, and shows the
                                ' cycle count.
                                disp_cycle_time()

                                disp_state(" 搬出完了, Ready to load")
                                set_state(102)
                                WinAPI.SendMessage(h_main, wm_msg.WM_unload_lamp, 0, 0)

                                ' With no end reservation, posts 32768, which WpLoad's idle state
                                ' waits for, so the cycles repeat. Otherwise the main window gets
                                ' WM_wp_end and this thread exits at the end of this pass.
                                If DshWpInfo.get_end_reservation() = 0 Then
                                    DshWpInfo.send_wp_msg(1, 32768, 0, 0, IntPtr.Zero, IntPtr.Zero)
                                Else
                                    WinAPI.SendMessage(h_main, wm_msg.WM_wp_end, 0, 0)
                                    abort_flag = 1
                                End If

                            End If

                        End If

                    End If

            End Select

        Loop
        active_flag = 0

    End Sub

    ''' <summary>
    ''' Sends the event, logs it by name and returns the send_wait code, with 0 meaning success.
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
    ''' Sends without checking the monitor state.
    ''' </summary>
    Private Sub send_monitor_msg(ByVal wm As Integer, ByVal wPar As Integer)
        WinAPI.SendMessage(h_monitor, wm, wPar, 0)
    End Sub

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

    Private Sub disp_state(ByVal str As String)

        Dim ptr As IntPtr

        If DshWpInfo.get_monitor_state() = -1 Then Exit Sub
        ptr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(str)
        WinAPI.SendMessage(h_monitor, wm_msg.WM_state, ptr, 0)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)

    End Sub

    ''' <summary>
    ''' The shown time is the StopPerformanceTimer(0) value followed by " sec". The count is bumped
    ''' before it is read, so after the first completed cycle the monitor receives the count after
    ''' one bump.
    ''' </summary>
    Private Sub disp_cycle_time()

        Dim ptr As IntPtr
        Dim st As String

        st = DshEngClass.DshLib.StopPerformanceTimer(0).ToString & " sec"
        ptr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(st)
        WinAPI.SendMessage(h_monitor, wm_msg.WM_cycle_time, ptr, 0)
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)

        DshWpInfo.bump_wp_count()
        WinAPI.SendMessage(h_monitor, wm_msg.WM_wp_count, DshWpInfo.get_wp_count, 0)

    End Sub

    Private Sub OutLog(ByVal str As String)

        ' Adds CRLF to each log entry.
        formMain.fm.OutLog(str & vbCrLf)

    End Sub

End Class
