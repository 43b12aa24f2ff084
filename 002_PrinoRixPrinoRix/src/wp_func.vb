' Waits until a message arrives on a work part's queue by polling the DshList every 10 ms. When a
' pointer appears, it copies the DSH_WP_MSG out and frees the memory; a nonzero abort_flag ends
' the wait with -1.
Imports System.Runtime.InteropServices
Imports DshEngClass
Public Class wp_func

    Public Shared Function wait_msg(ByRef abort_flag As Integer, ByRef msg_queue As DshList, ByRef wp_info As DshWpInfo.DSH_WP_MSG) As Integer

        Dim q_data As IntPtr
        q_data = Nothing

        While (abort_flag = 0)

            q_data = msg_queue.get
            If (q_data <> IntPtr.Zero) Then
                Exit While
            End If
            System.Threading.Thread.Sleep(10)
        End While
        If (q_data = IntPtr.Zero) Then
            Return -1
        End If

        wp_info = CType(Marshal.PtrToStructure(q_data, GetType(DshWpInfo.DSH_WP_MSG)), DshWpInfo.DSH_WP_MSG)
        Marshal.FreeCoTaskMem(q_data)
        Return 0
    End Function
End Class
