''' <summary>
''' Wraps two modal dialogs as static calls: each creates the form, fills its captions, shows it
''' with ShowDialog, then reads the outcome before the Using block disposes the form. DlgBox also
''' hands back the edited text through newmsg.
''' </summary>
Class dlg_id

    Public Shared Function DlgBox(ByVal tit As String, ByVal inst As String, ByVal msg As String, ByRef newmsg As String) As Integer
        Using form As New formDLG
            form.setCaption(tit)
            form.setLabCap(inst)
            form.setMsg(msg)

            form.ShowDialog()
            newmsg = form.newmsg
            Return form.result
        End Using
    End Function

    Public Shared Function DlgConfirm(ByVal tit As String, ByVal inst As String) As Boolean
        Using form As New formDlgOkcancel
            form.caption = tit
            form.message = inst
            form.ShowDialog()
            Return formDlgOkcancel.result
        End Using
    End Function
End Class
