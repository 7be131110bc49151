' Wraps the embedded Crystal report resource rptRequiredMarginReport.rpt as a typed ReportClass,
' and adds a component that builds instances of it for caching hosts. Here the five section
' properties follow position order, from Section1 at index 0 to Section5 at index 4. An index past
' the report's section count would fail when the property is read. The companion component reports
' fixed cache settings through ICachedReport and returns a newly built report each time
' CreateReport is called.
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System
Imports System.ComponentModel
Imports System.Drawing

Public Class rptRequiredMarginReport
    Inherits ReportClass
    
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' This is a fixed resource name; the setter discards assignments, so the engine always loads
    ''' this layout.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "rptRequiredMarginReport.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, these section accessors serve
    ''' only code at run time.
    ''' </summary>
    <Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section1() As Section
        Get
            Return Me.ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section2() As Section
        Get
            Return Me.ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section3() As Section
        Get
            Return Me.ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section4() As Section
        Get
            Return Me.ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(false),  _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public ReadOnly Property Section5() As Section
        Get
            Return Me.ReportDefinition.Sections(4)
        End Get
    End Property
End Class

<ToolboxBitmap(GetType(CrystalDecisions.Shared.ExportOptions), "report.bmp")>  _
Public Class CachedrptRequiredMarginReport
    Inherits Component
    Implements ICachedReport
    ''' <summary>
    ''' Caching is always on, and the setter ignores any change.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return true
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' This is always false, so cached instances keep their own database logon info instead of
    ''' sharing it.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return false
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' The library's default timeout is used, and assigning a different one has no effect.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'Do nothing
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        
        Dim rpt As rptRequiredMarginReport
        rpt = New rptRequiredMarginReport
        ' The new report shares this component's Site, which places it in the same container as
        ' the component.
        rpt.Site = Me.Site
        Return rpt
        
    End Function

    ''' <summary>
    ''' No custom key is produced for any request; the method always returns Nothing.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        Dim key As String
        key = nothing
        Return key
    End Function
End Class
