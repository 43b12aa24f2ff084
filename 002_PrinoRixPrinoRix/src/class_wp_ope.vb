Public Class class_wp_ope
    Public Shared f_WpLoad As WpLoad = Nothing '      // engine wp
    Public Shared f_WpProc As WpProc = Nothing '      // engine wp
    Public Shared f_WpUnload As WpUnload = Nothing '      // engine wp

    Public Shared f_monitor As formMonitor = Nothing '       // host wp

    Public Shared Sub start_wp(ByVal fm As formMain, ByVal eng_class As DshEngClass.DshEngine)
        Dim h_wp As IntPtr
        '        //-----------------------------------
        '        // Start working process for load, process and unload
        '        //-----------------------------------
        h_wp = fm.Handle
        ' SendMessage is synchronous, so the main form has handled each of these messages before
        ' the next line runs.
        WinAPI.SendMessage(h_wp, wm_msg.WM_load_lamp, 0, 0)
        WinAPI.SendMessage(h_wp, wm_msg.WM_proc_lamp, 0, 0)
        WinAPI.SendMessage(h_wp, wm_msg.WM_unload_lamp, 0, 0)


        '        //-----------------------------------
        '        // Working for formMonitor
        '        //-----------------------------------
        DshWpInfo.reset_end_reservation()
        ' The monitor form (formMain.f_monitor, cleared when it closes) is reused while it is open.
        If (formMain.f_monitor Is Nothing) Then
            formMain.f_monitor = New formMonitor
            fm.set_form_prop(formMain.f_monitor)
            formMain.f_monitor.Show()
        End If
        class_form_info.set_form_info(19, formMain.f_monitor)

        ' Must run after f_monitor exists, because it sends messages to its handle.
        Call init_control_access()

        '        //-----------------------------------
        '        // Start working process
        '        //----------------------------------
        f_WpLoad = New WpLoad()
        f_WpLoad.start_load()


        f_WpProc = New WpProc()
        f_WpProc.start_proc()

        f_WpUnload = New WpUnload()
        f_WpUnload.start_unload()

        ' Short pause after the three workers start, before the first message is queued.
        System.Threading.Thread.Sleep(10)
        DshWpInfo.send_wp_msg(1, 32768, 0, 0, IntPtr.Zero, IntPtr.Zero)  'processing event msg
        '        //-----------------------------------

        f_WpLoad.trigEvent.Set() 'enable the thread to handle event msg

    End Sub

    Private Shared Sub init_control_access()
        Dim mode As Integer
        '       /*   call back to host */
        '        //-------------------------------------------------
        mode = 1
        DshWpInfo.set_control_mode(mode)
        ' One DshSV is reused with set_id for 8194, 8221 and 8222, and all three get the value 1.
        ' It is disposed at the end.
        Dim sv As New DshEngClass.DshSV(8194)
        sv.set_value(mode)
        WinAPI.SendMessage(formMain.f_monitor.Handle, wm_msg.WM_control, mode, 0)

        '        //-------------------------------------------------
        '            // update carrier count as 0 for sorting normal case
        mode = 1
        DshWpInfo.set_access_mode(mode)

        sv.set_id(8221)
        sv.set_value(mode)
        sv.set_id(8222)
        sv.set_value(mode)
        WinAPI.SendMessage(formMain.f_monitor.Handle, wm_msg.WM_access, mode, 0)
        '//------------------------------------------------
        sv.Dispose()

    End Sub

    ''' <summary>
    ''' Does nothing if start_wp never ran. Otherwise the three workers are stopped first, then the
    ''' quit message 65534 is sent to queues 1 to 3.
    ''' </summary>
    Public Shared Sub stop_WP(ByVal fm As formMain, ByVal eng_class As DshEngClass.DshEngine)
        If f_WpLoad IsNot Nothing Then
            f_WpLoad.stop_load()
            f_WpProc.stop_proc()
            f_WpUnload.stop_unload()
            DshWpInfo.send_wp_msg(1, 65534, 0, 0, IntPtr.Zero, IntPtr.Zero)  'quit msg
            DshWpInfo.send_wp_msg(2, 65534, 0, 0, IntPtr.Zero, IntPtr.Zero)  'quit msg
            DshWpInfo.send_wp_msg(3, 65534, 0, 0, IntPtr.Zero, IntPtr.Zero)  'quit msg
        End If
    End Sub
End Class
