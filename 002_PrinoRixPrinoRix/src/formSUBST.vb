Public Class formSUBST
    Inherits System.Windows.Forms.Form
End Class
