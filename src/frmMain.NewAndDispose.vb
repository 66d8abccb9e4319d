Partial Public Class frmMain

    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Sub New()

        ' The base Form constructor has to run before InitializeComponent, which creates the
        ' controls and assigns the WithEvents fields below.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose; on the finalizer path (disposing
        ' False) other managed objects may already be finalized.
        If disposing Then
            ' components stays Nothing when the designer added no component that needs it, so it
            ' is checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the form's window handle and child controls are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

#End Region
    Dim povtor As Boolean = False
    ''' <summary>
    ''' Both tables are created with the form, so they are never Nothing, even before any data is
    ''' loaded.
    ''' </summary>
    Friend mdtvid As New DataTable
    Friend mdtgl As New DataTable
    Public obnTree As Boolean = False
    ''' <summary>
    ''' This is a fixed culture, independent of the user's regional settings. Anything formatted or
    ''' parsed with it uses ru-RU rules, for example a comma as the decimal separator.
    ''' </summary>
    Dim ci As New System.Globalization.CultureInfo("ru-RU")

End Class
