' Stand-in for the Crystal Reports runtime and its Windows Forms viewer (Windows-only, served by no
' registry here): only the types and members RenamingTool uses. A renderer stand-in: SetDataSource keeps
' the DataSet, and the viewer lists the Report_Info heading, then DataTable1's rows by Group.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Shared
    Public Class ExportOptions
    End Class

    Public Class RequestContext
    End Class
End Namespace

Namespace CrystalDecisions.ReportSource
    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As ReportDocument
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromMinutes(5)
    End Class
End Namespace

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class Section
    End Class

    Public Class ReportDefinition
        Public ReadOnly Property Sections As New List(Of Section)
    End Class

    Public Class ReportDocument
        Inherits Component
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property DataSource As DataSet

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            _DataSource = dataSet
        End Sub
    End Class

    Public Class ReportClass
        Inherits ReportDocument
        Public Overridable Property ResourceName As String
        Public Overridable Property NewGenerator As Boolean
        Public Overridable Property FullResourceName As String
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    ''' <summary>
    ''' Unlike Crystal's viewer, a Windows Forms control that renders the report's formatted pages,
    ''' this one is a ListBox of text lines built straight from the DataSet, so the report design
    ''' and ActiveViewIndex have no effect.
    ''' </summary>
    Public Class CrystalReportViewer
        Inherits Global.System.Windows.Forms.ListBox
        Private source As Object
        Public Property ActiveViewIndex As Integer

        Public Property ReportSource As Object
            Get
                Return source
            End Get
            Set(ByVal value As Object)
                source = value
                ShowReport()
            End Set
        End Property

        ''' <summary>The list has one size, so the zoom level is not applied.</summary>
        Public Sub Zoom(ByVal zoomLevel As Integer)
        End Sub

        Public Overrides Sub Refresh()
            ShowReport()
            MyBase.Refresh()
        End Sub

        Private Sub ShowReport()
            Items.Clear()
            Dim report As ReportDocument = TryCast(source, ReportDocument)
            If report Is Nothing OrElse report.DataSource Is Nothing Then Return
            For Each heading As DataRow In report.DataSource.Tables("Report_Info").Rows
                Items.Add(heading("Report_Type"))
            Next
            For Each group In report.DataSource.Tables("DataTable1").Rows.Cast(Of DataRow)().GroupBy(Function(row) row("Group"))
                Items.Add(group.Key)
                For Each row In group
                    Items.Add("    " & row("Name").ToString() & vbTab & row("Type").ToString())
                Next
            Next
        End Sub
    End Class
End Namespace
