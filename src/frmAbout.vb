Public Class frmAbout

    Private Sub frmAbout_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            ' The link covers 16 characters starting at index 19 of the label text. Any exception
            ' is ignored so the form still opens.
            lnkWebSite.Links.Add(19, 16, "http://www.teosmeta.example")
        Catch
        End Try
    End Sub
    Private Sub lnkWebSite_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWebSite.LinkClicked
        ' mark the link as visited and open the link
        e.Link.Visited = True
        ' LinkData is the address added in Load. Process.Start opens it with the system's default
        ' handler.
        ' Mono on Linux hands no address to the desktop (Process.Start throws): there it goes to xdg-open.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", e.Link.LinkData)
        Else
            System.Diagnostics.Process.Start(e.Link.LinkData)
        End If

    End Sub

    Private Sub BtnOk_Click(sender As System.Object, e As System.EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub
End Class
