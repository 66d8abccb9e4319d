''' <summary>
''' Splash screen shown by the application framework while the main form loads.
''' </summary>
Public NotInheritable Class SplashForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 120)
        Me.ShowInTaskbar = False
        Me.Controls.Add(New Label With {.Text = "Сметы ТСН-2001.18", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(Me.Font.FontFamily, 16)})
    End Sub
End Class
