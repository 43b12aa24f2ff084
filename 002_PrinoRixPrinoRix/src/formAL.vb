' Drives alarm requests against an equipment engine from a form: it lists alarm IDs, reads and
' sets the state of the selected alarm, and sends S5F1 alarm reports. get_id points the shared
' obj_info at the ALID chosen in cbId, and the query buttons then read that object. An S5F1 send
' goes either through a worker thread that waits for the result or through a callback. Both paths
' log the result, raise a shared counter and post window messages to h_AL, so the form's own
' thread updates its controls in WndProc. In continuous mode a 100 ms timer and s5f1_end_flag act
' as a handshake, so a new send starts only after the previous one has finished.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports DshEngClass

Public Class formAL
	''' <summary>
	''' Set in Load and kept Shared so the Shared callback and disp_send_result can reach the main
	''' form's log and this form's window handle.
	''' </summary>
	Public Shared fm As formMain
	Public Shared f_AL As formAL
	Public Shared h_AL As IntPtr

	''' <summary>
	''' A value of 1 lets the next timer tick send. It is cleared when a loop send starts and set
	''' back to 1 when the worker or the callback finishes.
	''' </summary>
	Private Shared s5f1_end_flag As Integer = 0
	Private Shared s5f1_count As Integer = 0
	Private Shared s5f1_loop_flag As Integer = 0
	''' <summary>
	''' One delegate is created for the class and passed to every non-blocking send.
	''' </summary>
	Private Shared cback_s5f1 As DshCallback.callback_s5f1 = AddressOf callback_NotifyAlarm
	''' <summary>
	''' Holds cbOccurRecovery's index and is passed as the occur/recovery flag; the worker logs 0 as
	''' OFF and any other value as ON.
	''' </summary>
	Private Shared al_flag As Integer = 0

	Private obj_info As DshAlarm
	''' <summary>
	''' Number of entries that get_id_list filled, with MAX_ID passed as its capacity.
	''' </summary>
	Private id_count As Integer
	Private Const MAX_ID As Integer = 256
	''' <summary>
	''' id_list and name_list are parallel arrays, and a combo index i maps to entry i in both.
	''' </summary>
	Private id_list(MAX_ID - 1) As UInteger
	Private name_list(MAX_ID - 1) As String
	Private f_dgv As formDgv = Nothing
	Private disp_DshTMsg As disp_DshTMsg = Nothing

	Public Sub New()
		MyBase.New()

		' この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub

	#Region " Alarm情報 "

	''' <summary>
	''' Both combos are filled from the same list so that their indexes match the arrays. If the
	''' list is empty, they are left without a selection.
	''' </summary>
	Private Sub formAL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Dim i As Integer
		Me.Top = 0
		fm = formMain.fm
		f_AL = Me
		h_AL = Me.Handle
		Me.Left = fm.Left + fm.Width
		cbOnOff.SelectedIndex = 1

		obj_info = New DshAlarm(0)
		id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
		cbTarget.SelectedIndex = 0
		cbId.Items.Clear()
		cbAlid.Items.Clear()
		If id_count > 0 Then
			For i = 0 To id_count - 1
				cbId.Items.Add(name_list(i))
				cbAlid.Items.Add(name_list(i))
			Next
			cbId.SelectedIndex = 0
			cbAlid.SelectedIndex = 0
		End If
		cbOccurRecovery.SelectedIndex = 1
		cbBlock.SelectedIndex = 0
	End Sub

	''' <summary>
	''' Flags any open grid form, releases obj_info, re-enables the main form's alarm button and
	''' clears this form's registry entry.
	''' </summary>
	Private Sub formAL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		post_closing()
		obj_info.Dispose()
		formMain.fm.btnAl.Enabled = True
		class_form_info.reset_form_info(class_form_info.FormID.ID_AL)
	End Sub

	Private Sub btnQuit_Click(sender As Object, e As EventArgs) Handles btnQuit.Click
		Me.Close()
	End Sub

	Private Sub OutLog(str As String)
		DshLog.log(str & vbCrLf)
	End Sub

	''' <summary>
	''' Retargets obj_info, so every later property read refers to the selected alarm. This needs a
	''' selection in cbId: at index -1 the array access throws.
	''' </summary>
	Private Function get_id() As UInteger
		Dim alid As UInteger
		alid = id_list(cbId.SelectedIndex)
		obj_info.set_alid(alid)
		If Not obj_info.valid Then
			OutLog("!! alid invalid")
		Else
			OutLog("** alid = " & alid.ToString() & " " & name_list(cbId.SelectedIndex))
		End If
		Return alid
	End Function

	Private Sub btnGetList_Click(sender As Object, e As EventArgs) Handles btnGetList.Click
		Dim alid As UInteger
		alid = get_id()
		' Refreshes the arrays in place, but the combos are not repopulated, so new entries appear
		' only in the log.
		id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
		OutLog("----- ALID List -----")
		For i As Integer = 0 To id_count - 1
			OutLog("   " & DshLib.LeftPad(i.ToString(), 3) & ". = " & DshLib.LeftPad(id_list(i).ToString(), 5) & " " & name_list(i) & vbCrLf)
		Next
	End Sub

	Private Sub btnName_Click(sender As Object, e As EventArgs) Handles btnName.Click
		Dim alid As UInteger
		alid = get_id()
		OutLog(" id=" & DshLib.LeftPad(alid.ToString(), 5) & "  name = " & Convert.ToString(obj_info.name))
	End Sub

	Private Sub btnSetEnable_Click(sender As Object, e As EventArgs) Handles btnSetEnable.Click
		Dim ID As UInteger
		Dim onoff As Boolean
		OutLog("----- aled set (on/off) -----")
		ID = get_id()
		' Index 0 means OFF and any other index means ON; Load selects 1.
		onoff = If(cbOnOff.SelectedIndex = 0, False, True)
		obj_info.set_enabled(onoff)
		If onoff Then
			OutLog("    ON")
		Else
			OutLog("    OFF")
		End If
	End Sub

	Private Sub btnGetEnabled_Click(sender As Object, e As EventArgs) Handles btnGetEnabled.Click
		Dim str As String
		OutLog("----- aled get (on/off) -----")
		Dim ID As UInteger = get_id()
		If obj_info.enabled Then
			str = "    ON"
		Else
			str = "    OFF"
		End If
		OutLog(str)
	End Sub

	Private Sub btnAlcd_Click(sender As Object, e As EventArgs) Handles btnAlcd.Click
		Dim ID As UInteger = get_id()
		OutLog("    alcd = " & obj_info.alcd.ToString())
	End Sub

	Private Sub btnAltx_Click(sender As Object, e As EventArgs) Handles btnAltx.Click
		Dim ID As UInteger = get_id()
		OutLog("   altx = " & Convert.ToString(obj_info.altx))
	End Sub

	Private Sub btnCeOn_Click(sender As Object, e As EventArgs) Handles btnCeOn.Click
		Dim ID As UInteger = get_id()
		' UInteger.MaxValue is read as "no CE" and logged as (none).
		If obj_info.ce_on = UInteger.MaxValue Then
			OutLog("    ceon = (none)")
		Else
			OutLog("    ceon  = " & DshLib.LeftPad(obj_info.ce_on.ToString(), 5))
		End If
	End Sub

	Private Sub btnCeOff_Click(sender As Object, e As EventArgs) Handles btnCeOff.Click
		Dim ID As UInteger = get_id()
		If obj_info.ce_off = UInteger.MaxValue Then
			OutLog("    ceoff = (none)")
		Else
			OutLog("    ceoff = " & DshLib.LeftPad(obj_info.ce_off.ToString(), 5))
		End If
	End Sub

	#End Region


	Private Shared t As Thread
	Private Sub btnNAlarm_Click(sender As Object, e As EventArgs) Handles btnNAlarm.Click
		Dim ei As Integer
		' The ALID comes from cbAlid, which the loop advances through bump_alid_index; cbId is a
		' separate selection.
		alid = id_list(cbAlid.SelectedIndex)
		al_flag = cbOccurRecovery.SelectedIndex
		If cbBlock.SelectedIndex = 1 Then	' ブロック
			' The worker gets its own copy of alid, so a later click cannot change the alarm it
			' sends.
			t = New Thread(AddressOf s5f1_thread)
			t.Start(alid)
		Else	' 非ブロック
			Dim obj_s5f1 As New DshS5F1Send(alid)
			' Only the immediate result code is logged here; the delivery outcome arrives later
			' through cback_s5f1.
			ei = obj_s5f1.send(al_flag, cback_s5f1, 501)
			OutLog("  send_s5f1() alid  = " & alid.ToString() & "  " & name_list(cbAlid.SelectedIndex))
			OutLog("    ei = " & ei.ToString())
			If DshWpInfo.wp_monitor IsNot Nothing Then
				Dim obj_info As New DshAlarm(alid)
				' The alarm text is copied to an unmanaged ANSI buffer passed as wParam.
				' SendMessage returns only after the target window has handled it, so the buffer
				' can be freed on the next line.
				Dim wp_altx As IntPtr = Marshal.StringToCoTaskMemAnsi(obj_info.altx)
				WinAPI.SendMessage(DshWpInfo.wp_monitor.Handle, wm_msg.WM_alarm, wp_altx, 0)
				Marshal.FreeCoTaskMem(wp_altx)
				obj_info.Dispose()
			End If
			obj_s5f1.Dispose()
		End If
	End Sub

	Private Shared alid As UInteger
	''' <summary>
	''' Runs off the UI thread, so send_wait blocks only this worker. Controls are updated by
	''' sending messages to h_AL rather than by touching them here.
	''' </summary>
	Private Sub s5f1_thread(ByVal id As Object)
		Dim alid As UInteger = CUInt(id)
		Dim ei As Integer
		Dim obj_info As New DshAlarm(alid)
		Dim obj_s5f1 As New DshS5F1Send()

		ei = obj_s5f1.send_wait(alid, al_flag)
		OutLog("  S5F1 send_wait() alid=" & alid.ToString() & "  " & obj_info.name)
		If al_flag = 0 Then
			OutLog("    alarm OFF")
		Else
			OutLog("    alarm ON")
		End If
		OutLog("    ei = " & ei.ToString())
		If ei = 0 Then
			disp_send_result(alid)
			s5f1_count += 1
			eng_lib.SendMessage(h_AL, wm_msg.WM_s5f1_count, 0, 0)
			If s5f1_loop_flag = 1 Then
				eng_lib.SendMessage(h_AL, wm_msg.WM_bump_alid_index, 0, 0)
			End If
		End If
		' Set even when ei is not 0, so the loop keeps going. Because cbAlid is not bumped on a
		' failure, the next send repeats the same ALID.
		s5f1_end_flag = 1
		obj_info.Dispose()
		obj_s5f1.Dispose()
	End Sub

	''' <summary>
	''' Is Shared and therefore works only through shared fields; it applies the same success steps
	''' as the worker thread.
	''' </summary>
	Private Shared Function callback_NotifyAlarm(ByVal end_status As Integer, ByVal alid As UInteger, ByVal upara As UInteger) As Integer
		fm.OutLog("  ! NotifyAlarmCallback() end_status = " & end_status.ToString() & vbCrLf)
		' Only a zero end_status counts as a delivered report and steps the loop to the next ALID.
		If end_status = 0 Then
			disp_send_result(alid)
			s5f1_count += 1
			eng_lib.SendMessage(h_AL, wm_msg.WM_s5f1_count, 0, 0)
			If s5f1_loop_flag = 1 Then
				eng_lib.SendMessage(h_AL, wm_msg.WM_bump_alid_index, 0, 0)
			End If
		End If
		s5f1_end_flag = 1
		Return 0
	End Function

	Private Sub timer1_Tick(sender As Object, e As EventArgs) Handles timer1.Tick
		If s5f1_end_flag = 1 Then
			If s5f1_loop_flag = 1 Then
				' Cleared before sending so later ticks send nothing until the send ends and sets it
				' back to 1.
				s5f1_end_flag = 0

				' Wraps at the end of the list: with id_count = 3 the index goes 0, 1, 2, 0. Each
				' change triggers cbId_SelectedIndexChanged.
				If cbId.SelectedIndex >= id_count - 1 Then
					cbId.SelectedIndex = 0
				Else
					cbId.SelectedIndex += 1
				End If
				Dim alid As UInteger = id_list(cbId.SelectedIndex)
				btnNAlarm_Click(sender, e)
			End If
		End If
	End Sub

	''' <summary>
	''' Starting resets the count and sets end_flag to 1, so the first tick after 100 ms sends at
	''' once. Stopping only stops the timer, so a send already in flight still finishes and can
	''' update the count.
	''' </summary>
	Private Sub btnContS5F1_Click(sender As Object, e As EventArgs) Handles btnContS5F1.Click
		If s5f1_loop_flag = 1 Then
			timer1.Enabled = False
			s5f1_loop_flag = 0
			btnContS5F1.Text = "連続送信開始"
		Else
			s5f1_count = 0
			txtS5F1Count.Text = s5f1_count.ToString()
			btnContS5F1.Text = "連続送信停止"
			s5f1_loop_flag = 1
			s5f1_end_flag = 1
			timer1.Interval = 100
			timer1.Enabled = True
		End If
	End Sub

	''' <summary>
	''' Uses its own DshAlarm because it is shared and runs from the worker thread or the
	''' callback, not through the form's obj_info.
	''' </summary>
	Private Shared Sub disp_send_result(ByVal alid As UInteger)
		' Builds a new alarm object and points it at the given ALID, so the name, code and text
		' logged match the report that was sent.
		Dim obj_info As New DshAlarm()
		obj_info.set_alid(alid)
		fm.OutLog("    alid = " & alid.ToString() & "  " & obj_info.name & vbCrLf)
		fm.OutLog("    alcd = " & obj_info.alcd.ToString() & " altx = " & obj_info.altx)
		obj_info.Dispose()
		fm.OutLog(vbCrLf)
	End Sub

	<PermissionSet(SecurityAction.Demand, Name:="FullTrust")>
	Protected Overrides Sub WndProc(ByRef m As Message)
		' Handles the custom messages, then passes every message to the base class so normal form
		' processing continues.
		Select Case m.Msg
			Case wm_msg.WM_bump_alid_index
				bump_alid_index()
			Case wm_msg.WM_s5f1_count
				txtS5F1Count.Text = s5f1_count.ToString()
			Case wm_msg.WM_dgv_tab
				btnShowDgv.Enabled = True
				' Re-enables the button and drops the reference so a new grid form can be opened.
				f_dgv = Nothing
		End Select
		MyBase.WndProc(m)
	End Sub

	Public Sub bump_alid_index()
		If cbAlid.SelectedIndex >= id_count - 1 Then
			cbAlid.SelectedIndex = 0
		Else
			cbAlid.SelectedIndex += 1
		End If
	End Sub

	Private Sub cbId_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbId.SelectedIndexChanged
		get_id()
		disp_info()
	End Sub

	Private Sub disp_info()
		txtAlcd.Text = obj_info.alcd.ToString()
		txtAltx.Text = """" & obj_info.altx & """"
	End Sub

	''' <summary>
	''' The button stays disabled until WM_dgv_tab arrives, which keeps only one grid form at a
	''' time.
	''' </summary>
	Private Sub btnShowDgv_Click(sender As Object, e As EventArgs) Handles btnShowDgv.Click
		f_dgv = New formDgv()
		f_dgv.f_caller = Me
		f_dgv.set_XDGV(class_form_info.chkDgv.CHK_DGV_AL)
		btnShowDgv.Enabled = False
		f_dgv.Show()
	End Sub

	''' <summary>
	''' Does not close the grid form directly; it sets close_flag on it.
	''' </summary>
	Private Sub post_closing()
		If f_dgv IsNot Nothing Then
			f_dgv.close_flag = 1
		End If
	End Sub
End Class
