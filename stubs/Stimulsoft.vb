' Stand-in for the Stimulsoft Reports library (a report renderer, not served by any registry).
' It keeps the members the program calls; Show opens a plain window titled with ReportName that
' lists the text components the program set and one grid per registered table. No template is
' rendered.
Imports System.Windows.Forms

Namespace Global.Stimulsoft.Report
    Public Enum StiReportUnitType
        Centimeters
        Inches
        Millimeters
        HundredthsOfInch
    End Enum

    Public Enum StiReportLanguageType
        CSharp
        VB
    End Enum

    Public Class StiReport
        Inherits System.ComponentModel.Component
        Public Property DataBandsUsedInPageTotals As String()
        Public Property EngineVersion As Engine.StiEngineVersion
        Public Property ReferencedAssemblies As String()
        Public Property ReportAlias As String
        Public Property ReportAuthor As String
        Public Property ReportGuid As String
        Public Property ReportName As String
        Public Property ReportSource As String
        Public Property ReportUnit As StiReportUnitType
        Public Property ScriptLanguage As StiReportLanguageType
        Public Property UseProgressInThread As Boolean
        Private ReadOnly data As New DataSet
        Private ReadOnly components As New Components.StiComponentsCollection

        Public Sub RegData(ByVal ds As DataSet)
            For Each t As DataTable In ds.Tables
                If data.Tables.Contains(t.TableName) Then data.Tables.Remove(t.TableName)
                data.Tables.Add(t.Copy())
            Next
        End Sub

        Public Function GetComponents() As Components.StiComponentsCollection
            Return components
        End Function

        Public Sub Show()
            MakeViewer().Show()
        End Sub

        Public Sub Show(ByVal dialog As Boolean)
            If dialog Then MakeViewer().ShowDialog() Else Show()
        End Sub

        Private Function MakeViewer() As Form
            Dim f As New Form With {.Text = ReportName, .Width = 800, .Height = 600}
            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
            For Each name As String In components.Names
                panel.Controls.Add(New Label With {.Name = name, .Text = components(name).Text, .AutoSize = True})
            Next
            For Each t As DataTable In data.Tables
                panel.Controls.Add(New Label With {.Text = t.TableName, .AutoSize = True})
                panel.Controls.Add(New DataGridView With {.Name = t.TableName, .DataSource = t, .Width = 760, .Height = 200, .ReadOnly = True})
            Next
            f.Controls.Add(panel)
            Return f
        End Function
    End Class

    Public Class StiConfig
        Public Shared ReadOnly Services As New StiServiceContainer

        ''' <summary>
        ''' This stub's LoadLocalization ignores the file and does nothing, whereas Stimulsoft loads
        ''' the report and viewer localization from it.
        ''' </summary>
        Public Shared Sub LoadLocalization(ByVal file As String)
        End Sub
    End Class

    Public Class StiServiceContainer
        Private ReadOnly services As New Dictionary(Of Type, Object)

        Public Function GetService(ByVal serviceType As Type) As Object
            If Not services.ContainsKey(serviceType) Then services(serviceType) = Activator.CreateInstance(serviceType)
            Return services(serviceType)
        End Function
    End Class
End Namespace

Namespace Global.Stimulsoft.Report.Engine
    Public Enum StiEngineVersion
        EngineV1
        EngineV2
    End Enum
End Namespace

Namespace Global.Stimulsoft.Report.Components
    Public Class StiText
        Public Property Text As String
    End Class

    ''' <summary>The report's components by name; a name the program asks for is made on first use.</summary>
    Public Class StiComponentsCollection
        Private ReadOnly items As New Dictionary(Of String, StiText)
        Public ReadOnly Names As New List(Of String)

        Default Public ReadOnly Property Item(ByVal name As String) As StiText
            Get
                If Not items.ContainsKey(name) Then
                    items(name) = New StiText
                    Names.Add(name)
                End If
                Return items(name)
            End Get
        End Property
    End Class
End Namespace

Namespace Global.Stimulsoft.Report.Viewer
    ''' <summary>
    ''' Nothing in this stub reads these switches, so turning them off hides no viewer button,
    ''' unlike Stimulsoft's viewer, whose toolbar follows them.
    ''' </summary>
    Public Class StiViewerConfigService
        Public Property PageNewEnabled As Boolean = True
        Public Property SendEMailEnabled As Boolean = True
        Public Property PageDesignEnabled As Boolean = True
        Public Property PageDeleteEnabled As Boolean = True
        Public Property OpenEnabled As Boolean = True
        Public Property SaveEnabled As Boolean = True
    End Class
End Namespace
