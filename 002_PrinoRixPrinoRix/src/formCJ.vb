Public Class formCJ
    Inherits System.Windows.Forms.Form
End Class
