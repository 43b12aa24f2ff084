''' <summary>
''' Substrate records of the engine: pick a substrate id and log its data and location history.
''' </summary>
Public Class formSUBST

    Private fm As formMain

    Private id_count As Integer
    Private Const MAX_ID As Integer = 256
    ''' <summary>
    ''' A VB array bound, so each array holds MAX_ID + 1 entries, 0 to 256, while get_id_list is
    ''' given MAX_ID as its limit.
    ''' </summary>
    Private id_list(MAX_ID) As String
    Private name_list(MAX_ID) As String

    Private obj_info As DshEngClass.DshSubst

    Private Sub formSUBST_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fm = formid.fm

        Me.Top = 0
        Me.Left = fm.Left + fm.Width

        Me.obj_info = New DshEngClass.DshSubst
        setup_list()
    End Sub

    Private Sub formSUBST_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The DshSubst made at load is disposed here, and a new one is made each time the window
        ' loads; closing also enables the main window's btnSubst.
        obj_info.Dispose()
        formid.fSUBST = Nothing
        fm.btnSubst.Enabled = True
        class_form_info.reset_form_info(13)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    Private Sub setup_list()
        id_count = obj_info.get_id_list(Me.id_list, Me.name_list, MAX_ID)

        cbId.Items.Clear()
        cbId.Text = "----"

        ' With no ids the box keeps the placeholder text, and btnGetInfo then looks up "----".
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

    Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click
        Dim ret As Integer
        ret = obj_info.get(cbId.Text)
        Me.OutLog(" obj_info.get() substid = " & cbId.Text & " ei=" & ret.ToString)

        ' A negative code from get ends here, so the data and then the location history are logged
        ' only after a lookup that succeeded.
        If ret < 0 Then Exit Sub

        disp_substrate_info.disp_DshSubst(obj_info)
        disp_substrate_info.disp_DshLocHist(obj_info)
        OutLog("")
    End Sub

End Class
