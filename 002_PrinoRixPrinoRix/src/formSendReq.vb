' Lets the user pick an alarm and send an S5F1 alarm report, or pick a process program ID and send
' an S7F5 request, through the DshEngClass engine. On load it fills the alarm and PPID combo boxes
' from the DshAlarm and DshPP lists, so a combo index is also an index into the matching array.
' Each send builds its message in a 1024-byte unmanaged buffer, calls send_request with a shared
' callback and a numeric user parameter, then frees the buffer. The shared callbacks decode the
' reply and log it through formid.fm and DshLog. Closing clears formid.fSendReq and re-enables the
' main form's send button.
Imports DshEngClass

Public Class formSendReq
    Dim fm As formMain
    'アラームリスト
    Dim alid_count As Integer
    ''' <summary>
    ''' Caps each list at 256 entries: the arrays run from 0 to MAX_ID - 1, and MAX_ID is passed to
    ''' get_id_list as their capacity.
    ''' </summary>
    Const MAX_ID As Integer = 256
    Dim alid_list(MAX_ID - 1) As UInt32
    Dim alname_list(MAX_ID - 1) As String
    ''' <summary>
    ''' Holds the alarm chosen through set_alid; its alcd and altx fill the ALCD and ALTX items of
    ''' S5F1.
    ''' </summary>
    Dim al_class As DshEngClass.DshAlarm

    'PPIDリスト
    Dim ppid_count As Integer
    Dim ppid_list(MAX_ID - 1) As String
    Dim ppname_list(MAX_ID - 1) As String
    Dim pp_class As DshEngClass.DshPP

    ''' <summary>
    ''' The callbacks are Shared, so they reach the form only through formid.fm; keeping the
    ''' delegates in Shared fields keeps them referenced for the class's lifetime.
    ''' </summary>
    Private Shared cback_request_s5f1 As New DshEngClass.DshCallback.callback_send_request(AddressOf callback_send_request_s5f1)
    Private Shared cback_request_s7f5 As New DshEngClass.DshCallback.callback_send_request(AddressOf callback_send_request_s7f5)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub formSendReq_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Top = 0
        fm = formid.fm
        ' Places this form just to the right of the main form.
        Me.Left = fm.Left + fm.Width
        'アラームリストの準備
        al_class = New DshEngClass.DshAlarm
        pp_class = New DshEngClass.DshPP
        '発生/復旧情報の設定
        cbOnOff.SelectedIndex = 1
        setup_al_list()
        setup_pp_list()
    End Sub

    Private Sub formSendReq_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        formid.fSendReq = Nothing
        fm.btnMsgSend.Enabled = True
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    'アラームのセット
    Private Sub setup_al_list()
        ' get_id_list returns how many entries it filled; names are added in that same order, so
        ' cbAlid.SelectedIndex selects the matching alid_list entry.
        alid_count = al_class.get_id_list(alid_list, alname_list, MAX_ID)
        cbAlid.Items.Clear()
        If (alid_count > 0) Then
            For i As Integer = 0 To alid_count - 1
                cbAlid.Items.Add(alname_list(i))
            Next
            cbAlid.SelectedIndex = 0
        End If
    End Sub

    'PPのセット
    Private Sub setup_pp_list()
        ppid_count = pp_class.get_id_list(ppid_list, ppname_list, MAX_ID)
        cbPpid.Items.Clear()
        ' Placeholder text that stays visible when no PPIDs are returned.
        cbPpid.Text = "----"
        If (ppid_count > 0) Then
            For i As Integer = 0 To ppid_count - 1
                ' Unlike the alarm list, the PPID itself is shown, not its name.
                cbPpid.Items.Add(ppid_list(i))
            Next
            cbPpid.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnMsgSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '現在の ALID, ALTX をセットする。
        al_class.set_alid(alid_list(cbAlid.SelectedIndex))

        'OnOff の計算
        Dim onoff As Integer
        onoff = cbOnOff.SelectedIndex
        ' Index 0 leaves onoff at 0 and index 1 becomes 128, which adds to ALCD; for example, alcd
        ' 5 with index 1 gives 133.
        If (onoff = 1) Then
            onoff = 128
        End If

        Dim hptr As IntPtr
        Dim n As Integer = 0
        Dim rmsg As DshEngClass.DSHMSG
        Dim smsg As DshEngClass.DSHMSG
        ' smsg.length below tells the engine that this buffer holds 1024 bytes.
        hptr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(1024)

        '送信メッセージのセットアップ
        smsg.wbit = 1
        smsg.stream = 5
        smsg.function = 1
        smsg.buffer = hptr
        smsg.length = 1024

        '送信メッセージの設定
        '初期化
        DshEngClass.HSMS.D_InitItemPut(smsg)
        '構造の定義
        n = DshEngClass.HSMS.D_PutItem(smsg, DshMsgConst.L, IntPtr.Zero, 3)
        If (n >= 0) Then
            Dim i As Integer
            ' ALCD
            i = al_class.alcd + onoff
            n = DshEngClass.HSMS.D_PutItem(smsg, DshMsgConst.B, i, 1)
            If (n >= 0) Then
                ' ALID
                Dim ii As UInt32 = alid_list(cbAlid.SelectedIndex)
                ' This result is not stored in n, so only the later ALTX put decides whether setup
                ' failed.
                DshEngClass.HSMS.D_PutItem(smsg, DshMsgConst.U4, ii, 1)
                ' ALTX
                n = DshEngClass.HSMS.D_PutItem(smsg, DshMsgConst.A, al_class.altx, 40)
            End If
        End If
        ' A negative result from any put frees the buffer and returns without sending.
        If (n < 0) Then
            DshLog.log(" !! Message setup error" & vbCrLf)
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(hptr)
            Exit Sub
        End If

        '送信要求の実行
        n = DshEngClass.DshEngine.send_request(smsg, rmsg, cback_request_s5f1, 501UI)
        If (n < 0) Then
            DshLog.log(" !! send_request() error" & vbCrLf)
        End If
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(hptr)
    End Sub
    ''' <summary>
    ''' An end_status of 0 is treated as a received reply; other values are only logged. The reply's
    ''' first item is read as one binary byte into ackc5. The function returns 0 on every path.
    ''' </summary>
    Private Shared Function callback_send_request_s5f1(ByVal end_status As Integer, ByRef rmsg As DshEngClass.DSHMSG, ByVal upara As UInt32) As Integer
        DshLog.log(" ! send_request callback() end_status = " & end_status.ToString & vbCr & vbCr & vbLf)

        If (end_status = 0) Then
            formid.fm.OutLog(" APP S" & rmsg.stream.ToString & "F" & rmsg.function.ToString & " rcvd")
            formid.fm.OutLog(" length=" & rmsg.length.ToString & " buffer=" & rmsg.buffer.ToString)

            'メッセージ受信処理 （メッセージ内容の確認）
            DshEngClass.HSMS.D_InitItemGet(rmsg)
            Dim n As Integer = 0
            Dim ackc5 As Integer = 0
            '構造の確認
            n = DshEngClass.HSMS.D_GetItem(rmsg, DshMsgConst.B, ackc5, 1)
            formid.fm.OutLog(" n = " & n.ToString & vbCr & vbLf)
            ' A negative n from D_GetItem is reported as an item error rather than a value.
            If (n < 0) Then
                formid.fm.OutLog(" D_GetItem Error" & vbCr & vbLf)
            Else
                formid.fm.OutLog(" ackc5 = " & ackc5.ToString + vbCr + vbLf)
            End If

        End If
        Return 0
    End Function

    Private Sub btnS7F5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '現在の PPID を設定する
        pp_class.set_id(ppid_list(cbPpid.SelectedIndex))

        Dim hptr As IntPtr
        Dim n As Integer = 0
        Dim rmsg As DshEngClass.DSHMSG
        Dim smsg As DshEngClass.DSHMSG
        hptr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(1024)

        '要求メッセージのセットアップ
        smsg.wbit = 1
        smsg.stream = 7
        smsg.function = 5
        smsg.buffer = hptr
        smsg.length = 1024

        '要求メッセージの設定
        '初期化
        DshEngClass.HSMS.D_InitItemPut(smsg)
        'メッセージ形式の設定
        n = DshEngClass.HSMS.D_PutItem(smsg, DshMsgConst.L, IntPtr.Zero, 1)
        If (n >= 0) Then
            'PPID の設定
            n = DshEngClass.HSMS.D_PutItem(smsg, DshMsgConst.A, pp_class.ppid, pp_class.ppid.Length)
        End If
        If (n < 0) Then
            DshLog.log(" !! Message setup error" & vbCrLf)
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(hptr)
            Exit Sub
        End If

        '通信の実行
        n = DshEngClass.DshEngine.send_request(smsg, rmsg, cback_request_s7f5, 705UI)
        If (n < 0) Then
            DshLog.log(" !! send_request() error" & vbCrLf)
        End If
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(hptr)

    End Sub
    ''' <summary>
    ''' Expects the reply to be a two-item list of ASCII PPID and ASCII PPBODY, read in order into
    ''' one 1024-byte buffer. ng_flag turns -1 at the first mismatch and stops the remaining reads.
    ''' The buffer is freed on every path, and the function returns 0.
    ''' </summary>
    Private Shared Function callback_send_request_s7f5(ByVal end_status As Integer, ByRef rmsg As DshEngClass.DSHMSG, ByVal upara As UInt32) As Integer
        Dim ppid As String = ""
        Dim ppbody As String = ""

        Dim hptr As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(1024)

        DshLog.log(" ! send_request callback() end_status = " & end_status.ToString & vbCr & vbCr & vbLf)

        If (end_status = 0) Then
            formid.fm.OutLog(" APP S" & rmsg.stream.ToString & "F" & rmsg.function.ToString & " rcvd")
            formid.fm.OutLog(" length=" & rmsg.length.ToString & " buffer=" & rmsg.buffer.ToString)
            'メッセージ受信処理
            'メッセージ内容の確認と値の取得
            '初期化
            DshEngClass.HSMS.D_InitItemGet(rmsg)
            Dim n As Integer = 0
            Dim ng_flag As Integer = 0
            '大リストの大きさの確認
            n = DshEngClass.HSMS.D_GetItem(rmsg, DshMsgConst.L, IntPtr.Zero, 0)
            ' A list of any size other than 2 is a format error, and no string items are read.
            If (n <> 2) Then
                ng_flag = -1
            End If
            If (ng_flag = 0) Then
                '小リストの 1 項目、 PPID
                '文字列の取得
                n = DshEngClass.HSMS.D_GetItem(rmsg, DshMsgConst.A, hptr, 1024)
                If (n < 0) Then
                    ng_flag = -1
                Else
                    '文字列長の確認 + 文字列の表示用データへの設定
                    ppid = DshEngClass.DshLib.DshPtrToString(hptr, 1024, n)

                    '小リストの 2 項目、PPBODY
                    '文字列の取得
                    n = DshEngClass.HSMS.D_GetItem(rmsg, DshMsgConst.A, hptr, 1024)
                    If (n < 0) Then
                        ng_flag = -1
                    Else
                        '文字列長の確認 + 文字列の表示用データへの設定
                        ppbody = DshEngClass.DshLib.DshPtrToString(hptr, 1024, n)
                    End If
                End If
            End If
            ' Values are logged only when both strings were read; any earlier failure logs a
            ' single format error.
            If (ng_flag = 0) Then
                DshLog.log(" ppid = " & ppid & vbCrLf)
                DshLog.log(" ppbody = " & ppbody & vbCrLf)
            Else
                'メッセージの値の設定に失敗した場合
                DshLog.log(" !! Message format error" + vbCr + vbLf)
            End If
        End If
        System.Runtime.InteropServices.Marshal.FreeCoTaskMem(hptr)
        Return 0
    End Function

End Class
