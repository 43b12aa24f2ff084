''' <summary>
''' The grid window (情報一覧表) of the EC, SV, DV, V, CE, RP and AL windows: one row per id of
''' the kind given to set_XDGV. When it is closed by the user it sends 3019 to f_caller, which
''' enables its button again.
''' </summary>
Public Class formDgv

    Public Shared ReadOnly CLM_HEADER_BACK_COLOR As Color = Color.LightSteelBlue
    Public Shared ReadOnly CLM0_BACK_COLOR As Color = Color.Lavender

    Public f_caller As Form = Nothing
    Private m_close_flag As Integer = 0

    ''' <summary>
    ''' The caller sets 1 while it closes: the grid then closes itself and sends nothing.
    ''' </summary>
    Public Property close_flag() As Integer
        Get
            Return m_close_flag
        End Get
        Set(ByVal value As Integer)
            m_close_flag = value
            If value = 1 Then Me.Close()
        End Set
    End Property

    ''' <summary>
    ''' kind: 0 EC, 1 SV, 2 DV, 3 V (class_dgv_v), 4 CE, 5 RP, 6 AL.
    ''' </summary>
    Public Sub set_XDGV(ByVal kind As Integer)
        Select Case kind
            Case 0 To 3
                Dim x As New class_dgv_v(f_caller, Me, dgv, kind)
                x.show_data()
            Case 4
                Dim x As New class_dgv_CE(f_caller, Me, dgv, kind)
                x.show_data()
            Case 5
                Dim x As New class_dgv_Report(f_caller, Me, dgv, kind)
                x.show_data()
            Case 6
                Dim x As New class_dgv_Alarm(f_caller, Me, dgv, kind)
                x.show_data()
        End Select
    End Sub

    Private Sub formDgv_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If close_flag = 0 AndAlso f_caller IsNot Nothing Then
            WinAPI.SendMessage(f_caller.Handle, wm_msg.WM_dgv_tab, 0, 0)
        End If
    End Sub

End Class
