<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintStiReport
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintStiReport))
        Me.StiReport1 = New Stimulsoft.Report.StiReport()
        Me.StiRepOsm = New Stimulsoft.Report.StiReport()
        Me.StiRepSsr = New Stimulsoft.Report.StiReport()
        Me.StiRepProt = New Stimulsoft.Report.StiReport()
        Me.StiRepKart = New Stimulsoft.Report.StiReport()
        Me.SuspendLayout()
        '
        'StiReport1
        '
        Me.StiReport1.DataBandsUsedInPageTotals = Nothing
        Me.StiReport1.EngineVersion = Stimulsoft.Report.Engine.StiEngineVersion.EngineV1
        Me.StiReport1.ReferencedAssemblies = New String() {"System.Dll", "System.Drawing.Dll", "System.Windows.Forms.Dll", "System.Data.Dll", "System.Xml.Dll", "Stimulsoft.Controls.Dll", "Stimulsoft.Base.Dll", "Stimulsoft.Report.Dll"}
        Me.StiReport1.ReportAlias = "Report"
        Me.StiReport1.ReportAuthor = "Пример Софт"
        Me.StiReport1.ReportGuid = "df8b08b4a5eb42b993b6f3d6eacd9e2b"
        Me.StiReport1.ReportName = "Report"
        Me.StiReport1.ReportSource = resources.GetString("StiReport1.ReportSource")
        Me.StiReport1.ReportUnit = Stimulsoft.Report.StiReportUnitType.Centimeters
        Me.StiReport1.ScriptLanguage = Stimulsoft.Report.StiReportLanguageType.VB
        Me.StiReport1.UseProgressInThread = False
        '
        'StiRepOsm
        '
        Me.StiRepOsm.DataBandsUsedInPageTotals = Nothing
        Me.StiRepOsm.EngineVersion = Stimulsoft.Report.Engine.StiEngineVersion.EngineV1
        Me.StiRepOsm.ReferencedAssemblies = New String() {"System.Dll", "System.Drawing.Dll", "System.Windows.Forms.Dll", "System.Data.Dll", "System.Xml.Dll", "Stimulsoft.Controls.Dll", "Stimulsoft.Base.Dll", "Stimulsoft.Report.Dll"}
        Me.StiRepOsm.ReportAlias = "Report"
        Me.StiRepOsm.ReportAuthor = "Пример Софт"
        Me.StiRepOsm.ReportGuid = "81f061496ec9444e87403507fcdb219d"
        Me.StiRepOsm.ReportName = "Report"
        Me.StiRepOsm.ReportSource = resources.GetString("StiRepOsm.ReportSource")
        Me.StiRepOsm.ReportUnit = Stimulsoft.Report.StiReportUnitType.Centimeters
        Me.StiRepOsm.ScriptLanguage = Stimulsoft.Report.StiReportLanguageType.VB
        Me.StiRepOsm.UseProgressInThread = False
        '
        'StiRepSsr
        '
        Me.StiRepSsr.DataBandsUsedInPageTotals = Nothing
        Me.StiRepSsr.EngineVersion = Stimulsoft.Report.Engine.StiEngineVersion.EngineV1
        Me.StiRepSsr.ReferencedAssemblies = New String() {"System.Dll", "System.Drawing.Dll", "System.Windows.Forms.Dll", "System.Data.Dll", "System.Xml.Dll", "Stimulsoft.Controls.Dll", "Stimulsoft.Base.Dll", "Stimulsoft.Report.Dll"}
        Me.StiRepSsr.ReportAlias = "Report"
        Me.StiRepSsr.ReportAuthor = "Пример Софт"
        Me.StiRepSsr.ReportGuid = "bc81df1ff6734da8913acdaeeac57ecc"
        Me.StiRepSsr.ReportName = "Report"
        Me.StiRepSsr.ReportSource = resources.GetString("StiRepSsr.ReportSource")
        Me.StiRepSsr.ReportUnit = Stimulsoft.Report.StiReportUnitType.Centimeters
        Me.StiRepSsr.ScriptLanguage = Stimulsoft.Report.StiReportLanguageType.VB
        Me.StiRepSsr.UseProgressInThread = False
        '
        'StiRepProt
        '
        Me.StiRepProt.DataBandsUsedInPageTotals = Nothing
        Me.StiRepProt.EngineVersion = Stimulsoft.Report.Engine.StiEngineVersion.EngineV1
        Me.StiRepProt.ReferencedAssemblies = New String() {"System.Dll", "System.Drawing.Dll", "System.Windows.Forms.Dll", "System.Data.Dll", "System.Xml.Dll", "Stimulsoft.Controls.Dll", "Stimulsoft.Base.Dll", "Stimulsoft.Report.Dll"}
        Me.StiRepProt.ReportAlias = "Report"
        Me.StiRepProt.ReportAuthor = "Пример Софт"
        Me.StiRepProt.ReportGuid = "e6fe411dee2447e7826d80c3776d6769"
        Me.StiRepProt.ReportName = "Report"
        Me.StiRepProt.ReportSource = resources.GetString("StiRepProt.ReportSource")
        Me.StiRepProt.ReportUnit = Stimulsoft.Report.StiReportUnitType.Centimeters
        Me.StiRepProt.ScriptLanguage = Stimulsoft.Report.StiReportLanguageType.VB
        Me.StiRepProt.UseProgressInThread = False
        '
        'StiRepKart
        '
        Me.StiRepKart.DataBandsUsedInPageTotals = Nothing
        Me.StiRepKart.EngineVersion = Stimulsoft.Report.Engine.StiEngineVersion.EngineV1
        Me.StiRepKart.ReferencedAssemblies = New String() {"System.Dll", "System.Drawing.Dll", "System.Windows.Forms.Dll", "System.Data.Dll", "System.Xml.Dll", "Stimulsoft.Controls.Dll", "Stimulsoft.Base.Dll", "Stimulsoft.Report.Dll"}
        Me.StiRepKart.ReportAlias = "Report"
        Me.StiRepKart.ReportAuthor = "Пример Софт"
        Me.StiRepKart.ReportGuid = "84530785cbf14be19e68232f78d3f36d"
        Me.StiRepKart.ReportName = "Report"
        Me.StiRepKart.ReportSource = resources.GetString("StiRepKart.ReportSource")
        Me.StiRepKart.ReportUnit = Stimulsoft.Report.StiReportUnitType.Centimeters
        Me.StiRepKart.ScriptLanguage = Stimulsoft.Report.StiReportLanguageType.VB
        Me.StiRepKart.UseProgressInThread = False
        '
        'frmPrintStiReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(208, 151)
        Me.Name = "frmPrintStiReport"
        Me.Text = "frmPrintStiReport"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StiReport1 As Stimulsoft.Report.StiReport
    Friend WithEvents StiRepOsm As Stimulsoft.Report.StiReport
    Friend WithEvents StiRepSsr As Stimulsoft.Report.StiReport
    Friend WithEvents StiRepProt As Stimulsoft.Report.StiReport
    Friend WithEvents StiRepKart As Stimulsoft.Report.StiReport
End Class
