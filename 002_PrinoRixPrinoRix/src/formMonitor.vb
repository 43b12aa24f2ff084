' Shows a live monitor window for a simulated piece of equipment and lets the operator change its
' control and access modes. Other code drives the display by sending window messages to this form,
' which WndProc turns into text, combo-box, arrow and button-enable updates. The mode buttons
' write the new mode into DshWpInfo and into status variables through DshSV, then send a message
' to this same window, so the display is updated by the same WndProc path as an outside change.
' Load registers the form in DshWpInfo.wp_monitor with monitor state 0, and FormClosing undoes
' this with state -1.
Imports System.Resources
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports DshEngClass
Public Class formMonitor
    ''' <summary>
    ''' Set in Load from formMain.fm and used to place this window beside the main form.
    ''' </summary>
    Public fm As formMain                   ' Form formMain
    Public load_port As Integer = 1         ' current load-port No

    ''' <summary>
    ''' This runs on form load. It positions the window, registers it, sets the monitor state to 0,
    ''' disables the control buttons and clears the alarm and terminal message.
    ''' </summary>
    Private Sub formMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' formMain.fm must already be assigned when this form loads, because its Left and Width
        ' are read here to dock this window at the top of the screen, just right of the main form.
        Me.Top = 0                          ' Top
        fm = formMain.fm                    ' Mainform
        Me.Left = fm.Left + fm.Width        ' Left

        ' Publishes this form to other code through DshWpInfo. FormClosing sets it back to
        ' Nothing, so the reference is only valid while the window is open.
        DshWpInfo.wp_monitor = Me           ' Form WpMonitor
        ' The state is 0 while the monitor is open and -1 after it closes.
        DshWpInfo.set_monitor_state(0)      ' Monitor state

        ' Operation buttons start disabled. After this, WM_btn* messages enable them one at a
        ' time, and set_control_mode and set_access_mode enable the mode buttons.
        init_set()                          ' initiallize
        ' Pattern 1 with direction 0 blanks the two work arrows, labFw11 and labFw12.
        disp_car_direction(0, 1)            ' Car direction
    End Sub

    '------------------------------------------------------------------
    '   initiallize
    '------------------------------------------------------------------
    Private Sub init_set()
        btn_control(False)                  ' control button
        cbCarId.Items.Clear()
        ' WM_carid selects by index into this fixed list, so its WParam must be 0, 1 or 2.
        cbCarId.Items.Add("CARID_01")
        cbCarId.Items.Add("CARID_02")
        cbCarId.Items.Add("CARID_03")
        cbCarId.SelectedIndex = 0           ' Carrier-ID
        txtAlarm.Text = ""                  ' Alarm state
        txtTMsg.Text = ""                   ' Terminal Message
    End Sub

    '------------------------------------------------------------------
    '   formMonitor_FormClosing
    '------------------------------------------------------------------
    Private Sub formMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Reverses the registration made in Load and re-enables the main form's Monitor button so
        ' the window can be opened again.
        DshWpInfo.set_monitor_state(-1)     ' Monitor state
        formMain.f_monitor = Nothing        ' close Form Monitor
        formMain.fm.btnMonitor.Enabled = True
        DshWpInfo.wp_monitor = Nothing      ' Form WpMonitor

        class_form_info.reset_form_info(19) ' reset form_info
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()                          ' Close me
    End Sub

    Private Shared Sub OutLog(ByVal str As String)
        ' Appends CRLF so callers pass a single line without a line ending.
        formMain.fm.OutLog(str & vbCrLf)
    End Sub

    Private Shared Sub Sleep(ByVal t As Integer)
        System.Threading.Thread.Sleep(t)
    End Sub

    '------------------------------------------------------------------
    '   Control button
    '------------------------------------------------------------------
    Private Sub btn_control(ByVal f As Boolean)
        ' Turns the mode and operation buttons on or off together. disable_all_btn, by contrast,
        ' leaves the mode buttons alone.
        btnOnline.Enabled = f
        btnOffline.Enabled = f
        btnRemote.Enabled = f
        btnLocal.Enabled = f
        btnAuto.Enabled = f
        btnManual.Enabled = f
        btnProcStart.Enabled = f
        btnLoad1.Enabled = f
        btnLoad2.Enabled = f
        btnUnload.Enabled = f
        btnLoadEnd.Enabled = f
        btnVerifyId.Enabled = f
        btnSlotMap.Enabled = f
        btnCloseFoup.Enabled = f
        btnProcEnd.Enabled = f
        btnUnload.Enabled = f
        btnOpenFoup.Enabled = f
    End Sub

    '------------------------------------------------------------------
    '   disp EqState & OutLog
    '------------------------------------------------------------------
    Private Sub disp_state(ByVal str As String)
        ' Writes the text to the log and to txtNote. For example, disp_state("IDLE") logs "-- IDLE
        ' --".
        OutLog("-- " + str + " --")
        txtNote.Text = str
    End Sub

    '------------------------------------------------------------------
    '   Car direction
    '------------------------------------------------------------------
    Private Sub disp_car_direction(ByVal dir As Integer, ByVal ptn As Integer)
        ' ptn chooses the label pair: 1 is the work pair, 2 is the obstacle pair, and any other
        ' value blanks all four labels. dir 0 blanks the pair, 1 shows ▲, and any other value
        ' shows ▼. Only the chosen pair changes, so the other pair keeps its arrows. For example,
        ' dir 2 with ptn 2 puts ▼ on labFw21 and labFw22.
        If ptn = 1 Then
            ' work move-direction
            If dir = 0 Then
                labFw11.Text = ""
                labFw12.Text = ""
            ElseIf dir = 1 Then
                labFw11.Text = "▲"
                labFw12.Text = "▲"
            Else 'dir = 2
                labFw11.Text = "▼"
                labFw12.Text = "▼"
            End If
        ElseIf ptn = 2 Then
            ' obstacle move-direction
            If dir = 0 Then
                labFw21.Text = ""
                labFw22.Text = ""
            ElseIf dir = 1 Then
                labFw21.Text = "▲"
                labFw22.Text = "▲"
            Else 'dir = 2
                labFw21.Text = "▼"
                labFw22.Text = "▼"
            End If
        Else
            labFw11.Text = ""
            labFw12.Text = ""
            labFw21.Text = ""
            labFw22.Text = ""
        End If
    End Sub

    '------------------------------------------------------------------
    '    Message Loop
    '------------------------------------------------------------------
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim pv As Integer
        Dim s As String

        ' Messages that carry text pass WParam as a pointer to a null-terminated ANSI string read
        ' with PtrToStringAnsi, so the sender's buffer must still be valid when this runs. Numeric
        ' messages carry the value itself in WParam.
        Select Case m.Msg
            Case wm_msg.WM_init
                ' Disables every button and clears only the work arrows. All text fields keep
                ' their contents.
                btn_control(False)
                disp_car_direction(0, 1)
            Case wm_msg.WM_dir
                ' WParam carries the direction and LParam the pattern, as disp_car_direction
                ' expects.
                disp_car_direction(CInt(m.WParam), CInt(m.LParam))
            Case wm_msg.WM_proc_info
            Case wm_msg.WM_carid
                pv = CInt(m.WParam)
                ' An index outside the three items set in init_set makes ComboBox.SelectedIndex
                ' throw ArgumentOutOfRangeException.
                cbCarId.SelectedIndex = pv
            Case wm_msg.WM_rcpid
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtPPID.Text = s
            Case wm_msg.WM_prjid
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtPrjId.Text = s
            Case wm_msg.WM_cjid
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtCjId.Text = s
            Case wm_msg.WM_usage
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtUsage.Text = s
            Case wm_msg.WM_location
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtLocation.Text = s
            Case wm_msg.WM_control
                pv = CInt(m.WParam)
                ' Mode values that match no case in set_control_mode or set_access_mode leave the
                ' display unchanged.
                set_control_mode(pv)
            Case wm_msg.WM_access
                pv = CInt(m.WParam)
                set_access_mode(pv)
            Case wm_msg.WM_term_msg
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtTMsg.Text = s
            Case wm_msg.WM_alarm
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtAlarm.Text = s
            Case wm_msg.WM_state
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtNote.Text = s
                ' Unlike the other text messages, a state change also sounds an accept beep.
                DshLib.BeepAccept()
            Case wm_msg.WM_cycle_time
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtCTime.Text = s
            Case wm_msg.WM_wp_count
                pv = CInt(m.WParam)
                txtCount.Text = pv.ToString()
            Case wm_msg.WM_btnLoad
                pv = CInt(m.WParam)
                ' Any WParam other than 1 enables the Load-2 button.
                If pv = 1 Then                      ' Load-1
                    ' The WM_btn* messages only enable buttons. They are disabled again by
                    ' WM_btnResetAll, WM_init or btn_control(False).
                    btnLoad1.Enabled = True
                Else
                    btnLoad2.Enabled = True
                End If
            Case wm_msg.WM_btnLoadEnd
                btnLoadEnd.Enabled = True
            Case wm_msg.WM_btnVerifyId
                btnVerifyId.Enabled = True
            Case wm_msg.WM_btnOpenFoup
                btnOpenFoup.Enabled = True
            Case wm_msg.WM_btnSlotMap
                btnSlotMap.Enabled = True
            Case wm_msg.WM_btnProcStart
                btnProcStart.Enabled = True
            Case wm_msg.WM_btnProcEnd
                btnProcEnd.Enabled = True
            Case wm_msg.WM_btnCloseFoup
                btnCloseFoup.Enabled = True
            Case wm_msg.WM_btnUnload
                btnUnload.Enabled = True

            Case wm_msg.WM_btnResetAll
                disable_all_btn()
            Case wm_msg.WM_txtPt
                s = Marshal.PtrToStringAnsi(m.WParam)
                ' LParam 1 targets the first field, and any other value targets the second.
                If CInt(m.LParam) = 1 Then
                    txtPt1.Text = s
                Else
                    txtPt2.Text = s
                End If
            Case wm_msg.WM_txtDock
                s = Marshal.PtrToStringAnsi(m.WParam)
                If CInt(m.LParam) = 1 Then
                    txtDock1.Text = s
                Else
                    txtDock2.Text = s
                End If
            Case wm_msg.WM_txtWork
                s = Marshal.PtrToStringAnsi(m.WParam)
                txtWork.Text = s
        End Select
        ' Every message, handled here or not, is still passed on for normal window processing.
        MyBase.WndProc(m)
    End Sub

    '------------------------------------------------------------------
    '   disable
    '------------------------------------------------------------------
    Private Sub disable_all_btn()
        btnLoad1.Enabled = False                ' Load-1
        btnLoad2.Enabled = False                ' Load-2
        btnLoadEnd.Enabled = False              ' Load-END/Unload-END
        btnVerifyId.Enabled = False             ' Verify-ID
        btnOpenFoup.Enabled = False             ' FOUP-OPEN
        btnSlotMap.Enabled = False              ' Slot-Map
        btnProcStart.Enabled = False            ' Proc-START
        btnProcEnd.Enabled = False              ' Proc-END
        btnCloseFoup.Enabled = False            ' FOUP-CLOSE
        btnUnload.Enabled = False              ' Unload 
    End Sub
    '------------------------------------------------------------------
    '   Set Control-Mode and Display
    '       0=OFFLINE, 1=ONLINE/LOCAL, 2=ONLINE/REMOTE
    '------------------------------------------------------------------
    Private Sub set_control_mode(ByVal mode As Integer)
        ' Enables only the buttons for the transitions allowed from the new mode. For example, in
        ' ONLINE/LOCAL only Offline and Remote can be pressed.
        Select Case mode
            Case eEqControlStates.OffLine
                btnOnline.Enabled = True
                btnOffline.Enabled = False
                btnLocal.Enabled = False
                btnRemote.Enabled = False
                txtControl.Text = "OFFLINE"
                ' The access display is blanked while offline and is filled in again by the next
                ' WM_access message.
                txtAcc.Text = " -- "
            Case eEqControlStates.OnLine_Local
                btnOnline.Enabled = False
                btnOffline.Enabled = True
                btnLocal.Enabled = False
                btnRemote.Enabled = True
                txtControl.Text = "ONLINE, LOCAL"
            Case eEqControlStates.OnLine_Remote
                btnOnline.Enabled = False
                btnOffline.Enabled = True
                btnLocal.Enabled = True
                btnRemote.Enabled = False
                txtControl.Text = "ONLINE, REMOTE"
        End Select
    End Sub

    '------------------------------------------------------------------
    '   Set Access-Mode and Display
    '       0=MANUAL, 1=AUTO
    '------------------------------------------------------------------
    Private Sub set_access_mode(ByVal mode As Integer)
        ' Auto and Manual are enabled opposite to each other, so only the switch to the other
        ' access mode can be pressed.
        Select Case mode
            Case eEqAccessModes.Manual
                btnAuto.Enabled = True
                btnManual.Enabled = False
                txtAcc.Text = "MANUAL"
            Case eEqAccessModes.Auto
                btnAuto.Enabled = False
                btnManual.Enabled = True
                txtAcc.Text = "AUTO"
        End Select
    End Sub

    '------------------------------------------------------------------
    '   Control Maode Change
    '------------------------------------------------------------------
    Private Sub btnOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnline.Click
        Dim mode As Integer
        Dim ei As Integer

        ' The shared state is updated first, then the status variable. A negative result from
        ' set_value is only logged, so the shared state and the display still change on failure.
        mode = CInt(eEqControlStates.OnLine_Local)
        DshWpInfo.set_control_mode(mode)
        Dim sv1 As New DshSV(8194UI)        ' SV_ControlState

        ' EqState change notice
        ei = sv1.set_value(mode)
        If ei < 0 Then
            OutLog("  !! SV_ControlState change fail. ei=" & ei.ToString())
        End If
        sv1.Dispose()

        ' SendMessage is synchronous, so the WM_control branch of WndProc has updated the buttons
        ' and text before this click handler returns.
        WinAPI.SendMessage(Me.Handle, wm_msg.WM_control, mode, 0)
    End Sub
    Private Sub btnOffline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOffline.Click
        Dim mode As Integer
        Dim ei As Integer
        mode = CInt(eEqControlStates.OffLine)
        DshWpInfo.set_control_mode(mode)
        Dim sv1 As New DshSV(8194UI)        ' SV_ControlState

        ' EqState change notice
        ei = sv1.set_value(mode)
        If ei < 0 Then
            OutLog("  !! SV_ControlState change fail. ei=" & ei.ToString())
        End If
        sv1.Dispose()

        ' Routes the display update through WndProc, as the Online button does.
        WinAPI.SendMessage(Me.Handle, wm_msg.WM_control, mode, 0)
    End Sub

    '------------------------------------------------------------------
    '   Access Maode Change
    '------------------------------------------------------------------
    Private Sub btnAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuto.Click
        Dim mode As Integer
        Dim ei As Integer

        mode = CInt(eEqAccessModes.Auto)
        DshWpInfo.set_access_mode(mode)
        ' One DshSV object writes the same mode to both access status variables, switching its id
        ' with set_id in between.
        Dim sv1 As New DshSV(8221UI)        ' SV_Access1Mode

        ' EqState change notice
        ei = sv1.set_value(mode)
        If ei < 0 Then
            OutLog("  !! SV_Access1Mode change fail. ei=" & ei.ToString())
        End If
        ' A failure on the first variable does not stop the second write.
        sv1.set_id(8222UI)                  ' SV_Access2Mode
        ei = sv1.set_value(mode)
        If ei < 0 Then
            OutLog("  !! SV_Access2Mode change fail. ei=" & ei.ToString())
        End If
        sv1.Dispose()

        ' Updates the access buttons and text through the WM_access branch of WndProc.
        WinAPI.SendMessage(Me.Handle, wm_msg.WM_access, mode, 0)
    End Sub
    Private Sub btnManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManual.Click
        Dim mode As Integer
        Dim ei As Integer

        mode = CInt(eEqAccessModes.Manual)
        DshWpInfo.set_access_mode(mode)
        ' Same two-variable sequence as btnAuto_Click, with the Manual mode value.
        Dim sv1 As New DshSV(8221UI)        ' SV_Access1Mode

        ' EqState change notice
        ei = sv1.set_value(mode)
        If ei < 0 Then
            OutLog("  !! SV_Access1Mode change fail. ei=" & ei.ToString())
        End If
        sv1.set_id(8222UI)                  ' SV_Access2Mode
        ei = sv1.set_value(mode)
        If ei < 0 Then
            OutLog("  !! SV_Access2Mode change fail. ei=" & ei.ToString())
        End If
        sv1.Dispose()

        WinAPI.SendMessage(Me.Handle, wm_msg.WM_access, mode, 0)
    End Sub

    Private Sub btnConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        ' Clears only the local alarm and terminal-message display. Nothing is sent to DshWpInfo
        ' or any status variable.
        txtAlarm.Text = ""                      ' Alarm state
        txtTMsg.Text = ""                       ' Terminal Message
    End Sub


End Class
