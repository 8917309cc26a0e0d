Imports System.Net.Http
Imports System.Xml.Linq
Imports Mabo.Threading
Imports Milevel.WebLink.Model

''' <summary>The sync with the shop (Utils.WebSync) against the PrestaShop stand-in.</summary>
Public Class SyncTests
    ''' <summary>
    ''' Base address of the shop API; every helper appends a resource path to it, and the
    ''' constructor and the stopped-shop test write it into the MainUrl setting.
    ''' </summary>
    Private Const Shop As String = "http://127.0.0.1:8080/api/"
    ''' <summary>
    ''' Name returned by Seeded and passed to every Sql call, so each test reads and changes the
    ''' database it seeded.
    ''' </summary>
    Private ReadOnly Db As String

    ''' <summary>
    ''' Runs before each test and builds one article, 000123, with family, subfamily, type, brand,
    ''' web text, one attribute, stock 5 and one image. Every test therefore starts from this
    ''' article, and none is in the shop yet.
    ''' </summary>
    Public Sub New()
        ' WebSync talks to whatever MainUrl holds. The stopped-shop test shows this: pointing
        ' MainUrl at a closed port makes the first fetch fail.
        Global.Milevel.WebLink.My.MySettings.Default("MainUrl") = Shop
        ' These values drive the assertions. PVP1 10 gives price 8.264463. Dto1 10 and Dto2 5
        ' become reductions 0.1 for group 0 and 0.05 for group 4. Existencias 5 becomes quantity
        ' 5. PVP2 equals PVP1 here, so no warning is logged.
        Db = Seeded("Familias VALUES ('000001', 'Muebles')", "SubFamilias VALUES ('000002', 'Mesas')", "TiposArticulo VALUES ('000003', 'Roble')", "Marcas VALUES ('000004', 'Acme')",
                            "Articulos (ID, Nombre, Familia, SubFamilia, Tipo, Marca, CodBarras, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000123', 'Mesa de roble', '000001', '000002', '000003', '000004', '8412345678905', 10, 10, 0, 10, 5)",
                            "WEB_ART (ID, Nombre, Link, MetaDescription, Cabecera, Descripcion, NoActualizar, Posicion) VALUES ('000123', 'Mesa Nórdica', 'mesa-nordica', 'Meta', '<b>Cab</b>', '<p>Desc</p>', 0, 0)",
                            "ArticulosAtributos VALUES ('000123', '000007')", "Existencias VALUES ('000123', 5)")
        ' The image is bound as a SqlParameter so its bytes go in as binary. Later tests change it
        ' by storing Picture(2).
        Sql(Db, "INSERT INTO EMP001.Imagenes (ID, Articulo, Titulo, Imagen) VALUES ('000001', '000123', 'Foto: mesa', @Imagen)", New SqlParameter("@Imagen", Picture(1)))
    End Sub

    ''' <summary>Bytes the shop takes for a picture: the PNG signature, then Mark.</summary>
    Private Shared Function Picture(Mark As Byte) As Byte()
        ' Only the last byte differs between calls, so Picture(1) and Picture(2) have different
        ' content behind the same PNG prefix. The test that needs a refused upload stores bytes
        ' without this prefix.
        Return New Byte() {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA, Mark}
    End Function

    ''' <summary>
    ''' Runs one complete sync and returns every event it logged, so tests can check both the log
    ''' and the shop afterwards.
    ''' </summary>
    Private Shared Function Sync() As List(Of Events)
        Dim Log As New List(Of Events)
        Utils.Utils.WebSync(Log, New ProgressArguments)
        Return Log
    End Function

    Private Shared Function Client() As HttpClient
        Dim Http As New HttpClient
        ' Basic authentication sends base64 of "user:password"; the trailing colon makes the token
        ' the user name with an empty password.
        Http.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Basic", Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("YOUR_API_TOKEN:")))
        Return Http
    End Function

    ''' <summary>The record at Path, Nothing when the shop has none.</summary>
    Private Shared Function Remote(Path As String) As XElement
        ' Result blocks until the request finishes. A 404 means no record; any other status is
        ' parsed as XML. The first child of the root is returned, so list queries call Parent to
        ' get back to the list.
        Using Http = Client(), Response = Http.GetAsync(Shop & Path).Result
            If Response.StatusCode = Net.HttpStatusCode.NotFound Then Return Nothing
            Return XElement.Parse(Response.Content.ReadAsStringAsync().Result).Elements().First()
        End Using
    End Function

    Private Shared Function Post(Path As String, Xml As String) As String
        ' The new record's id is read from the first id element of the reply. The status code is
        ' not checked.
        Using Http = Client(), Response = Http.PostAsync(Shop & Path, New StringContent(Xml, Text.Encoding.UTF8, "application/xml")).Result
            Return XElement.Parse(Response.Content.ReadAsStringAsync().Result).Descendants("id").First().Value
        End Using
    End Function

    Private Function RemoteID() As Integer
        ' The sync stores the shop id of article 000123 in WEB_SyncArt. Tests read it from there
        ' instead of searching the shop.
        Return CInt(Sql(Db, "SELECT RemoteID FROM EMP001.WEB_SyncArt WHERE Articulo = '000123'"))
    End Function

    ''' <summary>The shop's specific prices of a product, as "group=reduction".</summary>
    Private Shared Function Prices(Product As Integer) As String
        ' The list is fetched with only id, id_product and id_group and is filtered here by
        ' product. Each match is then fetched in full because the list lacks the reduction. The
        ' format 0.#### turns 0.050000 into 0.05.
        Dim Ids = Remote("specific_prices?display=[id,id_product,id_group]").Parent.Descendants("specific_price").Where(Function(p) CInt(p.Element("id_product").Value) = Product)
        Return String.Join(",", Ids.Select(Function(p) Remote("specific_prices/" & p.Element("id").Value)).Select(Function(p) $"{p.Element("id_group").Value}={CDec(p.Element("reduction").Value):0.####}"))
    End Function

    ''' <summary>The modules of the insert, update and delete steps a sync logged.</summary>
    Private Shared Function Writes(Log As List(Of Events)) As String()
        ' Like with * matches any module name beginning with Insert, Update or Delete, which makes
        ' an empty result mean the sync changed nothing.
        Return Log.Where(Function(e) e.Modulo Like "Insert*" OrElse e.Modulo Like "Update*" OrElse e.Modulo Like "Delete*").Select(Function(e) e.Modulo).ToArray()
    End Function

    <Fact>
    Public Sub NewArticle_IsInsertedWithPricesImageAndStock_ASecondRunSendsNothing()
        Dim Log = Sync()
        ' The first sync of a fully seeded article must log no warnings or errors.
        Assert.DoesNotContain(Log, Function(e) e.Severity <> Severity.Information)
        Dim Product = Remote("products/" & RemoteID())
        Dim Field = Function(Name As String) Product.Element(Name).Value
        ' Multilingual fields are read from their first language element.
        Dim Language = Function(Name As String) Product.Element(Name).Element("language").Value
        ' 10 with 21% VAT included gives 8.2644628..., rounded to six decimals.
        Assert.Equal({"8.264463", "1", "4", "123", "8412345678905", "3", "1", "1"},
                     {Field("price"), Field("active"), Field("id_manufacturer"), Field("reference"), Field("ean13"), Field("id_category_default"), Field("id_tax_rules_group"), Field("on_sale")})
        Assert.Equal({"Mesa Nórdica", "mesa-nordica", "Meta", "<b>Cab</b>", "<p>Desc</p>"},
                     {Language("name"), Language("link_rewrite"), Language("meta_description"), Language("description_short"), Language("description")})
        ' The expected category ids follow the seeded codes, listed in the order the shop returns
        ' them.
        Assert.Equal("2,1,2,3,7", String.Join(",", Product.Descendants("category").Select(Function(c) c.Element("id").Value)))
        ' Dto1 10% becomes reduction 0.1 for group 0, and Dto2 5% becomes 0.05 for group 4.
        Assert.Equal("0=0.1,4=0.05", Prices(RemoteID()))
        Dim Image = Remote("images/products/" & RemoteID()).Elements("declination").Single().Attribute("id").Value
        ' The image sync row keeps both the shop product id and the shop image id, which later
        ' runs use to replace or remove the image.
        Assert.Equal($"{RemoteID()},{Image}", Sql(Db, "SELECT CAST(RemoteProduct AS nvarchar) + ',' + CAST(RemoteID AS nvarchar) FROM EMP001.WEB_SyncImages WHERE ID = '000001'"))
        ' The filters keep the base combination, attribute 0, in shop 1. The product is then
        ' matched here.
        Dim Stock = Remote("stock_availables?display=[id,id_product,quantity]&filter[id_product_attribute]=[0]&filter[id_shop]=[1]").Parent.Descendants("stock_available").First(Function(x) CInt(x.Element("id_product").Value) = RemoteID())
        Assert.Equal("5", Stock.Element("quantity").Value)

        ' A sync straight after, with no local change, must detect that everything is current and
        ' write nothing.
        Assert.Empty(Writes(Sync()))
    End Sub

    <Fact>
    Public Sub ChangedArticle_IsUpdatedWithItsPrices_PricesOfOtherGroupsAreDeleted_ShopWidePricesStay()
        Sync()
        Dim Product = RemoteID()
        ' A group-3 price is added directly in the shop. No local discount maps to group 3, so the
        ' sync must delete it.
        Post("specific_prices", $"<prestashop><specific_price><id_product>{Product}</id_product><id_group>3</id_group><reduction>0.5</reduction></specific_price></prestashop>")
        ' Product 0 makes this price shop-wide, not tied to the article, so the sync must leave it
        ' alone.
        Post("specific_prices", "<prestashop><specific_price><id_product>0</id_product><id_group>0</id_group><reduction>0.3</reduction></specific_price></prestashop>")
        Sql(Db, "UPDATE EMP001.WEB_ART SET Nombre = 'Mesa Escandinava' WHERE ID = '000123'")
        Sql(Db, "UPDATE EMP001.Articulos SET Dto1 = 20 WHERE ID = '000123'")

        ' Exactly one DeletePrice is expected, for the group-3 price. The shop-wide price is not
        ' touched.
        Assert.Equal({"UpdateProduct", "UpdateProduct", "UpdatePrice", "UpdatePrice", "DeletePrice"}, Writes(Sync()))
        ' The same shop id after the change shows the product was updated in place, not recreated.
        Assert.Equal(Product, RemoteID())
        Assert.Equal("Mesa Escandinava", Remote("products/" & Product).Element("name").Value)
        ' Dto1 20 now gives reduction 0.2 for group 0, while group 4 keeps 0.05.
        Assert.Equal("0=0.2,4=0.05", Prices(Product))
        Assert.Contains("0=0.3", Prices(0))
    End Sub

    <Fact>
    Public Sub PVP2DifferentFromPVP1_IsWarnedAndItsPriceSkipped()
        ' PVP2 9 differs from PVP1 10, which triggers the warning.
        Sql(Db, "UPDATE EMP001.Articulos SET PVP2 = 9 WHERE ID = '000123'")
        Dim Log = Sync()
        Assert.Contains(Log, Function(e) e.Severity = Severity.Warning AndAlso e.Message = "El PVP2 del artículo 000123 es distinto al PVP1. Se omite en la actualización...")
        ' Only group 0 remains, so the skipped price is the group-4 reduction.
        Assert.Equal("0=0.1", Prices(RemoteID()))
    End Sub

    <Fact>
    Public Sub DeletedWebArticle_AndShopProductsUnknownHere_AreRemoved()
        Sync()
        Dim Product = RemoteID()
        ' This product has no WEB_SyncArt row. The sync must remove it as unknown.
        Dim Unknown = Post("products", "<prestashop><product><active>1</active></product></prestashop>")
        Sql(Db, "DELETE FROM EMP001.WEB_ART WHERE ID = '000123'")

        Sync()
        ' Remote returns Nothing on 404, so Null means the shop no longer has the product.
        Assert.Null(Remote("products/" & Product))
        Assert.Null(Remote("products/" & Unknown))
        Assert.Equal(0, CInt(Sql(Db, "SELECT COUNT(*) FROM EMP001.WEB_SyncArt")))
    End Sub

    <Fact>
    Public Sub ChangedImage_IsReplaced_DeletedImage_IsRemoved()
        Sync()
        ' String.Join gives an empty string when the product has no images, which the final
        ' assertion relies on.
        Dim Images = Function() String.Join(",", Remote("images/products/" & RemoteID()).Elements("declination").Select(Function(d) d.Attribute("id").Value))
        Dim First = Images()
        Sql(Db, "UPDATE EMP001.Imagenes SET Imagen = @Imagen WHERE ID = '000001'", New SqlParameter("@Imagen", Picture(2)))
        Sync()
        Dim Second = Images()
        ' New content gets a new shop image id, so the image is replaced, not edited in place.
        Assert.NotEqual(First, Second)
        Assert.Equal(Second, Sql(Db, "SELECT CAST(RemoteID AS nvarchar) FROM EMP001.WEB_SyncImages"))
        ' Deleting the local row must remove both the shop image and its sync row.
        Sql(Db, "DELETE FROM EMP001.Imagenes WHERE ID = '000001'")
        Sync()
        Assert.Equal("", Images())
        Assert.Equal(0, CInt(Sql(Db, "SELECT COUNT(*) FROM EMP001.WEB_SyncImages")))
    End Sub

    <Fact>
    Public Sub RefusedUpload_RemovesTheProductsShopImagesThatNoSyncRowKnows()
        Sync()
        Dim Images = Function() Remote("images/products/" & RemoteID()).Elements("declination").Select(Function(d) d.Attribute("id").Value).ToArray()
        Dim Known = Images().Single()
        ' This image is uploaded directly to the shop, so no sync row knows it.
        Using Http = Client(), Form As New MultipartFormDataContent
            Form.Add(New ByteArrayContent(Picture(3)), "image", "extra.png")
            Assert.True(Http.PostAsync(Shop & "images/products/" & RemoteID(), Form).Result.IsSuccessStatusCode)
        End Using
        Assert.Equal(2, Images().Length)
        ' Bytes without the PNG prefix, which the shop refuses with a 500.
        Sql(Db, "INSERT INTO EMP001.Imagenes (ID, Articulo, Titulo, Imagen) VALUES ('000002', '000123', 'Texto', @Imagen)", New SqlParameter("@Imagen", New Byte() {1, 2, 3}))

        Dim Log = Sync()
        ' A refused upload is logged as a warning, not an error, and the sync goes on.
        Assert.Contains(Log, Function(e) e.Severity = Severity.Warning AndAlso e.Message = "Error en el POST Images 000123/Texto de la API de prestashop: 500 Internal Server Error")
        Assert.Contains(Log, Function(e) e.Modulo = "GetImageList")
        Assert.DoesNotContain(Log, Function(e) e.Severity = Severity.Error)
        ' After the refusal the sync reads the image list again and removes the directly uploaded
        ' image, keeping only the one its sync row knows.
        Assert.Equal({Known}, Images())
    End Sub

    <Fact>
    Public Sub NegativeStock_IsSentAsZero()
        ' Without a WHERE this changes every stock row; the seed has only one.
        Sql(Db, "UPDATE EMP001.Existencias SET Disponible = -3")
        Sync()
        Dim Stock = Remote("stock_availables?display=[id,id_product,quantity]&filter[id_product_attribute]=[0]&filter[id_shop]=[1]").Parent.Descendants("stock_available").First(Function(x) CInt(x.Element("id_product").Value) = RemoteID())
        Assert.Equal("0", Stock.Element("quantity").Value)
    End Sub

    <Fact>
    Public Sub ShopStopped_LogsTheFirstFailedFetch_AndStops()
        ' Nothing listens on port 1, so the first fetch fails.
        Global.Milevel.WebLink.My.MySettings.Default("MainUrl") = "http://127.0.0.1:1/api/"
        Try
            Dim Log = Sync()
            ' Exactly one error is expected, from GetProductsDictionary, which shows the sync
            ' stops after that failure.
            Assert.Equal("GetProductsDictionary", Assert.Single(Log, Function(e) e.Severity = Severity.Error).Modulo)
        Finally
            Global.Milevel.WebLink.My.MySettings.Default("MainUrl") = Shop
        End Try
    End Sub

    <Fact>
    Public Sub Sincronizar_RunsInTheProgressDialog_ThenTheLogShowsTheEventsWithIcons_AndExports()
        ' The PVP2 mismatch guarantees a warning among the logged events.
        Sql(Db, "UPDATE EMP001.Articulos SET PVP2 = 9 WHERE ID = '000123'")
        Dim File = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim LogForm As FrmOperationLog = Nothing
        Dim Icons As New List(Of Integer)
        Dim Before = UI.Dialogs.Count
        ' The handlers are listed in the order the dialogs are expected: confirmation, progress,
        ' log, save, failure message.
        UI.Expect(Sub(Question) Question.DialogResult = DialogResult.Yes,
                  Sub(Progress)
                  End Sub,
                  Sub(Shown)
                      LogForm = CType(Shown, FrmOperationLog)
                      For i = 0 To LogForm.LstLog.VirtualListSize - 1
                          Icons.Add(LogForm.LstLog.Items(i).ImageIndex)
                      Next
                      ' BeginInvoke posts the click to the form's message loop, so the export
                      ' starts after this handler returns.
                      LogForm.BeginInvoke(New Action(Sub() LogForm.CmdExport.PerformClick()))
                  End Sub,
                  Sub(Save)
                      ' The file name goes into the editable combo box, and the Save button is
                      ' found with its & mnemonic removed.
                      UI.All(Of ComboBox)(Save).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = File
                      UI.All(Of Button)(Save).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                  End Sub,
                  Sub(Failure)
                      Failure.Close()
                      ' Closing the failure message and then the log form lets UI.Run finish.
                      LogForm.BeginInvoke(New Action(AddressOf LogForm.Close))
                  End Sub)
        UI.Run(Sub()
                   Dim Frm = UI.Open(Of FrmWebArt)("Maestros", "Artículos Web")
                   Frm.TsSincronizar.PerformClick()
               End Sub)

        ' Dialogs recorded before the click are skipped with Before, so this is the confirmation
        ' question.
        Assert.StartsWith("¿Fosar na jueb?|", UI.Dialogs(Before))
        Assert.Equal("Error abriendo el fichero|El fichero se ha generado correctamente, pero no se ha podido abrir:", UI.Dialogs.Last().Split({vbLf, vbCr}, StringSplitOptions.None)(0))
        ' The first row shows icon 0, and icon 1 appears for at least one event.
        Assert.Equal(0, Icons.First())
        Assert.Contains(1, Icons)
        Dim Exported = XElement.Load(File)
        ' The export holds one Events element per row the log form listed.
        Assert.Equal(Icons.Count, Exported.Elements("Events").Count())
        Assert.Contains(Exported.Elements("Events"), Function(e) e.Element("Severity").Value = "Warning" AndAlso e.Element("Message").Value.StartsWith("El PVP2 del artículo 000123"))
    End Sub

End Class
