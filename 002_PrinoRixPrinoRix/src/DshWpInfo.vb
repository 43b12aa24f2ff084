''' <summary>
''' Holds the state that the load, process and unload work parts and the monitor form share, and
''' carries messages to those work parts. Every member is Shared, so all callers read and write one
''' copy of the carrier, recipe, job and port IDs, the mode and state numbers and the completion
''' counter. send_wp_msg packs its arguments into a DSH_WP_MSG in unmanaged memory, queues the
''' pointer on the work part that attr selects, and signals that work part. wp_func.wait_msg on the
''' receiving side copies the structure back out and frees the memory. init_WP_state sets the four
''' state fields to -1, the SOPE_INACTIVE value.
''' </summary>
Public Class DshWpInfo

    ''' <summary>
    ''' send_wp_msg marshals this structure by value into a CoTaskMem block, and wp_func.wait_msg
    ''' reads it back with the same type, so the field order and types must match on both sides;
    ''' para2 and para3 are passed through as raw pointers.
    ''' </summary>
    Public Structure DSH_WP_MSG
        Dim code As Integer
        Dim end_status As Integer
        Dim para1 As Integer
        Dim para2 As IntPtr
        Dim para3 As IntPtr
    End Structure

    ''' <summary>
    ''' Steps 0 to 19 have the same values as in sim_const; -1 and the idle values 100 to 102 exist
    ''' only here, so sim_const.get_sim_state_name gives its unknown-name text for them.
    ''' </summary>
    Public Const SOPE_INACTIVE = (-1)
    Public Const SOPE_IDLE = 0
    Public Const SOPE_LOAD_START = 1
    Public Const SOPE_LOAD_END = 2
    Public Const SOPE_READ_CARID = 3
    Public Const SOPE_PORT_ASSOCIATED = 4
    Public Const SOPE_ID_VERIFY_END = 5
    Public Const SOPE_OPEN_FOUP = 6
    Public Const SOPE_READ_SLOTMAP = 7
    Public Const SOPE_SLOTMAP_VERIFY_END = 8
    Public Const SOPE_PPID_READY = 9
    Public Const SOPE_PRJ_READY = 10
    Public Const SOPE_CJ_READY = 11
    Public Const SOPE_PROC_START = 12
    Public Const SOPE_PROC_END = 13
    Public Const SOPE_PRJ_COMPLETE = 14
    Public Const SOPE_CJ_COMPLETE = 15
    Public Const SOPE_CJ_DELETE = 16
    Public Const SOPE_CLOSE_FOUP = 17
    Public Const SOPE_UNLOAD_START = 18
    Public Const SOPE_UNLOAD_END = 19
    '
    Public Const SOPE_LOAD_IDLE = 100
    Public Const SOPE_PROC_IDLE = 101
    Public Const SOPE_UNLOAD_IDLE = 102

    ''' <summary>
    ''' Values of attr for send_wp_msg: 1, 2 and 3 select the load, process and unload queues.
    ''' </summary>
    Public Const ATTR_LOAD = 1
    Public Const ATTR_PROC = 2
    Public Const ATTR_UNLOAD = 3

    Public Shared wp_load As WpLoad
    Public Shared wp_proc As WpProc
    Public Shared wp_unload As WpUnload
    Public Shared wp_monitor As formMonitor
    Public Shared wp_complete_count As Integer
    Public Shared wp_end_reservation As Integer

    Private Shared control_mode As Integer
    Private Shared access_mode As Integer
    Private Shared load_state As Integer
    Private Shared proc_state As Integer
    Private Shared unload_state As Integer
    Private Shared monitor_state As Integer
    '
    '  workpart task
    '
    Public Const REQ_MSG_START = 1
    Public Const REQ_MSG_S1F15 = 271
    Public Const REQ_MSG_S1F17 = 273
    Public Const REQ_MSG_S3F17 = 785


    Public Const REQ_MSG_S15F13 = 3853
    '
    Public Const REQ_MSG_S16F11 = 4107
    Public Const REQ_MSG_S14F9 = 3593
    Public Const REQ_MSG_S14F11 = 3595

    Public Const REQ_MSG_S3F23 = 791
    '
    Public Const RSP_MSG_S6F12 = 1548

    ''' <summary>
    ''' Internal requests start at 32768, above every stream/function code listed here, so one code
    ''' field can hold either kind without overlap.
    ''' </summary>
    Public Const REQ_LOAD = 32768
    Public Const REQ_PROC = 32769
    Public Const REQ_UNLOAD = 32770
    Public Const REQ_STOP = 65534
    Public Const REQ_ERR_STOP = 65535

    Public Shared carid As String = ""
    Public Shared rcpid As String = ""
    Public Shared prjid As String = ""
    Public Shared cjid As String = ""

    Public Shared active_port As Integer = 1

    Public Shared Function get_monitor_handle() As IntPtr
        ' wp_monitor must already be assigned; reading Form.Handle creates the window handle if it
        ' does not exist yet.
        Return wp_monitor.Handle
    End Function

    Public Shared Sub bump_wp_count()
        wp_complete_count += 1
    End Sub
    Public Shared Function get_wp_count() As Integer
        Return wp_complete_count
    End Function
    Public Shared Sub set_carid(cid As String)
        carid = cid
    End Sub
    Public Shared Function get_carid() As String
        Return carid
    End Function
    Public Shared Sub set_rcpid(rid As String)
        rcpid = rid
    End Sub
    Public Shared Function get_rcpid() As String
        Return rcpid
    End Function
    Public Shared Sub set_prjid(pid As String)
        prjid = pid
    End Sub
    Public Shared Function get_prjid() As String
        Return prjid
    End Function
    Public Shared Sub set_cjid(cid As String)
        cjid = cid
    End Sub
    Public Shared Function get_cjid() As String
        Return cjid
    End Function

    Public Shared Sub set_port(ptn As Integer)
        active_port = ptn
    End Sub
    Public Shared Function get_port() As Integer
        Return active_port
    End Function

    Public Shared Sub reset_end_reservation()
        ' wp_end_reservation works as a flag: 0 after reset_end_reservation and 1 after
        ' set_end_reservation.
        wp_end_reservation = 0
    End Sub
    Public Shared Sub set_end_reservation()
        wp_end_reservation = 1
    End Sub
    Public Shared Function get_end_reservation() As Integer
        Return wp_end_reservation
    End Function

    Public Shared Sub set_control_mode(mode As Integer)
        control_mode = mode
    End Sub
    Public Shared Function get_control_mode() As Integer
        Return control_mode
    End Function
    Public Shared Sub set_access_mode(mode As Integer)
        access_mode = mode
    End Sub
    Public Shared Function get_access_mode() As Integer
        Return access_mode
    End Function
    Public Shared Sub set_load_state(st As Integer)
        load_state = st
    End Sub
    Public Shared Sub set_proc_state(st As Integer)
        proc_state = st
    End Sub
    Public Shared Sub set_unload_state(st As Integer)
        unload_state = st
    End Sub

    Public Shared Sub set_monitor_state(st As Integer)
        monitor_state = st
    End Sub

    Public Shared Function get_load_state() As Integer
        Return load_state
    End Function
    Public Shared Function get_proc_state() As Integer
        Return proc_state
    End Function
    Public Shared Function get_unload_state() As Integer
        Return unload_state
    End Function
    Public Shared Function get_monitor_state() As Integer
        Return monitor_state
    End Function

    Public Shared Sub init_WP_state()

        ' -1 equals SOPE_INACTIVE; the control and access modes and the IDs are not changed here.
        set_load_state(-1)
        set_proc_state(-1)
        set_unload_state(-1)
        set_monitor_state(-1)

    End Sub

    Public Shared Sub send_wp_msg(attr As Integer, code As Integer, end_status As Integer, para1 As Integer, para2 As IntPtr, para3 As IntPtr)
        Dim msg1 As New DSH_WP_MSG
        Dim ptr As IntPtr
        msg1.code = code
        msg1.end_status = end_status
        msg1.para1 = para1
        msg1.para2 = para2
        msg1.para3 = para3

        ' Whoever dequeues the pointer owns this block; wp_func.wait_msg frees it with
        ' FreeCoTaskMem after copying it.
        ptr = Runtime.InteropServices.Marshal.AllocCoTaskMem _
               (Runtime.InteropServices.Marshal.SizeOf(msg1))
        ' Passes False because the block is newly allocated and holds no earlier structure to
        ' release.
        Runtime.InteropServices.Marshal.StructureToPtr(msg1, ptr, False)

        ' The pointer is queued before trigEvent is set, so the woken work part finds the message;
        ' for any attr other than 1, 2 or 3 the message goes to no queue.
        Select Case attr
            Case 1
                wp_load.msg_queue.put(ptr)
                wp_load.trigEvent.Set()
            Case 2
                wp_proc.msg_queue.put(ptr)
                wp_proc.trigEvent.Set()
            Case 3
                wp_unload.msg_queue.put(ptr)
                wp_unload.trigEvent.Set()
        End Select
    End Sub
End Class
