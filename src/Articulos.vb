' Maps the WEB_ART table of the current schema as a record type. The constructor declares the
' stored columns, and the properties read and write the current record's values through Item by
' those column names. OnSearchBegin sets up the search dialog by left-joining each web article to
' its article, family and subfamily, and IsLinkDuplicated queries the same table for a link
' already used by another row.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Mabo.Data
Imports Mabo.WinForms

Public Class Articulos
    Inherits MGS.Data.Common.DataTable

    ''' <summary>
    ''' Column names registered here are the keys the properties pass to Item, so renaming one means
    ''' changing its property too; Cabecera and Descripcion are added without a length.
    ''' </summary>
    Public Sub New()
        MyBase.MaxIdLenght = 15
        MyBase.FixedLenght = False
        MyBase.TableName = "WEB_ART"
        MyBase.Schema = MGS.Data.GlobalCompoments.Preferences.CurrentSchema

        MyBase.FieldCollection.AddText("Nombre", 100)
        MyBase.FieldCollection.AddText("Link", 100)
        MyBase.FieldCollection.AddText("Cabecera")
        MyBase.FieldCollection.AddText("Descripcion")
        MyBase.FieldCollection.AddText("MetaDescription", 500)
        MyBase.FieldCollection.AddBoolean("NoActualizar")
        MyBase.FieldCollection.AddNumeric("Posicion")
    End Sub

    Public Property NoActualizar As Boolean
        Get
            Return Me.Item("NoActualizar")
        End Get
        Set(value As Boolean)
            Me.Item("NoActualizar") = value
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides the property from property grids and ReadOnly(True) marks it
    ''' read-only there; code can still set it through the setter.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Familia As String
        Get
            Return Me.Item("Familia")
        End Get
        Set(value As String)
            Me.Item("Familia") = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Cabecera As String
        Get
            Return Me.Item("Cabecera")
        End Get
        Set(value As String)
            Me.Item("Cabecera") = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Descripcion As String
        Get
            Return Me.Item("Descripcion")
        End Get
        Set(value As String)
            Me.Item("Descripcion") = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Caracteristicas As String
        Get
            Return Me.Item("Caracteristicas")
        End Get
        Set(value As String)
            Me.Item("Caracteristicas") = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Nombre As String
        Get
            Return Me.Item("Nombre")
        End Get
        Set(value As String)
            Me.Item("Nombre") = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Posicion As Integer
        Get
            Return Me.Item("Posicion")
        End Get
        Set(value As Integer)
            Me.Item("Posicion") = value
        End Set
    End Property

    ''' <summary>
    ''' The aliases C, F and S named in the filters and columns are defined by the AddRelation call
    ''' below, so they must stay in step with it.
    ''' </summary>
    Protected Overrides Sub OnSearchBegin(e As Mabo.Data.SearchEventArgs)
        e.Title = "Búsqueda de Artículo WEB"
        e.AddTextFilter("Nombre de Artículo/WEB", SearchCondition.Contains, "WEB_ART.Nombre", "C.Nombre")
        e.AddTextFilter("Nombre de Familia", SearchCondition.Contains, "F.Nombre")
        e.AddTextFilter("Nombre de SubFamilia", SearchCondition.Contains, "S.Nombre")

        e.AddComboBoxFilter("Filtro Deshabilitados", SearchCondition.Equal, New String() {"Solo habilitados", "Solo deshabilitados"}, "WEB_ART.NoActualizar").ResultType = DbContentType.Criterea

        ' Joins Articulos as C on equal ID, and nested inside it Familias as F and SubFamilias as
        ' S, matched on Familia and SubFamilia against ID; as left relations they keep web
        ' articles that have no matching row.
        e.AddRelation(MGS.Data.GlobalCompoments.Preferences.CurrentSchema, "Articulos",
                                "ID", "ID", RelationType.LeftRelation, "C",
                                New SearchRelation(MGS.Data.GlobalCompoments.Preferences.CurrentSchema, "Familias", "Familia", "ID", RelationType.LeftRelation, "F"),
                                New SearchRelation(MGS.Data.GlobalCompoments.Preferences.CurrentSchema, "SubFamilias", "SubFamilia", "ID", RelationType.LeftRelation, "S"))

        e.AddColumn("Nombre Artículo", "C.Nombre")
        e.AddColumn("Nombre WEB", "WEB_ART.Nombre")
        e.AddColumn("Familia", "F.Nombre")
        e.AddColumn("SubFamilia", "S.Nombre")
        ' A stored 1 shows as SI; any other value, NULL included, shows as NO.
        e.AddColumn("Deshabilitado", "CASE WEB_ART.NoActualizar WHEN 1 THEN 'SI' ELSE 'NO' END")
        MyBase.OnSearchBegin(e)
    End Sub

    Function IsLinkDuplicated(link As String) As Boolean
        Dim SQL As String = String.Format("SELECT 1 FROM {0} WHERE Link = @Link AND ID <> @ID", Me.SQLTableName)
        Return ICONN.ExecuteScalar(SQL, New DbParameter() {New SqlParameter("@Link", link), New SqlParameter("@ID", Me.ID)}) = 1
    End Function

End Class
