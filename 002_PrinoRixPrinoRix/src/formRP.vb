' Lists report IDs read through a DshReport object, lets the user pick one in cbId and writes that
' report's name, content and linked VIDs to the log. setup_list fills the parallel arrays id_list
' and name_list and the combo box in the same order. get_id maps the combo selection back to an ID
' and calls set_rpid, so the buttons then read name, v_count and vid_list for that report. A
' formDgv child window is opened from here, and its button comes back on when a custom window
' message arrives.
Imports System.Security.Permissions
Imports DshEngClass
Public Class formRP
    Dim fm As formMain

    Dim id_count As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so declaring with MAX_ID - 1 gives exactly 512 slots, the
    ''' same capacity handed to get_id_list.
    ''' </summary>
    Const MAX_ID As Integer = 512
    Dim id_list(MAX_ID - 1) As UInt32
    Dim name_list(MAX_ID - 1) As String
    Dim obj_info As DshReport
    Dim vid_count As Integer
    Dim vid_list(MAX_ID - 1) As UInt32
    Dim vname_list(MAX_ID - 1) As String

    Dim f_dgv As formDgv = Nothing
    Dim disp_DshTMsg As disp_DshTMsg = Nothing

    Private Sub formRP_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        fm = formid.fm
        Me.Top = 0
        ' Docks the form at the main form's right edge, e.g. main Left 100 and Width 400 put this
        ' form at Left 500.
        Me.Left = formid.fm.Left + formid.fm.Width
        cbOrder.SelectedIndex = 0

        ' Must exist before setup_list, which reads the ID list through it.
        obj_info = New DshReport(0)
        Call setup_list()
    End Sub

    Private Sub formRP_FormClosing(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                    Handles Me.FormClosing
        ' Flags the child table window before obj_info is disposed; clearing formid.fRP and
        ' re-enabling btnRp lets the main form open this window again.
        Call post_closing()

        obj_info.Dispose()
        formid.fRP = Nothing
        formid.fm.btnRp.Enabled = True
        class_form_info.reset_form_info(7)
    End Sub


    Private Sub btnQuit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub OutLog(ByVal str As String)
        Call DshLog.log(str & vbCr & vbCrLf)
    End Sub

    Private Sub setup_list()
        ' Returns how many entries were written; combo index i matches array index i, which get_id
        ' relies on.
        id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        If id_count > 0 Then
            For i As Integer = 0 To id_count - 1
                cbId.Items.Add(name_list(i))
            Next
            cbId.SelectedIndex = 0
        Else
            ' With no reports nothing is selected, so the leftover text is cleared.
            cbId.Text = ""
        End If
    End Sub

    Private Function get_id() As UInt32
        ' With no reports set_rpid is skipped, so obj_info keeps whatever report it held before.
        If id_count = 0 Then
            cbId.Text = ""
            Return 0
        End If

        Dim rpid As UInt32 = id_list(cbId.SelectedIndex)
        obj_info.set_rpid(rpid)
        ' An invalid ID is only logged; the ID is still returned and callers go on reading
        ' obj_info.
        If obj_info.valid = False Then
            Call OutLog("!! rpid invalid")
        Else
            Call OutLog("** rpid = " & rpid.ToString _
                & " " & name_list(cbId.SelectedIndex))
        End If

        Return rpid
    End Function

    Private Sub btnGetList_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnGetList.Click
        Call OutLog("----- RPID List -----")
        Dim rpid As UInt32 = get_id()

        ' setup_list refills id_list and name_list and rebuilds cbId with them. The report selected
        ' before stays selected while it is still listed.
        Dim sel As String = cbId.Text
        Call setup_list()
        If cbId.Items.Contains(sel) Then cbId.SelectedIndex = cbId.Items.IndexOf(sel)
        Dim cnt As Integer = id_count
        For i As Integer = 0 To cnt - 1
            ' Pads the index to 3 and the ID to 5 characters so log columns line up.
            Call OutLog(" " & DshLib.LeftPad(i.ToString, 3) _
                & ". = " & DshLib.LeftPad(id_list(i).ToString, 5) _
                & " " & name_list(i) & vbCrLf)
        Next

        If cnt = 0 Then
            cbId.Text = ""
        End If
    End Sub

    Private Sub btnGetContent_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnGetContent.Click
        Dim rpid As UInt32 = get_id()

        ' The content object is keyed by the chosen ID, filled by get_content (negative result
        ' means failure) and disposed on both paths.
        Dim rp_content As New DshRpContent(rpid)
        Dim ei As Integer = obj_info.get_content(rp_content)
        If ei >= 0 Then
            Call disp_ce_info.disp_DshRpContent(rp_content)
        Else
            Call OutLog(" !! get_content error")
        End If

        rp_content.Dispose()
    End Sub

    Private Sub btnName_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnName.Click
        Dim rpid As UInt32 = get_id()
        Call OutLog(" name = " & obj_info.name)
    End Sub

    Private Sub btnGetRpid_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnGetRpid.Click
        Call OutLog("----- Link VID -----")
        ' The cbOrder index is a position in obj_info.vid_list; e.g. v_count 2 and order 2 hits
        ' the not-exists branch.
        Dim order As Integer = cbOrder.SelectedIndex
        Dim rpid As UInt32 = get_id()

        If order >= obj_info.v_count Then
            Call OutLog(" !! order " & order.ToString & " - vid not exists")
        Else
            Call OutLog(" order-" & order.ToString _
                        & " vid = " & DshLib.LeftPad((obj_info.vid_list(order)).ToString, 5) _
                        & " " & obj_info.vname_list(order))
        End If
    End Sub

    Private Sub getAllRpid_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles getAllRpid.Click
        Call OutLog("----- All Link VID -----")
        Dim rpid As UInt32 = get_id()

        Call OutLog(" vcount = " & obj_info.v_count.ToString)
        ' With v_count 0 only the count line is logged.
        For i As Integer = 0 To obj_info.v_count - 1
            Call OutLog(" " & i.ToString & ". vid=" _
                        & DshLib.LeftPad(obj_info.vid_list(i).ToString, 5) _
                        & " " & obj_info.vname_list(i))
        Next
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Reloading resets the selection to the first report.
        Call setup_list()
    End Sub

    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_USER As Integer = &H400S
        ' WM_USER is 0x400, so this is 0x400 + 1995. It is taken as the sign that the table window
        ' has ended: the reference is dropped and the button is re-enabled.
        Const WM_DSHREPORT As Integer = WM_USER + 1995

        Select Case m.Msg
            Case WM_DSHREPORT
                btnShowDgv.Enabled = True
                f_dgv = Nothing
        End Select
        ' Every message, including the custom one, still goes to the base form.
        MyBase.WndProc(m)
    End Sub

    Private Sub btnShowDgv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDgv.Click
        f_dgv = New formDgv
        f_dgv.f_caller = Me
        ' Disabling the button keeps it to one table window until the custom message arrives.
        f_dgv.set_XDGV(5)
        btnShowDgv.Enabled = False

        f_dgv.Show()
    End Sub

    Private Sub post_closing()
        If f_dgv IsNot Nothing Then
            ' Only the flag is set here; the child window is not closed directly.
            f_dgv.close_flag = 1
        End If
    End Sub
End Class
