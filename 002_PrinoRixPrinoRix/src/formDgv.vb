Public Class formDgv
    Inherits System.Windows.Forms.Form
End Class
