' Carries messages from the DSH engine's callback to a worker thread, which dispatches each one by
' stream and function to its handler class. poll_event_handler, reached through poll_event, copies
' each incoming DSHMSG and its payload into CoTaskMem. It wraps that copy with the transaction id
' in a POLL_MSG and puts the pointer on the shared list mlist. poll_thread, started by start_poll,
' takes pointers off the list, passes the rebuilt message to do_poll_msg_proc and then frees all
' three allocations. stop_poll only sets the shared flag, so the worker stops after its current
' item or sleep.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports DshEngClass


Public Class poll
    '-- form main
	Public fm As formMain
	'-- poll message list
	Public Shared mlist As DshList = New DshList(128)
	'-- flag for thread end
	Private Shared abort_flag As Integer = 0
	'-- polling thread
	Private poll_thd As Thread
	'-- poll message callback
	Public Shared poll_event As DshEngClass.DshCallback.DshMsgPollEventHandler = AddressOf poll_event_handler
	'-- definition of poll message
	Public Structure POLL_MSG
		''' <summary>
		''' trid is the transaction id the reply must use. mmsg points to a CoTaskMem copy of the
		''' DSHMSG, whose payload buffer is a separate allocation.
		''' </summary>
		Dim trid As UInteger
		Dim mmsg As IntPtr
	End Structure
	'--------------------------------------------------
	Public Sub New()
		fm = formMain.fm
	End Sub
	'--------------------------------------------------
	Public Sub start_poll()
		' Reset before the thread starts, so a worker started after stop_poll does not exit at
		' once.
		abort_flag = 0
		poll_thd = New Thread(AddressOf poll_thread)
		poll_thd.Start()
	End Sub
	'--------------------------------------------------
	Public Sub stop_poll()
		' Does not wait for the thread; the loop checks the flag only between items, so a handler
		' that is already running finishes first.
		abort_flag = 1
	End Sub
	'--------------------------------------------------
	Private Shared Sub poll_event_handler(ByVal trid As UInteger, ByRef mmsg As DshEngClass.DSHMSG)
		'-- make poll message structure
		Dim mm As New POLL_MSG
		' One block holds the POLL_MSG wrapper and the other the DSHMSG copy; the worker frees
		' both after dispatch.
		Dim mp As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mm))
		Dim mmp As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(mmsg))

		' This value copy keeps every field of the caller's message except the buffer pointer,
		' which is replaced below so the queued message does not point into the engine's buffer.
		Dim wk_mmsg As DshEngClass.DSHMSG = mmsg

		'-- allocate buffer memory for poll msg.
		If mmsg.length > 0 Then
			' One byte more than length is allocated, but only length bytes are copied; for
			' example, a length of 10 gives an 11-byte block holding the 10 payload bytes.
			wk_mmsg.buffer = Marshal.AllocCoTaskMem(mmsg.length + 1)
			WinAPI.CopyMemory(wk_mmsg.buffer, mmsg.buffer, CUInt(mmsg.length))
		Else
			wk_mmsg.buffer = IntPtr.Zero
		End If

		'-- copy message structures
		mm.trid = trid
		' fDeleteOld is False because mmp is freshly allocated and holds no earlier structure to
		' release.
		Marshal.StructureToPtr(wk_mmsg, mmp, False)
		mm.mmsg = mmp

		Marshal.StructureToPtr(mm, mp, False)
		'-- insert into poll list
		mlist.put(mp)

		' When the engine is not in msg_free_mode, its message is freed here, which is why the
		' payload was copied into the queued buffer first.
		If Not DshEngClass.DshEngine.msg_free_mode Then
			'-- free DSH message
			DshEngClass.DshLib.DshFreeMessage(mmsg)
		End If
	End Sub
	'-------------------------------------------
	'  poll message thread
	'-------------------------------------------
	Private Sub poll_thread()
		While abort_flag = 0
			'-- search poll list
			Dim lp As IntPtr = mlist.get()
			' Empty list: wait 10 ms before asking again instead of spinning.
			If lp = IntPtr.Zero Then
				Thread.Sleep(10)
			Else
				Dim mm As POLL_MSG
				Dim wk_mm = Marshal.PtrToStructure(lp, GetType(POLL_MSG))
				If wk_mm Is Nothing Then
					mm = Nothing
				Else
					mm = CType(wk_mm, POLL_MSG)
				End If

				Dim smsg As DshEngClass.DSHMSG
				'-- get DSH message
				smsg = CType(Marshal.PtrToStructure(mm.mmsg, GetType(DshEngClass.DSHMSG)), DshEngClass.DSHMSG)
				'-- process poll message
				do_poll_msg_proc(mm.trid, smsg)
				'-- free buffer area
				If smsg.buffer <> IntPtr.Zero Then
					' Frees in reverse order of allocation: the payload buffer, then the DSHMSG
					' block, then the POLL_MSG block at lp.
					Marshal.FreeCoTaskMem(smsg.buffer)
				End If
				Marshal.FreeCoTaskMem(mm.mmsg)
				Marshal.FreeCoTaskMem(lp)
			End If
		End While
	End Sub
	'-------------------------------------------
	'  process poll message
	'-------------------------------------------
	Private Sub do_poll_msg_proc(ByVal trid As UInteger, ByRef mmsg As DshEngClass.DSHMSG)

		' Stream and function choose the handler. Pairs with no Case, and Cases listed with an
		' empty body, get no handling here.
		Dim stream As Integer = mmsg.stream
		Dim func As Integer = mmsg.function
		Select Case stream
			Case 1
				Select Case func
					Case 15
						s1f15_proc.s1f15(trid, mmsg)
					Case 17
						s1f17_proc.s1f17(trid, mmsg)
					Case 16
				End Select

			Case 2
				Select Case func
					Case 23
						s2f23_proc.s2f23(trid, mmsg)
					Case 41
						s2f41_proc.s2f41(trid, mmsg)
					Case 43
						s2f43_proc.s2f43(trid, mmsg)
					Case 45
						s2f45_proc.s2f45(trid, mmsg)
					Case 49
						s2f49_proc.s2f49(trid, mmsg)
					Case 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 42, 44, 46, 47, 48
				End Select

			Case 3
				Select Case func
					Case 17
						s3f17_proc.s3f17(trid, mmsg)
					Case 23
						s3f23_proc.s3f23(trid, mmsg)
					Case 25
						s3f25_proc.s3f25(trid, mmsg)
					Case 27
						s3f27_proc.s3f27(trid, mmsg)
					Case 35
						s3f35_proc.s3f35(trid, mmsg)
					Case 18, 19, 20, 21, 22, 24, 26, 28, 29, 30, 31, 32, 33, 34
				End Select

			Case 5
				Select Case func
					Case 1
				End Select

			Case 6
				Select Case func
					Case 1
					Case 11
				End Select

			Case 7
				Select Case func
					Case 1
						s7f1_proc.s7f1(trid, mmsg)
					Case 3
						s7f3_proc.s7f3(trid, mmsg)
					Case 23
						s7f23_proc.s7f23(trid, mmsg)
				End Select

			Case 10
				Select Case func
					Case 3
						s10f3_proc.s10f3(trid, mmsg)
					Case 5
						s10f5_proc.s10f5(trid, mmsg)
					Case 4
				End Select

			Case 14
				Select Case func
					Case 9
						s14f9_proc.s14f9(trid, mmsg)
					Case 11
						s14f11_proc.s14f11(trid, mmsg)
					Case 19
						s14f19_proc.s14f19(trid, mmsg)
					Case 10, 12, 13, 14, 15, 16, 17, 18
				End Select

			Case 15
				Select Case func
					Case 3
						s15f3_proc.s15f3(trid, mmsg)
					Case 5
						s15f5_proc.s15f5(trid, mmsg)
					Case 13
						s15f13_proc.s15f13(trid, mmsg)
					Case 17
						s15f17_proc.s15f17(trid, mmsg)
					Case 4, 6, 7, 8, 9, 10, 11, 12, 14, 15, 16
				End Select

			Case 16
				Select Case func
					Case 5
						s16f5_proc.s16f5(trid, mmsg)
					Case 11
						s16f11_proc.s16f11(trid, mmsg)
					Case 15
						s16f15_proc.s16f15(trid, mmsg)
					Case 17
						s16f17_proc.s16f17(trid, mmsg)
					Case 27
						s16f27_proc.s16f27(trid, mmsg)
				End Select
		End Select

		If Not DshEngClass.DshEngine.msg_free_mode Then
			'-- free dsh message
			DshEngClass.DshLib.DshFreeMessage(mmsg)
		End If
	End Sub
	'-------------------------------------------
	Private Sub OutLog(ByVal str As String)
		formMain.fm.OutLog(str & vbCrLf)
	End Sub
End Class
