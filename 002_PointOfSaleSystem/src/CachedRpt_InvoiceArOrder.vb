' Supplies the report engine with new Rpt_InvoiceArOrder documents under a fixed caching policy.
' CreateReport builds a separate instance on each call. The properties always report cacheable, no
' shared database logon and the library's default timeout, whatever values are assigned to them.
Option Strict On
Option Explicit On

<System.Drawing.ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>
Public Class CachedRpt_InvoiceArOrder
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rpt As New Rpt_InvoiceArOrder
        ' Gives the new report this component's site, so both belong to the same container.
        rpt.Site = Me.Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ' Nothing is returned for every request, so no key is built from the request context.
        Dim key As String = Nothing

        Return key
    End Function

    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            ' The getter is fixed, and the empty setter drops any assigned value.
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set

    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            ' The result is constant, and the setter below ignores its value.
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set

    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(ByVal Value As TimeSpan)
        End Set

    End Property

End Class
