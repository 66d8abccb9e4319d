Public Class frmFind
    Inherits System.Windows.Forms.Form
    Public ResultValue As Object
End Class
