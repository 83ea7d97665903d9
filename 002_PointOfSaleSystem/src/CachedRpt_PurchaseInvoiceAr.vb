' Provides Rpt_PurchaseInvoiceAr to Crystal Reports as a cacheable report source. CreateReport is
' the only place a report object is made, each call returning a new one, and the fixed property
' values tell the engine to cache it, not to share database logon info, and to use
' CachedReportConstants.DEFAULT_TIMEOUT; assigning any property has no effect.
Imports CrystalDecisions.ReportSource

<Global.System.Drawing.ToolboxBitmap(GetType(Global.CrystalDecisions.Shared.ExportOptions), _
"report.bmp")> _
Public Class CachedRpt_PurchaseInvoiceAr
    Inherits Global.System.ComponentModel.Component
    Implements Global.CrystalDecisions.ReportSource.ICachedReport
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overridable Property IsCacheable() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements Global.CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Overridable Property CacheTimeOut() As Global.System.TimeSpan Implements Global.CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As Global.System.TimeSpan)
        End Set
    End Property
    Public Overridable Function CreateReport() As Global.CrystalDecisions.CrystalReports.Engine.ReportDocument Implements Global.CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As Rpt_PurchaseInvoiceAr
        rpt = New Rpt_PurchaseInvoiceAr()
        ' Handing over Site keeps the new report in this component's container.
        rpt.Site = Me.Site
        Return rpt
    End Function
    Public Overridable Function GetCustomizedCacheKey(ByVal request As Global.CrystalDecisions.Shared.RequestContext) As String Implements Global.CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        Dim key As String
        ' Nothing means no custom key, so the request argument plays no part in caching.
        key = Nothing
        Return key
    End Function
End Class
