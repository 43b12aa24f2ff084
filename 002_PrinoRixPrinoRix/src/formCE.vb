' Drives a collection-event test window. It reads the engine's CEID list into two combo boxes and,
' through a shared DshCE, queries the cbId event's name, enable state, linked RPIDs and content.
' It sends S6F11 reports for the cbCeid event, either without blocking (ending in
' callback_NotifyEvent) or on a worker thread through send_wait. Both send paths end alike: they
' log the result, bump a shared counter and send window messages to h_CE so WndProc updates
' controls on the form's thread. Continuous sending chains these sends through timer1 and two
' shared flags.
Imports DshEngClass.DshLib
Imports DshEngClass.eng_lib
Imports DshDgvLib

Public Partial Class formCE
    Inherits System.Windows.Forms.Form

    Private fm As Global.PrinoRix.PrinoRix.formMain
    Private id_count As Integer
    Private Const MAX_ID As Integer = 512
    ''' <summary>
    ''' Filled by get_id_list with up to MAX_ID entries; id_list(i) and name_list(i) describe the
    ''' same event, and only the first id_count entries are valid.
    ''' </summary>
    Private id_list(MAX_ID - 1) As UInteger
    Private name_list(MAX_ID - 1) As String
    ''' <summary>
    ''' Shared query object: get_id points it at the cbId selection before each query, so every
    ''' query handler reads values for that event.
    ''' </summary>
    Private obj_info As DshEngClass.DshCE
    Public Shared f_CE As formCE
    ''' <summary>
    ''' Event ID for the next S6F11 send, taken from cbCeid; it is shared so the worker thread and
    ''' callback paths see it.
    ''' </summary>
    Private Shared ceid As UInteger
    ''' <summary>
    ''' A value of 1 makes disp_send_result also print the event content; cbCeDisp's selected index
    ''' is copied here.
    ''' </summary>
    Public Shared disp_ce_mode As Integer = 1
    ''' <summary>
    ''' Held in a shared field so the delegate passed to the engine stays referenced while the form
    ''' type is loaded.
    ''' </summary>
    Private Shared cback_s6f11 As New DshEngClass.DshCallback.callback_s6f11(AddressOf callback_NotifyEvent)
    ''' <summary>
    ''' The loop flag is 1 while continuous sending is on; the end flag is 1 when no timer-started
    ''' send is pending, and is cleared by the timer and set back by both completion paths.
    ''' </summary>
    Private Shared s6f11_loop_flag As Integer = 0
    Private Shared s6f11_end_flag As Integer = 1
    Public next_ceid As UInteger
    Public next_ce_name As String

    Private Shared s6f11_count As Integer = 0
    Private Shared t As System.Threading.Thread
    Private f_dgv As formDgv = Nothing
    ''' <summary>
    ''' Window handle that the worker thread and the callback send messages to; WndProc handles
    ''' them.
    ''' </summary>
    Public Shared h_CE As System.IntPtr
    Dim disp_DshTMsg As Global.PrinoRix.PrinoRix.disp_DshTMsg = Nothing

    Public Sub New()
        ' デザイナのサポートに必要な呼び出しです。
        InitializeComponent()
    End Sub

    Private Sub formCE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fm = formMain.fm
        h_CE = Me.Handle
        f_CE = Me
        h_CE = Me.Handle
        Me.Top = 0
        ' Places this window at the top of the screen, directly to the right of the main form.
        Me.Left = fm.Left + fm.Width

        cbOnOff.SelectedIndex = 1
        cbOrder.SelectedIndex = 0

        ' obj_info must exist before setup_list runs, because setup_list reads the ID list through
        ' it.
        obj_info = New DshEngClass.DshCE(0)
        setup_list()
        cbTarget.SelectedIndex = 0
        cbCeDisp.SelectedIndex = 1
        cbBlock.SelectedIndex = 0
    End Sub

    Private Sub formCE_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Signals an open grid form to close, releases the engine object and re-enables the main
        ' form's CE button.
        post_closing()
        obj_info.Dispose()
        fm.btnCE.Enabled = True
        class_form_info.reset_form_info(6)
    End Sub

    '-----------------------------------------------
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    '-------------------------------------------------
    Public Shared Sub OutLog(ByVal str As String)
        formMain.fm.OutLog(str + vbCrLf)
    End Sub

    '-----------------------------------------------------------------
    Private Sub setup_list()
        Dim i As Integer
        ' On a zero count both combos stay empty and no selection is made.
        id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        cbCeid.Items.Clear()
        If (id_count > 0) Then
            For i = 0 To id_count - 1
                cbId.Items.Add(name_list(i))
            Next
            cbId.SelectedIndex = 0

            For i = 0 To id_count - 1
                cbCeid.Items.Add(name_list(i))
            Next
            cbCeid.SelectedIndex = 0
        End If
    End Sub

    '-------------------------------------------
    Private Function get_id() As UInteger
        ' Maps the cbId position to an event ID and selects it in obj_info; the validity check
        ' only logs, and the ID is returned either way.
        Dim id As UInteger = id_list(cbId.SelectedIndex)
        obj_info.set_ceid(id)
        If (obj_info.valid) Then
            OutLog("** ceid = " + id.ToString() + " " + name_list(cbId.SelectedIndex))
        Else
            OutLog("!! ceid invalid")
        End If
        Return id
    End Function

    '---------通信を行う順序(又は時系列)に記述していますよ。
    '-----------------------------------------------------------------------
    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        Dim i As Integer
        Dim id As UInteger
        Dim id_cnt As Integer
        OutLog("----- CEID List -----")
        id = get_id()
        ' Re-reads the list into id_list and name_list, overwriting them; the combo boxes are not
        ' refreshed here.
        id_cnt = obj_info.get_id_list(id_list, name_list, MAX_ID)
        For i = 0 To id_cnt - 1
            OutLog("   " + LeftPad(i.ToString(), 3) + ". = " + _
                   LeftPad(id_list(i).ToString(), 5) + " " + _
                   name_list(i) + vbCrLf)
        Next
    End Sub
    '-----------------------------------------
    Private Sub btnName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnName.Click
        Dim id As UInteger
        id = get_id()
        OutLog("    name = " + Convert.ToString(obj_info.name))
    End Sub

    '---------------------------------------------
    Private Sub btnSetEnable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetEnable.Click
        Dim id As UInteger
        Dim b As Boolean

        OutLog("----- ceed set (on/off) -----")
        id = get_id()
        ' Index 0 of cbOnOff disables the event; any other index enables it.
        b = If(cbOnOff.SelectedIndex = 0, False, True)
        obj_info.set_enabled(b)

        If (b) Then
            OutLog("    ON")
        Else
            OutLog("    OFF")
        End If

    End Sub
    '-------------------------------------------
    Private Sub btnGetEnabled_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetEnabled.Click
        Dim id As UInteger
        Dim on_off As String

        OutLog("----- ceed get (on/off) -----")
        id = get_id()
        on_off = If(obj_info.enabled, "    ON", "    OFF")
        OutLog(on_off)
    End Sub

    '---------------------------------------------
    Private Sub btnGetRpid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetRpid.Click
        Dim i As Integer
        Dim id As UInteger
        OutLog("----- Link RPID -----")
        ' The order position indexes rpid_list; for example with rp_count = 2, order 2 fails the
        ' check below and logs that no RPID exists.
        i = cbOrder.SelectedIndex
        id = get_id()
        If (i >= obj_info.rp_count) Then
            OutLog("  !! order " + i.ToString() + " - rpid not exists")
        Else
            OutLog("  order-" + i.ToString() + " rpid = " + _
                   LeftPad(obj_info.rpid_list(i).ToString(), 5) + " " + _
                   obj_info.rpname_list(i))
        End If
    End Sub
    '-----------------------------------------------
    Private Sub getAllRpid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles getAllRpid.Click
        Dim i As Integer
        Dim id As UInteger
        OutLog("----- All Link RPID -----")
        id = get_id()
        OutLog("   rpcount = " + obj_info.rp_count.ToString())
        For i = 0 To obj_info.rp_count - 1
            OutLog("  " + i.ToString() + ".  rpid=" + _
                   LeftPad(obj_info.rpid_list(i).ToString(), 5) + " " + _
                   obj_info.rpname_list(i))
        Next
    End Sub
    '----------------------------------------------
    Private Sub btnCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCount.Click
        Dim id As UInteger
        id = get_id()
        OutLog("  rp_count = " + obj_info.rp_count.ToString())
    End Sub

    '----------------------------------------------
    Private Sub btnGetContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetContent.Click
        Dim id As UInteger
        Dim info As DshEngClass.DshCeContent
        Dim ei As Integer
        id = get_id()
        info = New DshEngClass.DshCeContent()
        ' ei = 0 means success and only then is the content shown; info is disposed in both cases.
        ei = obj_info.get_content(info)
        OutLog("  get_content() ei=" + ei.ToString())
        If (ei = 0) Then
            disp_ce_info.disp_DshCeContent(info)
        End If
        info.Dispose()
    End Sub

    '----------------------------------------------
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        setup_list()
    End Sub

    '--------------------------------------------------------
    Private Sub btnNEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEvent.Click
        Dim ei As Integer

        ' cbBlock index 1 runs send_wait on a worker thread so the form is not held up; otherwise
        ' send returns at once and the outcome arrives in callback_NotifyEvent.
        ceid = id_list(cbCeid.SelectedIndex)
        If (cbBlock.SelectedIndex = 1) Then
            '---------ブロックモデルの場合---
            t = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf s6f11_thread))
            t.Start()
        Else
            '--------非ブロックモデルの場合----
            Dim objS6f11 As DshEngClass.DshS6F11Send
            objS6f11 = New DshEngClass.DshS6F11Send(ceid)
            ' The ei logged here is only send's immediate return; completion is reported through
            ' the callback.
            ei = objS6f11.send(cback_s6f11, 611UI)
            OutLog("  send_s6f11() ceid  = " + ceid.ToString() + "  " + _
                    name_list(cbCeid.SelectedIndex))
            OutLog("    ei = " + ei.ToString())
        End If

    End Sub

    Private Sub s6f11_thread()
        Dim obj_ce As DshEngClass.DshCE
        Dim ei As Integer
        Dim objS6f11 As DshEngClass.DshS6F11Send
        ' This uses its own DshCE instead of obj_info, so the ceid selected in obj_info by
        ' the UI is left unchanged.
        obj_ce = New DshEngClass.DshCE(ceid)
        objS6f11 = New DshEngClass.DshS6F11Send(ceid)
        ' Blocks this worker thread until the send completes; the log uses the name from obj_ce.
        ei = objS6f11.send_wait(ceid)
        OutLog("  S6F11 send_wait() ceid =" + ceid.ToString() + "  " + obj_ce.name)
        OutLog("    ei = " + ei.ToString())

        If (ei = 0) Then
            disp_send_result(ceid)
            s6f11_count = s6f11_count + 1
            ' Control updates go through window messages to h_CE so WndProc changes txtCount and
            ' cbCeid on the form's thread rather than this one.
            SendMessage(formCE.h_CE, wm_msg.WM_s6f11_count, 0, 0) 'seq成功
            If (s6f11_loop_flag = 1) Then
                SendMessage(formCE.h_CE, wm_msg.WM_bump_ceid_index, 0, 0) 'ceid選択へ
            End If
        End If
        ' Set whether or not the send succeeded, so the timer can start again; after a failure
        ' cbCeid is not advanced, so the next tick resends the same event.
        s6f11_end_flag = 1
        obj_ce.Dispose()
        objS6f11.Dispose()
    End Sub
    '-------------------------------------------
    Private Shared Function callback_NotifyEvent(ByVal end_status As Integer, _
                                        ByVal ceid As UInteger, _
                                        ByVal upara As UInteger) As Integer
        OutLog("  ! S6F11 send Callback() end_status = " + end_status.ToString() + vbCrLf)
        If (end_status = 0) Then
            disp_send_result(ceid)
            s6f11_count = s6f11_count + 1
            SendMessage(formCE.h_CE, wm_msg.WM_s6f11_count, 0, 0)
            If (s6f11_loop_flag = 1) Then
                SendMessage(formCE.h_CE, wm_msg.WM_bump_ceid_index, 0, 0)  'ceid選択へ
            End If
        End If
        s6f11_end_flag = 1
        callback_NotifyEvent = 0
    End Function
    '--------------------------------------------
    Private Sub timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer1.Tick
        ceid = id_list(cbCeid.SelectedIndex)
        ' Ticks every 100 ms but starts a send only once the previous timer-started send has
        ' completed; clearing the flag first keeps later ticks idle until a completion path sets
        ' it back.
        If (s6f11_end_flag = 1 AndAlso s6f11_loop_flag = 1) Then
            s6f11_end_flag = 0
            ' Moves cbId back to its first entry when it sits on the last one.
            If (cbId.SelectedIndex >= id_count - 1) Then
                cbId.SelectedIndex = 0
            End If
            btnNEvent_Click(sender, e)
        End If
    End Sub

    '--------------------------------------------------
    Private Sub btnContS6F11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContS6F11.Click
        ' Toggles continuous sending; starting resets the counter and sets the end flag to 1 so
        ' the first tick sends at once.
        If (s6f11_loop_flag = 1) Then
            timer1.Enabled = False
            s6f11_loop_flag = 0
            btnContS6F11.Text = "連続送信開始"
        Else
            s6f11_count = 0
            txtCount.Text = s6f11_count.ToString()
            btnContS6F11.Text = "連続送信停止"
            s6f11_loop_flag = 1
            s6f11_end_flag = 1
            timer1.Interval = 100
            timer1.Enabled = True
        End If
    End Sub

    '-------------------------------------------------
    Private Shared Sub disp_send_result(ByVal ceid As UInteger)
        ' Uses its own DshCE so obj_info's selected event is untouched; shared because the
        ' callback and the worker thread both call it.
        Dim obj As DshEngClass.DshCE
        obj = New DshEngClass.DshCE()
        obj.set_ceid(ceid)
        OutLog("    ceid = " + ceid.ToString() + "  " + obj.name + vbCrLf)
        If (disp_ce_mode = 1) Then
            Dim info As DshEngClass.DshCeContent
            Dim ei As Integer
            info = New DshEngClass.DshCeContent()
            ei = obj.get_content(info)
            If (ei = 0) Then
                disp_ce_info.disp_DshCeContent(info)
            End If
            info.Dispose()
        End If
        obj.Dispose()
        OutLog(vbCrLf)
    End Sub

    '--------------------------------------------------------------
    '   Windows ﾒｯｾｰｼﾞの処理
    '--------------------------------------------------------------
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Handles the custom messages from the send paths and from the grid form; each message is
        ' then passed on to the base class.
        Select Case m.Msg
            Case wm_msg.WM_bump_ceid_index
                bump_ceid_index()
            Case wm_msg.WM_s6f11_count
                txtCount.Text = s6f11_count.ToString()
            Case wm_msg.WM_dgv_tab
                ' Re-enables the grid button and drops the reference so a new grid form can be
                ' opened.
                btnShowDgv.Enabled = True
                f_dgv = Nothing
        End Select
        MyBase.WndProc(m)
    End Sub

    '----------------------------------------------------
    Public Sub bump_ceid_index()
        ' Wraps around: with id_count = 3, index 2 goes to 0 and index 0 goes to 1.
        If (cbCeid.SelectedIndex >= id_count - 1) Then
            cbCeid.SelectedIndex = 0
        Else
            cbCeid.SelectedIndex += 1
        End If
    End Sub

    '---------------------------------------------
    Private Sub cbCeDisp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCeDisp.SelectedIndexChanged
        disp_ce_mode = cbCeDisp.SelectedIndex
    End Sub

    Private Sub btnShowDgv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDgv.Click
        ' Only one grid form is opened from here at a time: the button stays disabled until
        ' WM_dgv_tab arrives.
        f_dgv = New formDgv()
        f_dgv.f_caller = Me
        f_dgv.set_XDGV(4)
        btnShowDgv.Enabled = False
        f_dgv.Show()
    End Sub

    Private Sub post_closing()
        If (f_dgv IsNot Nothing) Then
            ' Signals the grid form through close_flag; nothing happens when no grid form is open.
            f_dgv.close_flag = 1
        End If
    End Sub

End Class
