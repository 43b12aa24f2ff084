''' <summary>
''' Asks to confirm: result is True when OK was pressed.
''' </summary>
Public Class formDlgOkcancel

    Public caption As String = ""
    Public message As String = ""
    ''' <summary>
    ''' Shared, so the answer is read from the class after the window closes; every Load sets it
    ''' back to False, and closing any way other than OK leaves it False.
    ''' </summary>
    Public Shared result As Boolean = False

    Private Sub formDlgOkcancel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        result = False
        Me.Text = caption
        labMsg.Text = message
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        result = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        result = False
        Me.Close()
    End Sub
End Class
