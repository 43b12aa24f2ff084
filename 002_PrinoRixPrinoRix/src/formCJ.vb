''' <summary>
''' Lets the user pick a DshCj id known to the engine and log its data. On load it creates a DshCj
''' and fills cbId through setup_list, which asks get_id_list for up to MAX_ID ids and selects the
''' first; with none, the box keeps the placeholder "----". btnGetList fetches the ids again, logs
''' each one with its index, then refills the box through setup_list. btnGetInfo looks up the id in
''' the box text and logs the record through disp_cj_info only when get returns a non-negative code.
''' Closing disposes the DshCj, clears formid.fCJ and enables the main window's btnCj again.
''' </summary>
Public Class formCJ
    Dim fm As formMain
    Const MAX_ID As Integer = 256
    Dim id_count As Integer
    Dim id_list(MAX_ID - 1) As String
    Dim name_list(MAX_ID - 1) As String

    Dim obj_info As DshEngClass.DshCj

    Private Sub formCJ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fm = formid.fm
        Me.Top = 0
        Me.Left = formid.fm.Left + formid.fm.Width

        obj_info = New DshEngClass.DshCj
        setup_list()
    End Sub

    Private Sub formCJ_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        obj_info.Dispose()
        formid.fCJ = Nothing
        formid.fm.btnCj.Enabled = True
        class_form_info.reset_form_info(15)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub setup_list()
        id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
        cbId.Items.Clear()
        cbId.Text = "----"
        If id_count > 0 Then
            For i As Integer = 0 To id_count - 1
                cbId.Items.Add(id_list(i))
            Next
            cbId.SelectedIndex = 0
        End If
    End Sub

    Private Sub OutLog(ByVal str As String)
        DshLog.log(str & vbCrLf)
    End Sub

    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click
        id_count = obj_info.get_id_list(id_list, name_list, MAX_ID)
        OutLog(" GetList() id_count = " & id_count.ToString)
        For i As Integer = 0 To id_count - 1
            OutLog(" " & DshEngClass.DshLib.LeftPad(i.ToString, 3) & ". = " & id_list(i))
        Next
        setup_list()
    End Sub

    Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click
        Dim ei As Integer
        ei = obj_info.get(cbId.Text)
        OutLog(" obj_info.get() ei=" & ei.ToString)
        If ei < 0 Then Exit Sub
        disp_cj_info.disp_DshCj(obj_info)
        OutLog("")
    End Sub
End Class
