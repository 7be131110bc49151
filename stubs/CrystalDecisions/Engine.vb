' Stand-in for the Crystal Reports engine (a renderer, not rebuilt): a report keeps the tables
' handed to SetDataSource and the texts of its formula fields, so that the viewer stand-in can
' show them. Only the members the forms use are here.
Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private ReadOnly m_DataDefinition As New DataDefinition
        Private ReadOnly m_Database As New Database
        Private ReadOnly m_ReportDefinition As New ReportDefinition

        Public Overridable Property ResourceName() As String

        Public ReadOnly Property DataDefinition() As DataDefinition
            Get
                Return m_DataDefinition
            End Get
        End Property

        ''' <summary>The report's tables; a bare ReportClass has no layout loaded, so it has none.</summary>
        Public ReadOnly Property Database() As Database
            Get
                If Me.GetType() Is GetType(ReportClass) Then Throw New InvalidOperationException("No report layout is loaded.")
                Return m_Database
            End Get
        End Property

        Public ReadOnly Property ReportDefinition() As ReportDefinition
            Get
                Return m_ReportDefinition
            End Get
        End Property

    End Class

    Public Class ReportClass
        Inherits ReportDocument
    End Class

    Public Class DataDefinition
        Public ReadOnly FormulaFields As New FormulaFieldDefinitions
    End Class

    Public Class FormulaFieldDefinitions
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, FormulaFieldDefinition)

        ''' <summary>The formula of that name; the report's layout holds them all, so any name is there.</summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As FormulaFieldDefinition
            Get
                ' Any name is accepted here and added with empty text. In Crystal Reports, the
                ' collection holds only the formulas that the loaded layout defines.
                If Not Contains(name) Then Add(New FormulaFieldDefinition With {.Name = name})
                Return MyBase.Item(name)
            End Get
        End Property

        Protected Overrides Function GetKeyForItem(ByVal item As FormulaFieldDefinition) As String
            Return item.Name
        End Function
    End Class

    Public Class FormulaFieldDefinition
        Public Property Name() As String
        Public Property Text() As String = ""
    End Class

    Public Class Database
        Public ReadOnly Tables As New Tables
    End Class

    Public Class Tables
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Table)

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Table
            Get
                If Not Contains(name) Then Add(New Table With {.Name = name})
                Return MyBase.Item(name)
            End Get
        End Property

        Protected Overrides Function GetKeyForItem(ByVal item As Table) As String
            Return item.Name
        End Function
    End Class

    Public Class Table
        Public Property Name() As String
        Public Property DataSource() As System.Data.DataTable

        Public Sub SetDataSource(ByVal table As System.Data.DataTable)
            DataSource = table
        End Sub
    End Class

    Public Class ReportDefinition
        Public ReadOnly Sections As New Sections
    End Class

    Public Class Sections
        Private ReadOnly m_Sections As New System.Collections.Generic.List(Of Section)

        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                While m_Sections.Count <= index
                    m_Sections.Add(New Section)
                End While
                Return m_Sections(index)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Section has no members in this stub. The Crystal Reports class exposes the section's format,
    ''' height and report objects.
    ''' </summary>
    Public Class Section
    End Class

End Namespace

Namespace CrystalDecisions.ReportSource

    Public Interface ICachedReport
        Property IsCacheable() As Boolean
        Property ShareDBLogonInfo() As Boolean
        Property CacheTimeOut() As System.TimeSpan
        Function CreateReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String
    End Interface

    Public Class CachedReportConstants
        Public Shared ReadOnly DEFAULT_TIMEOUT As System.TimeSpan = System.TimeSpan.FromHours(6)
    End Class

End Namespace

Namespace CrystalDecisions.Shared

    Public Class RequestContext
    End Class

    Public Class ExportOptions
    End Class

End Namespace
