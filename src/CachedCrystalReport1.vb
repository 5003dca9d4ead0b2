Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Builds CrystalReport1 instances on request for the report cache; its settings are fixed, as the
''' setters discard assigned values.
''' </summary>
<ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class CachedCrystalReport1
	Inherits Component
    Implements ICachedReport
	
	Public Sub New()
		MyBase.New
	End Sub
    
	Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
        End Set
    End Property
    
	Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
        End Set
    End Property
    
	Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
        End Set
    End Property
    
	Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
		Dim rpt As CrystalReport1 = New CrystalReport1
		' The new report takes this component's site, so it is sited in the same container.
		rpt.Site = Me.Site
		Return rpt
	End Function
    
	Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
		' The key is used as a prefix to identify the
		' report instance in the cache. If this function
		' is not overridden, the cache will treat each report
		' instance as a different report.
		'
		' Developers should override this function if reports
		' depend on parameters or other information from the
		' request object.
		'
		' Only the request parameter should be used to create the
		' customized key.  Other environment information is handled
		' by the caching architecture.
		Dim key As String  = Nothing
		' Nothing is returned for every request, so no request data reaches the key.
		Return key
	End Function
End Class
