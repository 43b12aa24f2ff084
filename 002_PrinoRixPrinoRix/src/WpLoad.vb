Option Strict Off
Option Explicit On

Imports DshEngClass
Imports System.Threading
Imports System.Runtime.InteropServices

''' <summary>
''' Runs the load part of a cycle on its own thread. Each message it receives moves it through
''' numbered states, and most states send an S6F11 event before going on to the next state.
''' </summary>
Public Class WpLoad
	
	Dim fm As formMain
	Private Shared h_main As IntPtr ' IntPtr
	
	''' <summary>
	''' init_SV_value sets these starting values. set_SV_value copies them into SVs 8199 and 8202 to
	''' 8205.
	''' </summary>
	Public load_transfer_status As Integer = 0
	Public load_carid_status As Integer = 0
	Public load_slotmap_status As Integer = 0
	Public load_port_association_status As Integer = 0
	Public load_car_access_status As Integer = 0
	''' <summary>
	''' port is the port of the cycle in progress. next_port starts at 1 and switches between 1 and
	''' 2, so each cycle uses the port the previous cycle did not use.
	''' </summary>
	Private port As Integer, next_port As Integer
	
	''' <summary>
	''' Position of the next ID that get_next_carid returns. It stays in the range 0 to 2.
	''' </summary>
	Private carid_index As Integer
	Private carid As String
	
	Private sv_class As DshEngClass.DshSV
	Private car_class As DshEngClass.DshCar
	
	Private wp_info As DshWpInfo
	
	''' <summary>
	''' Wakes load_thread from WaitOne. The event resets itself, so each Set releases a single wait.
	''' </summary>
	Public trigEvent As AutoResetEvent
	Public Shared h_monitor As IntPtr ' IntPtr
	
	Private thread As Thread
	Public state As Integer
	Public abort_flag As Integer
	Public msg_queue As DshList
	Public qmsg As DshWpInfo.DSH_WP_MSG
	
	''' <summary>
	''' Shared by all instances. It is 1 from the start of load_thread until its loop ends.
	''' </summary>
	Public Shared active_flag As Integer
	
	Sub New()
		
		state = 0
		abort_flag = 0
		set_state(0)
		
		fm = formMain.fm
		h_main = fm.Handle
		trigEvent = New AutoResetEvent(False)
		msg_queue = New DshList(16)
		wp_info = New DshWpInfo
		qmsg = New DshWpInfo.DSH_WP_MSG
		' Registers this instance with DshWpInfo before start_load can run the thread.
		DshWpInfo.wp_load = Me
		
		carid_index = 0
		next_port = 1
		
		init_SV_value()
		
	End Sub
	
	''' <summary>
	''' Hands out three fixed IDs in turn and returns through index the position used before it
	''' moves on. With carid_index at 2 it returns "CARID_03", sets index to 2 and wraps carid_index
	''' to 0, so the fourth call gives "CARID_01" again. A carid_index outside 0 to 2 would return
	''' an empty string.
	''' </summary>
	Private Function get_next_carid(ByRef index As Integer) As String
		
		get_next_carid = ""
		index = carid_index
		Select Case carid_index
			Case 0
				carid_index = carid_index + 1
				get_next_carid = "CARID_01"
			Case 1
				carid_index = carid_index + 1
				get_next_carid = "CARID_02"
			Case 2
				carid_index = 0
				get_next_carid = "CARID_03"
		End Select
		
	End Function
	
	''' <summary>
	''' Updates the local field and the copy held by DshWpInfo together.
	''' </summary>
	Private Sub set_state(ByVal st As Integer)
		
		state = st
		
		DshWpInfo.set_load_state(st)
		
	End Sub
	
	''' <summary>
	''' The monitor handle is fetched, and state 100 is published, before the thread starts. The
	''' first message is therefore handled in the idle state.
	''' </summary>
	Public Sub start_load()
		
		WpLoad.h_monitor = DshWpInfo.get_monitor_handle
		
		set_state(100)
		thread = New Thread(New ThreadStart(AddressOf load_thread))
		thread.Start()
		
	End Sub
	
	Public Sub stop_load()
		
		thread.Abort()
		
	End Sub
	
	''' <summary>
	''' Logs the error, stops the loop and signals trigEvent so that a wait on it returns at once.
	''' When called from load_thread, the loop ends as soon as the current Select finishes.
	''' </summary>
	Private Sub error_abort(ByVal err_str As String)
		
		OutLog(err_str)
		abort_flag = 1
		trigEvent.Set()
		
	End Sub
	
	''' <summary>
	''' Loops until abort_flag is 1. With loop_flag at 0 it blocks until the next message. A state
	''' that sets loop_flag to 1 runs again after 100 ms without a new message, so qmsg still holds
	''' the previous message. States 3 and 7 end without setting it, so states 4 and 8 test a fresh
	''' message for code 785.
	''' </summary>
	Private Sub load_thread()
		
		Dim ei As Integer
		Dim loop_count As Integer, loop_flag As Integer
		
		active_flag = 1
		ei = 0
		
		state = 100
		loop_flag = 0
		
		sv_class = New DshEngClass.DshSV
		car_class = New DshEngClass.DshCar
		
		disp_state("IDLE状態")
		
		Do While abort_flag = 0
			
			If loop_flag = 0 Then
				trigEvent.WaitOne()
				ei = wp_func.wait_msg(abort_flag, msg_queue, qmsg)
				' Code 65534 stops the thread like abort_flag does. It is tested before any state
				' is handled.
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
				
				Case 100 ' IDLE状態
					
					' WpUnload posts 32768 through send_wp_msg when a cycle ends without an end
					' reservation, so this message starts the next cycle.
					If qmsg.code = 32768 Then
						
						System.Threading.Thread.Sleep(5000)
						WinAPI.SendMessage(h_main, wm_msg.WM_load_lamp, 1, 0)
						
						' First cycle: port is 1 and next_port becomes 2. Second cycle: port is 2
						' and next_port goes back to 1.
						port = next_port
						If next_port = 1 Then
							next_port = 2
						Else
							next_port = 1
						End If
						' Clears the monitor fields left by the previous cycle. The CARID index
						' sent here is -1, while state 3 sends the real index.
						send_monitor_msg(wm_msg.WM_carid, -1)
						send_monitor_msg(wm_msg.WM_rcpid, "")
						send_monitor_msg(wm_msg.WM_prjid, "")
						send_monitor_msg(wm_msg.WM_cjid, "")
						send_monitor_msg(wm_msg.WM_usage, "")
						send_monitor_msg(wm_msg.WM_location, "")
						send_monitor_msg(wm_msg.WM_btnResetAll, 0)
						send_monitor_msg(wm_msg.WM_btnLoad, port)
						DshWpInfo.set_port(port)
						
						' SV 8200 carries the port for this event and for the event sent in state
						' 1.
						sv_class.set_id(8200)
						sv_class.set_value(port)
						
						ei = send_s6f11_wait(15600) ' CE送信
						
						If ei <> 0 Then
							error_abort("S6F11 send error CEID = CE_ReadyToLoad")
						Else
							
							' WpUnload.disp_cycle_time stops timer 0, so the cycle time it shows
							' runs from this point to the end of unloading.
							DshEngClass.DshLib.StartPerformanceTimer(0)
							
							set_state(1)
							disp_state(" Load 開始, ﾛｰﾄﾞ終了待ち")
							
							loop_flag = 1
							
						End If
						
					End If
					
				Case 1 ' 搬入開始, ロード中
					
					sv_class.set_id(8200)
					sv_class.set_value(port)
					
					ei = send_s6f11_wait(15792) ' CE送信
					
					If ei <> 0 Then
						error_abort("S6F11 send error CEID = CE_LoadTransferBlocked")
					Else
						set_state(2)
						disp_state(" Load 終了, CarID照合待ち")
						loop_flag = 1
					End If
					
				Case 2 ' ロード終了　搬入完了 物理的Carid取得可能
					
					send_monitor_msg(wm_msg.WM_btnLoadEnd, 0)
					WinAPI.SendMessage(h_monitor, wm_msg.WM_dir, 1, port)
					
					' "???" fills the pt text until state 3 shows the assigned CARID.
					send_monitor_pt_dock("???", " ", " ")
					
					ei = send_s6f11_wait(15793) ' CE送信
					
					If ei <> 0 Then
						error_abort("S6F11 send error CEID = CE_LoadMaterialArrived")
					Else
						
						set_state(3)
						disp_state(" CardID照合開始, ﾎｽﾄ S3F17 ContentMap待ち")
						System.Threading.Thread.Sleep(100)
						
						loop_flag = 1
						
					End If
					
				Case 3 ' ホスト照合中, CarID取得可能 ' ホストがCarid入力
					
					loop_count = 0
					' loop_count receives the position of the returned ID, and WM_carid then sends
					' that position to the monitor.
					carid = get_next_carid(loop_count)
					DshWpInfo.set_carid(carid)
					
					send_monitor_msg(wm_msg.WM_btnVerifyId, 0)
					send_monitor_pt_dock(carid, "", "")
					
					sv_class.set_id(8201)
					sv_class.set_value(carid)
					
					send_monitor_msg(wm_msg.WM_carid, loop_count)
					
					ei = send_s6f11_wait(15794) ' CE送信
					
					If ei <> 0 Then
						error_abort("S6F11 send error CEID = CE_LoadWaitingForHost")
					Else
						
						set_state(4)
						disp_state("ID照合完了, FOUP ｵｰﾌﾟﾝ待ち")
						
					End If
					
				Case 4 ' CarId照合完了
					
					' State 3 went back to WaitOne, so this tests a message that arrived after the
					' event sent there.
					If qmsg.code = 785 Then
						
						' The carrier record for carid is opened only to show its location and
						' usage, and it is disposed right after.
						car_class = New DshEngClass.DshCar(carid)
						send_monitor_msg(wm_msg.WM_location, car_class.location)
						send_monitor_msg(wm_msg.WM_usage, car_class.usage)
						car_class.Dispose()
						
						' Set before set_SV_value so that SV 8204 holds 1 when the following event
						' is sent.
						load_port_association_status = 1
						' state is 4 here, which lies in the 3 to 18 range that set_SV_value
						' tests, so the carrier statuses are written as well.
						set_SV_value()
						
						ei = send_s6f11_wait(15795) ' CE送信, オープンフープ
						
						If ei <> 0 Then
							error_abort("S6F11 send error CEID = CE_LoadAssociated")
						Else
							set_state(5)
							loop_flag = 1
						End If
						
					End If
					
				Case 5 ' オープンフープ
					
					send_monitor_pt_dock("", carid, "")
					
					ei = send_s6f11_wait(15796) ' CE送信
					
					If ei <> 0 Then
						error_abort("S6F11 send error CEID = CE_IdVerifyOK")
					Else
						
						' The three events of state 5 go out in order. The chain stops at the
						' first failed send and leaves state at 5.
						ei = send_s6f11_wait(15799) ' CE送信, Substrate
						
						If ei <> 0 Then
							error_abort("S6F11 send error CEID = CE_SubstAtSource")
						Else
							
							ei = send_s6f11_wait(15800) ' CE送信, Substrate
							
							If ei <> 0 Then
								error_abort("S6F11 send error CEID = CE_SubstOccupied")
							Else
								
								set_state(6)
								loop_flag = 1
								
							End If
							
						End If
						
					End If
					
				Case 6 ' フープオープン完了
					
					send_monitor_msg(wm_msg.WM_btnOpenFoup, 0)
					
					ei = send_s6f11_wait(15797) ' CE送信
					
					If ei <> 0 Then
						error_abort("S6F11 send error CEID = CE_OpenFoup")
					Else
						
						set_state(7)
						disp_state(" FOUPｵｰﾌﾟﾝ完了, SlotMap照合待ち")
						loop_flag = 1
					End If
					
				Case 7 ' スロットマップ照合開始
					
					send_monitor_msg(wm_msg.WM_btnSlotMap, 0)
					
					' Same CEID as in state 3, sent this time for the slot map check.
					ei = send_s6f11_wait(15794) ' CE送信  wafer id
					
					If ei <> 0 Then
						error_abort("S6F11 send error CEID = CE_LoadWaitingForHost")
					Else
						
						set_state(8)
						disp_state(" SlotMap照合開始, ﾎｽﾄ S3F17 Proceed待ち")
						
					End If
					
				Case 8 ' スロットマップ照合中
					
					If qmsg.code = 785 Then
						
						ei = send_s6f11_wait(15798) ' CE送信, Substrate
						
						If ei <> 0 Then
							error_abort("S6F11 send error CEID = CE_SlotMapVerifyOK")
						Else
							
							' Back to idle, where the next 32768 message starts a new cycle.
							' Processing continues in WpProc.
							set_state(100)
							WinAPI.SendMessage(h_main, wm_msg.WM_load_lamp, 0, 0)
							disp_state(" SlotMap照合完了, ﾎｽﾄ Process Program待ち")
							
						End If
						
					End If
					
			End Select
			
		Loop 
		
		active_flag = 0
		
	End Sub
	
	''' <summary>
	''' Sends the event and waits for it to finish. The event's name is looked up only for the log.
	''' The code from send_wait is returned unchanged, and every caller treats 0 as success.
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
		send_s6f11_wait = ei
		
	End Function
	
	Private Sub send_monitor_msg(ByVal wm As Integer, ByVal wPar As Integer)
		
		' Does nothing while the monitor state is -1.
		If DshWpInfo.get_monitor_state = -1 Then Exit Sub
		WinAPI.SendMessage(h_monitor, wm, wPar, 0)
		
	End Sub
	
	Private Sub send_monitor_msg(ByVal wm As Integer, ByVal wPar As String)
		
		Dim ptr As IntPtr
		
		If DshWpInfo.get_monitor_state = -1 Then Exit Sub
		' The ANSI copy is freed as soon as SendMessage returns, so the receiver can use the text
		' only while it handles the message.
		ptr = Marshal.StringToCoTaskMemAnsi(wPar)
		WinAPI.SendMessage(h_monitor, wm, ptr, 0)
		Marshal.FreeCoTaskMem(ptr)
		
	End Sub
	
	''' <summary>
	''' Fills the three text boxes for the current port, passing port as lParam. Unlike
	''' send_monitor_msg and disp_state, it sends without checking the monitor state.
	''' </summary>
	Private Sub send_monitor_pt_dock(ByVal pt_txt As String, ByVal dock_txt As String, ByVal work_txt As String)
		
		Dim ptr As IntPtr
		
		ptr = Marshal.StringToCoTaskMemAnsi(pt_txt)
		WinAPI.SendMessage(h_monitor, wm_msg.WM_txtPt, ptr, port)
		Marshal.FreeCoTaskMem(ptr)
		
		ptr = Marshal.StringToCoTaskMemAnsi(dock_txt)
		WinAPI.SendMessage(h_monitor, wm_msg.WM_txtDock, ptr, port)
		Marshal.FreeCoTaskMem(ptr)
		
		ptr = Marshal.StringToCoTaskMemAnsi(work_txt)
		WinAPI.SendMessage(h_monitor, wm_msg.WM_txtWork, ptr, port)
		Marshal.FreeCoTaskMem(ptr)
		
	End Sub
	
	Private Sub disp_state(ByVal str As String)
		
		Dim ptr As IntPtr
		
		If DshWpInfo.get_monitor_state = -1 Then Exit Sub
		ptr = Marshal.StringToCoTaskMemAnsi(str)
		WinAPI.SendMessage(h_monitor, wm_msg.WM_state, ptr, 0)
		Marshal.FreeCoTaskMem(ptr)
		
	End Sub
	
	''' <summary>
	''' Called only from New. It clears carid and sets the starting status values.
	''' </summary>
	Private Sub init_SV_value()
		
		carid = ""
		
		load_transfer_status = 2
		load_carid_status = 0
		load_slotmap_status = 0
		load_port_association_status = 0
		load_car_access_status = 0
		
	End Sub
	
	''' <summary>
	''' The local car_class hides the field. Carrier statuses are written only while state is
	''' between 3 and 18. SVs 8201 and 8199 to 8205 are written in every case. Each set_value
	''' follows the set_id it belongs to, so keep each pair together.
	''' </summary>
	Private Sub set_SV_value()
		
		Dim ei As Integer
		Dim car_class As DshEngClass.DshCar
		Dim sv As DshEngClass.DshSV
		
		car_class = New DshEngClass.DshCar
		
		If state >= 3 AndAlso state <= 18 Then
			car_class.id = carid
			
			car_class.id = carid
			' Each result is only logged, and a failure here does not stop the cycle.
			ei = car_class.set_id_status(load_carid_status)
			OutLog("      SetCarIdStatus ei=" & ei.ToString)
			
			ei = car_class.set_map_status(load_slotmap_status)
			OutLog("      SetCarMapStatus ei=" & ei.ToString)
			
			ei = car_class.set_acc_status(load_car_access_status)
			OutLog("      SetCarAccessStatus ei=" & ei.ToString)
			
		End If
		
		sv = New DshEngClass.DshSV
		sv.set_id(8201)
		sv.set_value(carid)
		
		sv.set_id(8199)
		sv.set_value(load_transfer_status)
		
		sv.set_id(8202)
		sv.set_value(load_carid_status)
		
		sv.set_id(8203)
		sv.set_value(load_slotmap_status)
		
		sv.set_id(8204)
		sv.set_value(load_port_association_status)
		
		sv.set_id(8205)
		sv.set_value(load_car_access_status)
		
		car_class.Dispose()
		sv.Dispose()
		
	End Sub
	
	Private Sub OutLog(ByVal str As String)
		
		' Adds CRLF so that each entry ends its own line.
		formMain.fm.OutLog(str + vbCrLf)
		
	End Sub
	
End Class
