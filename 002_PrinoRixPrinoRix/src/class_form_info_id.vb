Partial Friend Class class_form_info

    Public Enum FormID
        ID_AL = FX_AL
    End Enum

    Public Enum chkDgv
        ''' <summary>
        ''' 6 is also the AL kind in formDgv.set_XDGV.
        ''' </summary>
        CHK_DGV_AL = 6
    End Enum

End Class
