''' <summary>
''' Asks for one id. result is 0 when OK was pressed with a text, -1 otherwise; newmsg is the text.
''' </summary>
Public Class formDLG

    Public newmsg As String = ""
    Public result As Integer = -1

    Public Sub setCaption(ByVal str As String)
        Me.Text = str
    End Sub

    Public Sub setLabCap(ByVal str As String)
        labCap.Text = str
    End Sub

    Public Sub setMsg(ByVal str As String)
        txtMsg.Text = str
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        newmsg = txtMsg.Text.Trim
        If newmsg <> "" Then
            result = 0
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        newmsg = ""
        result = -1
        Me.Close()
    End Sub
End Class
