Imports System.Net.Http
Imports System.Xml.Linq
Imports Mabo.Threading
Imports Milevel.WebLink.Model

''' <summary>The sync with the shop (Utils.WebSync) against the PrestaShop stand-in.</summary>
Public Class SyncTests
    Private Const Shop As String = "http://127.0.0.1:8080/api/"
    Private ReadOnly Db As String = NewDatabase()

    Public Sub New()
        Global.Milevel.WebLink.My.MySettings.Default("MainUrl") = Shop
        Assert.True(Start(Db))
        For Each Insert In {"Familias VALUES ('000001', 'Muebles')", "SubFamilias VALUES ('000002', 'Mesas')", "TiposArticulo VALUES ('000003', 'Roble')", "Marcas VALUES ('000004', 'Acme')",
                            "Articulos (ID, Nombre, Familia, SubFamilia, Tipo, Marca, CodBarras, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000123', 'Mesa de roble', '000001', '000002', '000003', '000004', '8412345678905', 10, 10, 0, 10, 5)",
                            "WEB_ART (ID, Nombre, Link, MetaDescription, Cabecera, Descripcion, NoActualizar, Posicion) VALUES ('000123', 'Mesa Nórdica', 'mesa-nordica', 'Meta', '<b>Cab</b>', '<p>Desc</p>', 0, 0)",
                            "ArticulosAtributos VALUES ('000123', '000007')", "Existencias VALUES ('000123', 5)"}
            Sql(Db, "INSERT INTO EMP001." & Insert)
        Next
        Sql(Db, "INSERT INTO EMP001.Imagenes (ID, Articulo, Titulo, Imagen) VALUES ('000001', '000123', 'Foto: mesa', @Imagen)", New SqlParameter("@Imagen", New Byte() {1, 2, 3}))
    End Sub

    Private Shared Function Sync() As List(Of Events)
        Dim Log As New List(Of Events)
        Utils.Utils.WebSync(Log, New ProgressArguments)
        Return Log
    End Function

    Private Shared Function Get_(Path As String) As XElement
        Using Client As New HttpClient
            Client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Basic", Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("YOUR_API_TOKEN:")))
            Return XElement.Parse(Client.GetStringAsync(Shop & Path).Result)
        End Using
    End Function

    <Fact>
    Public Sub Explore()
        Dim Log = Sync()
        For Each E In Log
            Console.WriteLine($"{E.Severity} {E.Modulo}: {E.Message}")
        Next
        Dim Remote = Sql(Db, "SELECT RemoteID FROM EMP001.WEB_SyncArt WHERE Articulo = '000123'")
        Console.WriteLine(Get_("products/" & Remote.ToString()).ToString())
        Console.WriteLine(Get_("specific_prices?display=[id,id_product,id_group]").ToString())
        Log = Sync()
        For Each E In Log
            Console.WriteLine($"2: {E.Severity} {E.Modulo}: {E.Message}")
        Next
    End Sub
End Class
