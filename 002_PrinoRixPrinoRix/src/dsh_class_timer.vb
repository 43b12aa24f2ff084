''' <summary>
''' Provides a fixed pool of countdown timers driven by one shared System.Timers.Timer that ticks
''' every 10 ms. Entries of the ctb array are chained by index into a free list and an active list.
''' dsh_start_timer moves an entry to the active list and returns its index. The tick callback
''' counts each active entry down, signals its AutoResetEvent at zero and returns the entry to the
''' free list, while wait_event blocks on that event. The pool, the lists and the lock are Shared,
''' so constructing another instance resets them for every user.
''' </summary>
Public Class dsh_class_timer
    Private Structure timer_ctb
        Public [next] As Integer
        Public id As Integer
        Public t_count As Integer
        Public evid As Threading.AutoResetEvent
    End Structure
    ''' <summary>
    ''' nil ends both lists and is the value dsh_start_timer returns when the pool is full.
    ''' </summary>
    Private Const nil As Integer = -1
    Private Shared dsh_timer As Timers.Timer
    Private MAX_TIMER As Integer
    Private Shared top_ptr As Integer
    Private Shared free_ptr As Integer
    Private Shared ctb() As timer_ctb
    Private Shared syncObject As New Object

    Public Sub New()
        setup_timer(64)
    End Sub

    Public Sub New(ByVal count As Integer)
        setup_timer(count)
    End Sub


    ''' <summary>
    ''' Links every entry into the free list 0, 1, ... count-1, leaves the active list empty, and
    ''' then starts the 10 ms tick.
    ''' </summary>
    Private Sub setup_timer(ByVal count As Integer)
        MAX_TIMER = count
        top_ptr = nil
        free_ptr = 0 ' top of free list
        ReDim ctb(MAX_TIMER - 1)
        Dim i As Integer = 0
        For i = 0 To MAX_TIMER - 1
            ctb(i).id = i
            If (i < (MAX_TIMER - 1)) Then
                ctb(i).[next] = i + 1
            Else
                ctb(i).[next] = nil
            End If
        Next

        dsh_timer = New Timers.Timer
        dsh_timer.Interval = 10
        AddHandler dsh_timer.Elapsed, AddressOf callback_timer
        dsh_timer.Enabled = True

    End Sub

    Public Sub stop_timer()
        dsh_timer.Enabled = False

        Dim q As Integer = top_ptr
        Do While q <> nil
            ctb(q).evid.Close()
            q = ctb(q).[next]
        Loop

        dsh_timer.Dispose()
        dsh_timer.Close()
    End Sub


    Public Function dsh_start_timer(ByVal tv As Integer) As Integer
        Dim x As Integer
        ' Converts milliseconds to 10 ms ticks. VB rounds the division to the nearest integer with
        ' ties to even, so 25 gives 2, 35 gives 4, and values up to 5 give 0, which expires on the
        ' next tick.
        tv = tv / 10

        System.Threading.Monitor.Enter(syncObject)
        x = get_a_free 'get a empty block

        If (x <> nil) Then
            If top_ptr = nil Then
                'append to top block
                top_ptr = x
                ctb(top_ptr).[next] = nil
                ctb(x).t_count = tv
            Else
                'add to the top_ptr list
                ctb(x).[next] = top_ptr
                ctb(x).t_count = tv
                top_ptr = x
            End If
            'create event id
            ctb(x).evid = New Threading.AutoResetEvent(False)
        End If
        System.Threading.Monitor.Exit(syncObject)
        Return x
    End Function

    Public Sub dsh_stop_timer(ByVal x As Integer)
        System.Threading.Monitor.Enter(syncObject)
        do_stop_timer(x)
        System.Threading.Monitor.Exit(syncObject)
    End Sub

    ''' <summary>
    ''' Unlinks x from the active list while tracking its predecessor in p, then closes its event
    ''' and pushes it onto the free list. If x is not active, nothing changes. Callers must already
    ''' hold syncObject.
    ''' </summary>
    Private Shared Sub do_stop_timer(ByVal x As Integer)
        Dim p As Integer = nil
        Dim q As Integer = nil
        Dim ret As Integer

        q = top_ptr : ret = nil
        If (top_ptr = x) Then
            'off the top block
            top_ptr = ctb(x).[next]
            ret = x
        ElseIf (top_ptr <> nil) Then
            'find the matched block
            p = top_ptr : ret = ctb(q).[next]
            Do Until (ret = nil) OrElse (ret = x)
                p = ret : ret = ctb(ret).[next]
            Loop
        End If

        If (ret <> nil) Then
            'found the match block, so add free list
            If p <> nil Then
                ctb(p).[next] = ctb(x).[next]
            End If
            'release the event id
            ctb(x).evid.Close()
            ctb(x).evid = Nothing
            ctb(x).[next] = free_ptr
            free_ptr = x
        End If
    End Sub

    ''' <summary>
    ''' Pops the head of the free list and is called only while syncObject is held.
    ''' </summary>
    Private Function get_a_free() As Integer
        Dim ret As Integer

        ret = free_ptr
        If (ret <> nil) Then
            free_ptr = ctb(ret).[next]
            ctb(ret).[next] = nil
        End If

        Return ret
    End Function

    ''' <summary>
    ''' The event is read under the lock but waited on outside it, so the tick callback can take the
    ''' lock and set it.
    ''' </summary>
    Public Sub wait_event(ByVal tn As Integer)
        Dim ev As Threading.AutoResetEvent
        System.Threading.Monitor.Enter(syncObject)
        ev = ctb(tn).evid
        System.Threading.Monitor.Exit(syncObject)
        ' Nothing or a closed event means the timer has already expired or been stopped.
        If ev Is Nothing Then Return
        Try
            ev.WaitOne()
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Public Sub set_event(ByVal tn As Integer)
        ctb(tn).evid.Set()
    End Sub

    ''' <summary>
    ''' The timer is disabled while the list is walked so that ticks do not overlap. next is saved
    ''' before do_stop_timer because freeing q relinks it into the free list. A timer started with
    ''' 30 ms gets a t_count of 3 and is signalled on the third tick.
    ''' </summary>
    Private Shared Sub callback_timer(ByVal myObject As Object, ByVal myEventArgs As System.EventArgs)
        Dim q As Integer
        dsh_timer.Enabled = False

        System.Threading.Monitor.Enter(syncObject)
        q = top_ptr
        Do While (q <> nil)
            Dim nxt As Integer = ctb(q).[next]
            ctb(q).t_count -= 1
            If (ctb(q).t_count <= 0) Then
                ctb(q).evid.Set()
                do_stop_timer(q)
            End If
            q = nxt
        Loop
        System.Threading.Monitor.Exit(syncObject)
        dsh_timer.Enabled = True
    End Sub

End Class
