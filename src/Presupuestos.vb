Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
''' <summary>
''' Strongly typed wrapper for the report stored as the embedded resource Presupuestos.rpt. The
''' layout comes from that file, not from this class.
''' </summary>
Public Class Presupuestos
    Inherits ReportClass

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The setters of this property and the two below ignore the value, so these names are fixed
    ''' and cannot be redirected at run time.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "Presupuestos.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Must equal the root namespace plus the .rpt file name. If it differs, the report resource is
    ''' not found when loading. Renaming the file or the namespace means updating this name and
    ''' ResourceName.
    ''' </summary>
    Public Overrides Property FullResourceName() As String
        Get
            Return "Milevel.WebLink.Presupuestos.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property


    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' These properties index ReportDefinition.Sections by position, in the order the
            ' sections appear in the .rpt file. The numbers in the names do not follow the index:
            ' GroupFooterSection5 is 8 and GroupFooterSection4 is 9. Adding, removing or
            ' reordering sections in the designer shifts every index after the change. An index
            ' past the last section throws.
            Return ReportDefinition.Sections(0)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(1)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(5)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(6)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(7)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(8)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(9)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(10)
        End Get
    End Property

    ' Obtiene la definición del informe.
    <Browsable(False), _
     DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(11)
        End Get
    End Property


End Class

''' <summary>
''' Cache entry point for Presupuestos. Each property below returns a constant, so the cache
''' settings can only be changed by editing or overriding the getters.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedPresupuestos
    Inherits Component
    Implements ICachedReport

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Specifies if the report is a candidate for caching.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set
            'should contain code to do nothing
            'dont remove the set as it might result in serialization errors
        End Set
    End Property

    ''' <summary>
    ''' Specifies the report sharing on the same instance for reports with the same 
    ''' report name and parameters. By default the value is false.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements ICachedReport.ShareDBLogonInfo
        Get
            Return False

        End Get
        Set
            'should contain code to do nothing
            'dont remove the set as it might result in serialization errors
        End Set
    End Property

    ''' <summary>
    ''' Specifies the time that the report can stay in the cache
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements ICachedReport.CacheTimeOut
        Get
            ' Uses the library's default lifetime. To keep reports cached longer or shorter,
            ' change this getter, since the setter discards its value.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set
            'should contain code to do nothing
            'dont remove the set as it might result in serialization errors
        End Set
    End Property

    ''' <summary>
    ''' This method will create an instance of the report that has been cached.
    ''' </summary>
    ''' <returns>instance of the Presupuestos</returns>
    Public Overridable Function CreateReport() As ReportDocument Implements ICachedReport.CreateReport
        ' A new report instance is built on every call, so no state is carried between calls.
        Dim rpt As New Presupuestos()
        ' Passes this component's Site on, so the report sits in the same container as the
        ' component.
        rpt.Site = Site
        Return rpt
    End Function

    Public Overridable Function GetCustomizedCacheKey(request As RequestContext) As String Implements ICachedReport.GetCustomizedCacheKey
        ' The request is not inspected, so this method never varies the key by request.
        Dim key As String = Nothing
        ' The default key will be the ReportSource key
        Return key
    End Function
End Class
