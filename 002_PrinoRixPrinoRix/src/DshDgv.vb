Namespace DshDgvLib
    Public Class DshDgv
    End Class
End Namespace
