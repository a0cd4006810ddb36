' Stand-in for the Crystal Reports engine and its Windows Forms viewer, which no package registry
' serves. It keeps only the members RalnoBex calls: a report document that holds the rows handed to
' SetDataSource, and a viewer that lists those rows, one a line, with no report layout.
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel

Namespace CrystalDecisions.Shared
    Public Class ExportOptions
    End Class

    Public Class RequestContext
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

        Private m_Rows As New List(Of Object)

        Public Overridable Property ResourceName As String

        Public ReadOnly Property ReportDefinition As New ReportDefinition

        ''' <summary>Keeps the rows of the list it is given.</summary>
        Public Sub SetDataSource(ByVal dataSource As IEnumerable)
            m_Rows = New List(Of Object)
            For Each row As Object In dataSource
                m_Rows.Add(row)
            Next
        End Sub

        Friend ReadOnly Property Rows As List(Of Object)
            Get
                Return m_Rows
            End Get
        End Property
    End Class

    Public Class ReportClass
        Inherits ReportDocument
    End Class
End Namespace

Namespace CrystalDecisions.ReportSource
    Public Interface ICachedReport
        Property IsCacheable As Boolean
        Property ShareDBLogonInfo As Boolean
        Property CacheTimeOut As TimeSpan
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As TimeSpan = TimeSpan.FromHours(6)
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    ''' <summary>Lists each row of the report's data source on a line of its own.</summary>
    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.ListBox

        Private m_ReportSource As Object

        Public Property ReportSource As Object
            Get
                Return m_ReportSource
            End Get
            Set(ByVal value As Object)
                m_ReportSource = value
                Items.Clear()
                Dim document As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(value, CrystalDecisions.CrystalReports.Engine.ReportDocument)
                If document Is Nothing Then Return
                For Each row As Object In document.Rows
                    Items.Add(RowText(row))
                Next
            End Set
        End Property

        Private Shared Function RowText(ByVal row As Object) As String
            Dim fields As New List(Of String)
            For Each field As PropertyDescriptor In TypeDescriptor.GetProperties(row)
                fields.Add(Convert.ToString(field.GetValue(row)))
            Next
            Return String.Join(" | ", fields)
        End Function
    End Class
End Namespace
