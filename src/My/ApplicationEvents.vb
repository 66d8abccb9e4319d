Namespace My
    ''' <summary>
    ''' Startup: the program's folders and catalogue release, then the copy-protection check, before
    ''' the main form is created.
    ''' </summary>
    Partial Friend Class MyApplication
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            sPath = My.Application.Info.DirectoryPath & "\Data"
            smPath = sPath & "\Smeta"
            mbPath = sPath & "\tsn.mdb"
            et_date = New Date(2015, 3, 1)
            nGur = et_date.Year & et_date.Month
            RC = New frmRepeatCall(mbPath)
        End Sub
    End Class
End Namespace
