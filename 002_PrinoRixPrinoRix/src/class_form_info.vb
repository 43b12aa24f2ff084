''' <summary>
''' Tracks the open forms in a shared table indexed by the FX_ constants. This lets all of them be
''' closed together. set_form_info records a form and gives it the main form's icon. reset_form_info
''' empties a slot, and close_all_form closes every recorded form and clears its slot. Indices
''' outside 0 to FX_CLASS_DBG are ignored by all three methods.
''' </summary>
Friend Class class_form_info

    Public Const FX_EC = 0
    Public Const FX_SV = 1
    Public Const FX_DV = 2
    Public Const FX_V = 3
    Public Const FX_TRACE = 4
    Public Const FX_LIMIT = 5
    Public Const FX_CE = 6
    Public Const FX_RP = 7
    Public Const FX_AL = 8
    Public Const FX_PP = 9
    Public Const FX_FPP = 10
    Public Const FX_RCP = 11
    Public Const FX_CAR = 12
    Public Const FX_SUBST = 13
    Public Const FX_TERM_MSG = 14
    Public Const FX_CJ = 15
    Public Const FX_PRJ = 16
    Public Const FX_SPOOL = 17
    Public Const FX_SEND_REQ = 18
    Public Const FX_WP = 19
    Public Const FX_ACK = 20
    Public Const FX_CLASS_DBG = 21
    Public Const FX_MAX = 22

    ''' <summary>
    ''' FX_MAX slots, so valid indices run from 0 to FX_MAX - 1, which equals FX_CLASS_DBG.
    ''' </summary>
    Private Shared form_tab(FX_MAX - 1) As Form

    Public Shared Sub set_form_info(ByVal fx As Integer, f As Form)
        If (fx < 0) Then Exit Sub
        If (fx > FX_CLASS_DBG) Then Exit Sub
        form_tab(fx) = f
        ' f must not be Nothing, because its Icon is set right after it is stored.
        f.Icon = formMain.fm.Icon
    End Sub

    'Void reset_form_info(int fx)
    Public Shared Sub reset_form_info(ByVal fx As Integer)
        If (fx < 0) Then Exit Sub
        If (fx > FX_CLASS_DBG) Then Exit Sub
        form_tab(fx) = Nothing
    End Sub

    'Void close_all_form()
    Public Shared Sub close_all_form()
        For i = 0 To FX_CLASS_DBG
            If (form_tab(i) IsNot Nothing) Then
                form_tab(i).Close()
                ' The slot is cleared after Close, so a later close_all_form skips this form.
                form_tab(i) = Nothing
            End If
        Next
    End Sub

End Class
