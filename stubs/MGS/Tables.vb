' Stand-in for the host ERP framework (MGS / Mabo): the host's article tables and the schema they
' read, created by Tools.Initialize in a new database.
Imports System.ComponentModel
Imports Mabo.Data
Imports MGS.Data.GlobalCompoments

Namespace MGS.Data.Maestros.Articulos

    Friend Module HostSchema
        ''' <summary>The host's own tables; EMP001 is replaced by each company's schema.</summary>
        Friend Const MainTables As String = "CREATE SCHEMA Main;
CREATE TABLE Main.Empresas (ID nvarchar(3) NOT NULL PRIMARY KEY, Nombre nvarchar(100) NOT NULL, CdArChars int NOT NULL);
CREATE TABLE Main.DBV (Version decimal(6,3) NOT NULL, Revision nvarchar(8) NULL, AppID nvarchar(20) NOT NULL);
INSERT INTO Main.Empresas VALUES ('001', 'Empresa de ejemplo', 6);"

        Friend Const CompanyTables As String = "CREATE SCHEMA EMP001;
CREATE TABLE EMP001.Familias (ID nvarchar(6) NOT NULL PRIMARY KEY, Nombre nvarchar(40) NOT NULL);
CREATE TABLE EMP001.SubFamilias (ID nvarchar(6) NOT NULL PRIMARY KEY, Nombre nvarchar(40) NOT NULL);
CREATE TABLE EMP001.TiposArticulo (ID nvarchar(6) NOT NULL PRIMARY KEY, Nombre nvarchar(40) NOT NULL);
CREATE TABLE EMP001.Marcas (ID nvarchar(6) NOT NULL PRIMARY KEY, Nombre nvarchar(40) NOT NULL);
CREATE TABLE EMP001.TiposIva (ID int NOT NULL PRIMARY KEY, Nombre nvarchar(40) NOT NULL, Iva decimal(5,2) NOT NULL);
CREATE TABLE EMP001.Tarifas (ID nvarchar(2) NOT NULL PRIMARY KEY, Nombre nvarchar(40) NOT NULL, IvaIncluido bit NOT NULL);
CREATE TABLE EMP001.Articulos (ID nvarchar(15) NOT NULL PRIMARY KEY, Nombre nvarchar(100) NOT NULL, Familia nvarchar(6) NULL, SubFamilia nvarchar(6) NULL, Tipo nvarchar(6) NULL, Marca nvarchar(6) NULL, CodBarras nvarchar(20) NULL, PVP1 decimal(18,6) NOT NULL, PVP2 decimal(18,6) NOT NULL, TipoIva int NOT NULL, Dto1 decimal(5,2) NOT NULL, Dto2 decimal(5,2) NOT NULL, Version rowversion);
CREATE TABLE EMP001.ArticulosAtributos (Articulo nvarchar(15) NOT NULL, Atributo nvarchar(6) NOT NULL);
CREATE TABLE EMP001.Existencias (Articulo nvarchar(15) NOT NULL PRIMARY KEY, Disponible decimal(18,3) NOT NULL);
CREATE TABLE EMP001.Imagenes (ID nvarchar(15) NOT NULL PRIMARY KEY, Articulo nvarchar(15) NOT NULL, Titulo nvarchar(100) NOT NULL, Imagen varbinary(max) NULL, Version rowversion);
CREATE TABLE EMP001.Tickets (ID int IDENTITY(1,1) NOT NULL PRIMARY KEY, Fecha datetime NOT NULL, Articulo nvarchar(15) NOT NULL, Cantidad decimal(18,3) NOT NULL);
INSERT INTO EMP001.TiposIva VALUES (0, 'General', 21);
INSERT INTO EMP001.TiposIva VALUES (1, 'Reducido', 10);
INSERT INTO EMP001.TiposIva VALUES (2, 'Superreducido', 4);
INSERT INTO EMP001.Tarifas VALUES ('01', 'Venta al público', 1);
INSERT INTO EMP001.Tarifas VALUES ('02', 'Profesional', 1);"
    End Module

    Public Class Articulos
        Inherits MGS.Data.Common.DataTable

        Public Sub New()
            TableName = "Articulos"
            FixedLenght = True
            If CurrentEmpresa IsNot Nothing Then MaxIdLenght = CurrentEmpresa.CdArChars
            FieldCollection.AddText("Nombre", 100)
            FieldCollection.AddText("Familia", 6, True)
            FieldCollection.AddText("SubFamilia", 6, True)
            FieldCollection.AddText("Tipo", 6, True)
            FieldCollection.AddText("Marca", 6, True)
            FieldCollection.AddText("CodBarras", 20, True)
            FieldCollection.AddNumeric("PVP1")
            FieldCollection.AddNumeric("PVP2")
            FieldCollection.AddNumeric("TipoIva")
            FieldCollection.AddNumeric("Dto1")
            FieldCollection.AddNumeric("Dto2")
        End Sub

        <Browsable(False)>
        Public ReadOnly Property Nombre As String
            Get
                Return Item("Nombre")
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property Familia As String
            Get
                Return Item("Familia")
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property SubFamilia As String
            Get
                Return Item("SubFamilia")
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property Tipo As String
            Get
                Return Item("Tipo")
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property Marca As String
            Get
                Return Item("Marca")
            End Get
        End Property

        ''' <summary>Reads the article whose barcode is Barcode.</summary>
        Public Function ReadByBarcode(Barcode As String, Talla As String, Color As String, Cantidad As Decimal) As Boolean
            Return ReadWhere("CodBarras", Barcode)
        End Function

        Protected Overrides Sub OnSearchBegin(e As SearchEventArgs)
            e.Title = "Búsqueda de Artículos"
            e.AddTextFilter("Nombre", SearchCondition.Contains, "Articulos.Nombre")
            e.AddTextFilter("Código de barras", SearchCondition.Equal, "Articulos.CodBarras")
            e.AddColumn("Nombre", "Articulos.Nombre")
            e.AddColumn("Código de barras", "Articulos.CodBarras")
            MyBase.OnSearchBegin(e)
        End Sub
    End Class

    ''' <summary>A host table of codes with their names.</summary>
    Public Class NameTable
        Inherits MGS.Data.Common.DataTable
        Protected Sub New(TableName As String)
            Me.TableName = TableName
            FieldCollection.AddText("Nombre", 40)
        End Sub
    End Class

    Public Class Familias
        Inherits NameTable
        Public Sub New()
            MyBase.New("Familias")
        End Sub
    End Class

    Public Class SubFamilias
        Inherits NameTable
        Public Sub New()
            MyBase.New("SubFamilias")
        End Sub
    End Class

    Public Class TiposArticulo
        Inherits NameTable
        Public Sub New()
            MyBase.New("TiposArticulo")
        End Sub
    End Class

    Public Class Marcas
        Inherits NameTable
        Public Sub New()
            MyBase.New("Marcas")
        End Sub
    End Class

    Public Class Tarifas
        Inherits MGS.Data.Common.DataTable
        Public Sub New()
            TableName = "Tarifas"
            FieldCollection.AddText("Nombre", 40)
            FieldCollection.AddBoolean("IvaIncluido")
        End Sub

        Public ReadOnly Property IvaIncluido As Boolean
            Get
                Return Item("IvaIncluido")
            End Get
        End Property
    End Class

    Public Class Imagenes
        Inherits MGS.Data.Common.DataTable
        Public Sub New()
            TableName = "Imagenes"
            FieldCollection.AddText("Articulo", 15)
            FieldCollection.AddText("Titulo", 100)
            FieldCollection.AddBinary("Imagen")
        End Sub

        Public ReadOnly Property ImageArray As Byte()
            Get
                Return Item("Imagen")
            End Get
        End Property
    End Class

End Namespace
