Public Class DshLog
    Private Shared h As IntPtr
    Private Shared syncObject As New Object

    Public Shared dbg As Integer = 1
    Public Shared dbg_N As Integer = 0

    ''' <summary>
    ''' Must be called before log. Until then h is zero.
    ''' </summary>
    Public Shared Sub init_log(ByVal h_log As IntPtr)
        '///>---------------------------------
        '///> init variable of mesage logging
        '///>---------------------------------
        h = h_log '// load log window handle
    End Sub

    '/*
    '   -----------------------------------------------------------
    '    *    this function add the message to message log list
    '    *   Aguments: str : message string.
    '    * ----------------------------------------------------------
    '    */

    Public Shared Sub log(ByVal str As String)
        ' Setting dbg to 0 turns off all logging, including every disp_ output.
        If dbg = 0 Then
            Exit Sub
        End If
        ' The lock lets only one ANSI copy exist at a time. SendMessage returns only after the
        ' window has handled 3001, so the buffer is freed after use.
        System.Threading.Monitor.Enter(syncObject)
        Try
            Dim ptr As IntPtr = Runtime.InteropServices.Marshal.StringToCoTaskMemAnsi(str)

            DshEngClass.eng_lib.SendMessage(h, wm_msg.WM_log, ptr, 0)

            Runtime.InteropServices.Marshal.FreeCoTaskMem(ptr)
        Finally
            System.Threading.Monitor.Exit(syncObject)
        End Try
    End Sub

End Class
