Imports DshEngClass
Public Class formS10F1
    Dim fm As formMain

    Dim t_info As DshTermMsg
    Private Shared ackc10 As Integer

    Private Sub formS10F1_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        ' The main form is looked up first because the position set next depends on its Left and
        ' Width.
        fm = formid.fm
        Me.Top = 0
        Me.Left = fm.Left + fm.Width
        ' Index 0 preselects the first terminal id, so a send without any user choice goes to
        ' terminal 1.
        cbTid.SelectedIndex = 0

        ' This object is created once per form and reused by every send, then disposed when the
        ' form closes.
        t_info = New DshTermMsg
        txtMsg.Text = "This is a sample text."
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub formS10F1_FormClosing(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                    Handles Me.FormClosing
        t_info.Dispose()
        ' Clearing the stored reference and re-enabling the main form's button lets another
        ' instance of this form be opened.
        formid.fS10F1 = Nothing
        formid.fm.btnTermMsg.Enabled = True

        class_form_info.reset_form_info(14)
    End Sub

    ''' <summary>
    ''' Shared because the Shared callback_s10f1 calls it.
    ''' </summary>
    Private Shared Sub OutLog(ByVal str As String)
        Call DshLog.log(str & vbNewLine)
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnSendS10F1.Click
        ' Terminal ids are 1-based: the first item, "1", is index 0, so 0 + 1 = 1.
        Dim tid As Integer = cbTid.SelectedIndex + 1
        ' A typed value leaves SelectedIndex at -1, which would give tid 0, so the text is parsed
        ' instead: "3" gives 3. Text that fails to parse also leaves tid at 0.
        If cbTid.SelectedIndex < 0 Then Integer.TryParse(cbTid.Text, tid)
        ' The terminal id and text must be stored before the sender is built from t_info.
        Call t_info.set_info(tid, txtMsg.Text)

        Dim s10f1 As New DshS10F1Send(t_info)
        Dim ei As Integer = s10f1.send_s10f1(ackc10, cback_s10f1, 1001)
        OutLog(" s10f1_info.send_s10f1() ei = " & ei.ToString)
        OutLog(" [text] = " & txtMsg.Text)
        OutLog(vbNewLine)
    End Sub

    ''' <summary>
    ''' Holding the delegate in a Shared field keeps a single instance referenced rather than one
    ''' created per send.
    ''' </summary>
    Private Shared cback_s10f1 As DshCallback.callback_s10f1 =  _
                                            AddressOf callback_s10f1
    ''' <summary>
    ''' It returns 0 whatever end_status is, and uses only its arguments and Shared members.
    ''' </summary>
    Private Shared Function callback_s10f1(ByVal end_status As Integer, _
                                           ByRef ackc10 As Integer, _
                                           ByVal upara As UInteger) As Integer
        OutLog(" ! callback_s10f1() end_status = " & end_status.ToString & vbNewLine)

        ' ackc10 is logged only when end_status is 0.
        If end_status = 0 Then
            OutLog(" ackc10 = " & ackc10.ToString & vbNewLine)
        End If
        Return 0
    End Function
End Class
