' Wraps the catalogue Crystal report so that a report cache can use it. The component reports
' itself as cacheable, as not sharing database logon info, and as using the default timeout, and
' its setters ignore any value assigned. CreateReport builds a fresh report on each call.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.ComponentModel

<ToolboxBitmap(GetType(ExportOptions), "report.bmp")> _
Public Class CachedCatalogueCrystalReport
Inherits Component
Implements ICachedReport


	Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
		Get			
			Return True
		End Get
		Set (ByVal value As Boolean)
			' do nothing
		End Set
	End Property

	Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
		Get
			Return False
		End Get
		Set(ByVal value As Boolean)
			' do nothing
		End Set
	End Property

	Public Overridable Property CacheTimeOut() As Global.System.TimeSpan Implements ICachedReport.CacheTimeOut
		Get
			Return CachedReportConstants.DEFAULT_TIMEOUT
		End Get
		Set(ByVal value As Global.System.TimeSpan)
			' do nothing
		End Set
	End Property

	''' <summary>
	''' A new CatalogueCrystalReport is built on every call and is given this component's Site, so
	''' it shares the same hosting container.
	''' </summary>
	Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
		Dim oRpt As New CatalogueCrystalReport()
		oRpt.Site = Me.Site
		Return oRpt
	End Function

	''' <summary>
	''' Returning Nothing means no customized cache key is offered for any request.
	''' </summary>
	Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
		Return Nothing
	End Function
End Class
