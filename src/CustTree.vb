Imports System.Windows.Forms

Public Class CustTree
    Inherits TreeView
    Private Const TVS_NOTOOLTIPS As Integer = &H80

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim parms As CreateParams = MyBase.CreateParams
            ' Adding TVS_NOTOOLTIPS turns off the tree's built-in node tooltips.
            parms.Style = parms.Style Or TVS_NOTOOLTIPS
            Return parms
        End Get
    End Property

End Class
