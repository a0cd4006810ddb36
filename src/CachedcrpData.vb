''' <summary>
''' Component that gives Crystal Reports report caching new crpData instances.
''' </summary>
<System.Drawing.ToolboxBitmapAttribute(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")> _
Public Class CachedcrpData
    Inherits System.ComponentModel.Component
    Implements CrystalDecisions.ReportSource.ICachedReport

    Public Sub New()
        MyBase.New
    End Sub

''' <summary>
''' IsCacheable controls whether or not this ReportSource should be cached
''' </summary>
Public overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
    Get
        ' Always reports as cacheable, and assignments are ignored.
        Return true
    End Get
    Set
        'Do nothing
    End Set
End Property

''' <summary>
''' This function controls whether or not objectbuilder shares the ReportDocument
''' Right now, it is used as a key to store/retreive the ReportDocument in the ObjectBuilderCache
'''</summary>
Public overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
    Get
        ' Always False, so a cached document is not shared on logon info. Assignments are ignored.
        Return false
    End Get
    Set
        'Do nothing
    End Set
End Property

''' <summary>
''' Specifies the CacheTimeOut value based on which ObjectBuilder will either generate a new
''' instance of the reportdocument(if the report source is stale) or invoke EnsureDocumentIsLoaded
''' This value can be overridden by the user on the Server Explorer
''' </summary>
Public overridable Property CacheTimeOut() As System.TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
    Get
        ' Uses the library default timeout. Assignments are ignored.
        Return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT
    End Get
    Set
        'Do nothing
    End Set
End Property

''' <summary>
''' Creates a new instance of the report sited on this component
''' </summary>
Public Overridable Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
    Dim document As crpData
    document = New crpData
    ' The new report shares this component's Site, so it belongs to the same container.
    document.Site = Me.Site
    Return document
End Function


''' <summary>
'''  GetCustomized Cache Key enables the user to have more control over key Generation
''' For all other ReportSources,by default, the name of the Report is used as a key
''' </summary>
Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
    dim key As string = nothing
        'Default implementation is to return null and let the ReportSource decide the cache key
        Return key
    End Function
End Class
