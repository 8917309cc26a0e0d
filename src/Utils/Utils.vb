' Synchronises a PrestaShop shop with the local article database through the shop's XML
' webservice. It also holds a URL-slug helper and a form-placement helper for the WinForms shell.
' WebSync drives the sync: it builds a RemoteProductDictionary from the shop's product,
' specific-price and stock listings, then walks source rows for articles, images and stock,
' handing each row to a mapper that picks insert, update or delete. The remote calls are Async
' functions that WebSync and the mappers block on with Wait or Result, so requests go out one at a
' time in row order. Each step reports through the shared Events list, and the WEB_SyncArt and
' WEB_SyncImages tables record which local article or image matches which remote ID.
Imports Microsoft.VisualBasic
Imports Mabo.Data
Imports System.Data.SqlClient
Imports MGS.Data.GlobalCompoments
Imports MGS.Windows.Utils
Imports System.Net.Http
Imports System.Text
Imports System.Xml
Imports System.Drawing
Imports System.IO
Imports System.Xml.Serialization
Imports Milevel.WebLink.Model
Imports System.Net.Http.Headers
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports Mabo.Threading


Namespace Utils
    Module Utils

        'Web Comunication
        Private XmlSettings As XmlWriterSettings = New XmlWriterSettings() With {
            .Encoding = New UTF8Encoding(False),
            .OmitXmlDeclaration = True,
            .Indent = True
            }
        ''' <summary>
        ''' Given a single mapping in the constructor so serialized bodies carry no xsi/xsd
        ''' namespace declarations.
        ''' </summary>
        Private XmlNameSpaces As XmlSerializerNamespaces
        ''' <summary>
        ''' Built once in the constructor and reused for every outgoing body and for parsing insert
        ''' responses, so XmlSerializer is not rebuilt per request.
        ''' </summary>
        Private ProductSerializer As XmlSerializer
        Private ImageSerializer As XmlSerializer
        Private PriceSerializer As XmlSerializer
        Private StockSerializer As XmlSerializer
        ''' <summary>
        ''' Read from application settings on each access. Every endpoint below is appended straight
        ''' to it, and those paths have no leading slash, so the setting must end with the separator
        ''' itself.
        ''' </summary>
        Private ReadOnly Property MainUrl As String
            Get
                Return My.Settings.MainUrl
            End Get
        End Property
        ''' <summary>
        ''' Sent by CreateRequest as the Basic-auth user name, followed by a colon and nothing else.
        ''' </summary>
        Private Const Token As String = "YOUR_API_TOKEN" 'WebService prestashop
        ''' <summary>
        ''' Query suffix. GetProductsDictionary appends "[1]" or "[0]" to it, giving for example
        ''' products?filter[active]=[1].
        ''' </summary>
        Private Const ApiGetProducts As String = "products?filter[active]="
        ''' <summary>
        ''' Lists specific prices with only id, product and group, which are the only fields
        ''' GetPricesDictionary reads.
        ''' </summary>
        Private Const ApiGetPrices As String = "specific_prices?display=[id,id_product,id_group]"
        ''' <summary>
        ''' Restricts stock rows to product-level entries (attribute 0) of shop 1 and returns only
        ''' id, product and quantity.
        ''' </summary>
        Private Const ApiGetStocks As String = "stock_availables?display=[id,id_product,quantity]&filter[id_product_attribute]=[0]&filter[id_shop]=[1]"
        ''' <summary>
        ''' Single-resource paths take the remote ID after the slash. POST calls trim the slash to
        ''' address the collection instead.
        ''' </summary>
        Private Const ApiProducts As String = "products/"
        Private Const ApiPrices As String = "specific_prices/"
        Private Const ApiStocks As String = "stock_availables/"
        ''' <summary>
        ''' Takes a product ID, and optionally "/imageId" after it to address one image of that
        ''' product.
        ''' </summary>
        Private Const ApiImages As String = "images/products/"

        ''' <summary>
        ''' Used only by GetLinkFromName. RemoveInvalid matches anything that is not a lower-case
        ''' ASCII letter, digit, whitespace or hyphen, and RemoveSpaces matches runs of whitespace.
        ''' </summary>
        Private RemoveInvalid, RemoveSpaces As System.Text.RegularExpressions.Regex
        'WebLink Utils
        Sub New()
            ' Module constructor. It runs once, before the module's first member is used, so the
            ' regexes, namespaces and serializers exist for every later call.
            RemoveInvalid = New System.Text.RegularExpressions.Regex("[^a-z0-9\s-]")
            RemoveSpaces = New System.Text.RegularExpressions.Regex("\s+")
            ' Sets up the single namespace mapping that the Serialize calls below pass to suppress
            ' the standard namespace declarations.
            XmlNameSpaces = New XmlSerializerNamespaces()
            XmlNameSpaces.Add("", "")
            ' One serializer per outgoing body type. Products, images, prices and stock each have
            ' their own, and they match the TryDeserialize and Serialize calls further down.
            ProductSerializer = New XmlSerializer(GetType(PrestashopProduct))
            ImageSerializer = New XmlSerializer(GetType(PrestashopImage))
            PriceSerializer = New XmlSerializer(GetType(PrestashopPrice))
            StockSerializer = New XmlSerializer(GetType(PrestashopStock))
        End Sub

        ''' <summary>
        ''' Turns a product name into a URL slug. Example: " Café  Niño! " is trimmed and lowered to
        ''' "café  niño!", and whitespace runs collapse to "café niño!". The loop then maps accents
        ''' and spaces to give "cafe-nino!", and RemoveInvalid drops "!" to leave "cafe-nino".
        ''' Letters outside the mapped set, such as "à", are removed rather than transliterated.
        ''' </summary>
        Public Function GetLinkFromName(name As String) As String
            ' Lowering first means upper-case accented letters such as "Á" reach the mapping as
            ' "á". Collapsing whitespace first means at most one hyphen ends up between words.
            name = RemoveSpaces.Replace(name.Trim.ToLower, " ")
            Dim builder As StringBuilder = New StringBuilder(name.Length)
            For Each ch As Char In name
                If ch = "á" Then ch = "a"
                If ch = "é" Then ch = "e"
                If ch = "í" Then ch = "i"
                If ch = "ó" Then ch = "o"
                If ch = "ú" Then ch = "u"
                If ch = "ü" Then ch = "u"
                If ch = "ñ" Then ch = "n"
                If ch = "ç" Then ch = "c"
                ' Tabs and newlines were already turned into single spaces above, so they also
                ' become hyphens here.
                If ch = " " Then ch = "-"
                builder.Append(ch)
            Next
            Return RemoveInvalid.Replace(builder.ToString(), "")
        End Function
        ''' <summary>
        ''' Shows a child form either in a tab or as an MDI child of the main window, depending on
        ''' the current user's navigation setting. With tabs, a form that already has a tab is
        ''' brought to the front. Otherwise the form is added to the tab control that holds the
        ''' parent form's tab.
        ''' </summary>
        Sub ConfigureForm(frm As Form, parent As Form)
            ' The first open form is taken as the main window. The assignment fails if that form
            ' is not a FrmInicio, even when tab navigation is used.
            Dim MdiContainer As FrmInicio = Application.OpenForms(0)
            If CurrentUser.TabNavigation Then
                Dim Tab As Mabo.WinForms.TabWindows.Tab = Mabo.WinForms.TabWindows.GetTabFromForm(frm)
                If Tab IsNot Nothing Then
                    Tab.Select()
                Else
                    ' parent must itself live in a tab, because that tab's Parent supplies the
                    ' TabPages collection the new form is added to.
                    Mabo.WinForms.TabWindows.GetTabFromForm(parent).Parent.TabPages.Add(frm)
                End If
            Else
                frm.MdiParent = MdiContainer
            End If
        End Sub
        ''' <summary>
        ''' Runs a full synchronisation. Parameters is cast to the List(Of Events) that collects the
        ''' log, and PA reports the title, status text and progress. Stages run in a fixed order:
        ''' remote listings, articles, orphan products, images, orphan images, stock. A failing
        ''' stage logs an event and ends the sub, and the changes already sent by earlier stages
        ''' stay in place.
        ''' </summary>
        Public Sub WebSync(ByVal Parameters As Object, PA As ProgressArguments)

            ' INIT process...
            Dim Events As List(Of Events) = Parameters
            PA.UpdateTitle("Proceso de sincronización con Prestashop")
            PA.UpdateInfo("Recuperando artículos de PrestaShop...")

            Dim ProductDictionary As RemoteProductDictionary = New RemoteProductDictionary()

            ' Active products are fetched, then inactive ones, filling the dictionary with each
            ' remote ID and its active flag. Only then can GetPricesDictionary attach price IDs,
            ' because it skips products not already present. AndAlso stops at the first failed
            ' fetch, and nothing else runs after it.
            If GetProductsDictionary(Events, ProductDictionary, True).Result AndAlso
               GetProductsDictionary(Events, ProductDictionary, False).Result AndAlso
               GetPricesDictionary(Events, ProductDictionary).Result Then

                'ACTUALIZAR ARTICULOS

                PA.UpdateInfo("Recuperando Configuración de tarifas...")
                ' Record whether tariffs 01 and 02 include VAT. ProductMapper uses ConIva1 to
                ' strip VAT from PVP1.
                Dim ConIva1 As Boolean
                Dim ConIva2 As Boolean
                Using TarTarifas As New MGS.Data.Maestros.Articulos.Tarifas()
                    If TarTarifas.Read("01") = False Then
                        Events.Add(New Model.Events(Severity.Error, $"Error recuperando la configuración de la tarifa 01: {TarTarifas.ICONN.LastErrorMsg.Message}", NameOf(WebSync)))
                        ' Leaving here ends the sync after the remote listings were read but
                        ' before anything was written.
                        Exit Sub
                    Else
                        ConIva1 = TarTarifas.IvaIncluido
                    End If
                    If TarTarifas.Read("02") = False Then
                        Events.Add(New Model.Events(Severity.Error, $"Error recuperando la configuración de la tarifa 02: {TarTarifas.ICONN.LastErrorMsg.Message}", NameOf(WebSync)))
                        Exit Sub
                    Else
                        ConIva2 = TarTarifas.IvaIncluido
                    End If

                End Using
                PA.UpdateInfo("Recuperando artículos de la BBDD de Aiko...")
                Dim CnnGetArts As CnnSQLServer = CurrentConection
                Dim DTSource As New DataTable
                ' The resource query is written against schema EMP001, and the replace retargets
                ' it at the current company. For company ID 002, every "EMP001" becomes "EMP002".
                Using TArtsReader As SqlDataReader =
                    CnnGetArts.ExecuteRead(My.Resources.SelectWebArt.Replace("EMP001", "EMP" & CurrentEmpresa.ID))
                    If TArtsReader Is Nothing Then
                        Events.Add(New Model.Events(Severity.Error, $"Error recuperando los artículos desde Aiko: {CnnGetArts.LastErrorMsg.Message}", NameOf(WebSync)))
                        Exit Sub
                    End If
                    PA.UpdateInfo("Cargando artículos en la memoria local...")
                    Try
                        ' Any exception from Load is reported as duplicate source articles and
                        ' ends the whole sync.
                        DTSource.Load(TArtsReader)
                    Catch ex As Exception
                        Events.Add(New Model.Events(Severity.Exception, "Se han encontrado ARTICULOS DUPLICADOS en la lista de origen. Consultar con Andrés.", NameOf(WebSync)))
                        Exit Sub
                    End Try
                End Using
                Dim PosRegistro As Integer = 0
                ' The progress maximum is the article count. The bar moves on every fifth row (5,
                ' 10, 15...), so it can stop short of the total at the end.
                PA.UpdateProgress(0, DTSource.Rows.Count)
                PA.UpdateInfo("Actualizando artículos en Prestashop")

                For Each DrTarget As DataRow In DTSource.Rows
                    PosRegistro += 1
                    If PosRegistro Mod 5 = 0 Then
                        PA.UpdateProgress(PosRegistro)
                    End If
                    ' Each article row is handled on its own. Failures are logged by the mapper
                    ' and its helpers, and the loop carries on with the next row.
                    ProductMapper(Events, ProductDictionary, DrTarget, ConIva1, ConIva2)
                Next

                'BORRAR LOS ARTCIULOS HUERFANOS
                PA.UpdateInfo("Proceso de limpieza de artículos en Prestashop...")
                Dim RevisarDespues As New List(Of Integer)
                Dim ArtManteners As New List(Of String)
                ' Keep-list of remote IDs linked to local articles. It is read after the mapping
                ' loop, so products inserted in this run are included. The comparison below is by
                ' text, so each key's ToString must match the database's text form of RemoteId.
                ArtManteners.AddRange(CnnGetArts.ExecuteReadToArray($"SELECT RemoteId FROM EMP{CurrentEmpresa.ID}.WEB_SyncArt"))
                ' Every remote product in the dictionary, active or inactive, that has no
                ' WEB_SyncArt link is deleted from the shop. Its key is only collected here and
                ' removed in the next loop, so Keys is not modified while it is being enumerated.
                For Each KeyValue In ProductDictionary.Keys
                    If ArtManteners.Contains(KeyValue.ToString) = False Then
                        DeleteProduct(Events, KeyValue).Wait()
                        RevisarDespues.Add(KeyValue)
                    End If
                Next
                ' The keys are removed even when the remote delete failed, since DeleteProduct
                ' only logs. Either way, the image and stock stages no longer see these products.
                For Each Art In RevisarDespues
                    ProductDictionary.Remove(Art)
                Next

                'ACTUALIZAR IMAGENES
                PA.UpdateInfo("Recuperando Imágenes de la BBDD de Aiko...")
                ' A fresh table for the image rows. It is added to a DataSet with
                ' EnforceConstraints off, so Load does not raise constraint violations for this
                ' table, unlike the article and stock loads.
                DTSource = New DataTable
                Dim SourceSet As New DataSet
                SourceSet.EnforceConstraints = False
                SourceSet.Tables.Add(DTSource)
                Using TImageReader As SqlDataReader =
                    CnnGetArts.ExecuteRead(My.Resources.SelectImages.Replace("EMP001", "EMP" & CurrentEmpresa.ID))
                    If TImageReader Is Nothing Then
                        Events.Add(New Model.Events(Severity.Error, $"Error recuperando la lista de Imagenes desde Aiko: {CnnGetArts.LastErrorMsg.Message}", NameOf(WebSync)))
                        Exit Sub
                    End If
                    PA.UpdateInfo("Cargando lista de imagenes en la memoria local...")
                    Try
                        DTSource.Load(TImageReader)
                    Catch ex As Exception
                        Events.Add(New Model.Events(Severity.Exception, "Se han encontrado IMAGENES DUPLICADAS en la lista de origen. Consultar con Andrés.", NameOf(WebSync)))
                        Exit Sub
                    End Try
                End Using

                ' InsertImage fills this list with remote product IDs whose image upload returned
                ' HTTP 500. Only these products are rescanned in the clean-up step below.
                Dim ImagenesRevisar As New List(Of Integer)
                ' One Imagenes reader is reused for every row. ImageMapper loads each image's
                ' bytes into it before the upload.
                Using TImagenes As New MGS.Data.Maestros.Articulos.Imagenes
                    PA.UpdateProgress(0, DTSource.Rows.Count)
                    PosRegistro = 0
                    PA.UpdateInfo("Actualizando Imágenes en Prestashop")
                    For Each DrTarget As DataRow In DTSource.Rows
                        PosRegistro += 1
                        If PosRegistro Mod 5 = 0 Then
                            PA.UpdateProgress(PosRegistro)
                        End If
                        ImageMapper(Events, ProductDictionary, DrTarget, TImagenes, ImagenesRevisar)
                    Next
                End Using
                'BORRAR IMAGENES HUERFANAS
                PA.UpdateInfo("Proceso de limpieza de imagenes en Prestashop...")
                ArtManteners.Clear()
                ' Keep-list entries are "RemoteProduct,RemoteID" strings, such as "57,312". They
                ' are built in SQL so they match the interpolated strings compared below.
                ArtManteners.AddRange(CnnGetArts.ExecuteReadToArray($"SELECT CAST(RemoteProduct as nvarchar) + ',' + CAST(RemoteID as nvarchar) AS ID FROM EMP{CurrentEmpresa.ID}.WEB_SyncImages"))
                PA.UpdateProgress(0, ImagenesRevisar.Count)
                PosRegistro = 0
                ' For each flagged product, the shop's current image IDs are listed, and any pair
                ' missing from WEB_SyncImages is deleted remotely. Progress is reported before the
                ' counter moves, so it updates at 0, 10, 20 processed products.
                For Each RemoteProduct In ImagenesRevisar
                    If PosRegistro Mod 10 = 0 Then
                        PA.UpdateProgress(PosRegistro)
                    End If
                    PosRegistro += 1
                    ' Nothing means the listing failed and was already logged, so the product is
                    ' skipped.
                    Dim IdImageList = GetImageList(Events, RemoteProduct).Result
                    If IdImageList IsNot Nothing Then
                        For Each IdImage In IdImageList
                            ' Example: with the keep-list entry "57,312", image 312 of product 57
                            ' stays, while image 313 of the same product is deleted.
                            If ArtManteners.Contains($"{RemoteProduct},{IdImage}") = False Then
                                DeleteImage(Events, RemoteProduct, IdImage).Wait()
                            End If
                        Next
                    End If
                Next

                'ACTUALIZAR EXISTENCIAS 
                PA.UpdateInfo("Recuperando Existencias de Prestashop...")
                ' Stock is fetched only now, after product inserts and deletions, so new products
                ' of this run can be matched. If this fetch fails, the stock stage is skipped and
                ' the sub ends with only that logged error.
                If GetStockDictionary(Events, ProductDictionary).Result = True Then
                    PA.UpdateInfo("Recuperando Existencias de la BBDD...")
                    DTSource = New DataTable
                    Using TStockReader As SqlDataReader =
                        CnnGetArts.ExecuteRead(My.Resources.SelectStock.Replace("EMP001", "EMP" & CurrentEmpresa.ID))
                        If TStockReader Is Nothing Then
                            Events.Add(New Model.Events(Severity.Error, $"Error recuperando las existencias desde Aiko: {CnnGetArts.LastErrorMsg.Message}", NameOf(WebSync)))
                            Exit Sub
                        End If
                        PA.UpdateInfo("Cargando lista de existencias en la memoria local...")
                        Try
                            DTSource.Load(TStockReader)
                        Catch ex As Exception
                            Events.Add(New Model.Events(Severity.Exception, "Se han encontrado EXISTENCIAS DUPLICADAS en la lista de origen. Consultar con Andrés.", NameOf(WebSync)))
                            Exit Sub
                        End Try
                    End Using
                    PA.UpdateProgress(0, DTSource.Rows.Count)
                    PosRegistro = 0
                    PA.UpdateInfo("Actualizando Existencias en Prestashop")
                    For Each DrTarget As DataRow In DTSource.Rows
                        PosRegistro += 1
                        If PosRegistro Mod 5 = 0 Then
                            PA.UpdateProgress(PosRegistro)
                        End If
                        ' A stock update is sent only when the remote product is known and active,
                        ' has a stock_available ID from GetStockDictionary, and its remote
                        ' quantity differs from the source's Disponible.
                        If ProductDictionary.ContainsKey(DrTarget("RemoteID")) AndAlso ProductDictionary(DrTarget("RemoteID")).Activo AndAlso ProductDictionary(DrTarget("RemoteID")).IdStock.HasValue AndAlso Not ProductDictionary(DrTarget("RemoteID")).Stock = DrTarget("Disponible") Then
                            ' Negative availability is clamped to zero, so a Disponible of -3 is
                            ' sent as 0.
                            Dim Stock As New PrestashopStock(New StockAvailable() With {.ID = ProductDictionary(DrTarget("RemoteID")).IdStock, .Producto = DrTarget("RemoteID"), .Cantidad = Math.Max(0, DrTarget("Disponible"))})
                            Dim Content As String
                            Dim sb As New StringBuilder()
                            Using wr = XmlWriter.Create(sb, XmlSettings)
                                Using xwr As CDataXmlWriter = New CDataXmlWriter(wr)
                                    StockSerializer.Serialize(xwr, Stock, XmlNameSpaces)
                                End Using
                            End Using
                            Content = sb.ToString()
                            ' The PUT addresses the stock_available ID. The local article ID is
                            ' passed only for log messages.
                            UpdateStock(Events, DrTarget("ID"), ProductDictionary(DrTarget("RemoteID")).IdStock.Value, Content).Wait()
                        End If
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Handles one image row, and only when its remote product is known and active. TipoUpdate
        ''' 2 deletes the link and the remote image. 0 deletes the old remote image, then uploads
        ''' again. Any other value uploads without deleting. If the image bytes cannot be read, a
        ''' warning is logged and the row is skipped.
        ''' </summary>
        Private Sub ImageMapper(Events As List(Of Events), Products As RemoteProductDictionary,
                                Row As DataRow, TImagenes As MGS.Data.Maestros.Articulos.Imagenes, RevisarDespues As List(Of Integer))
            If IsDBNull(Row("RemoteProduct")) = False AndAlso Products.ContainsKey(Row("RemoteProduct")) AndAlso Products(Row("RemoteProduct")).Activo Then
                If Row("TipoUpdate") = 2 Then 'Delete
                    ' The "**deleted**" text only fills the Articulo slot of the log messages. The
                    ' delete runs before any attempt to read the image bytes.
                    DeleteImage(Events, "**deleted**", Row("ID"), Row("RemoteProduct"), Row("RemoteID")).Wait()
                ElseIf TImagenes.Read(Row("ID")) = False Then
                    Events.Add(New Model.Events(Severity.Warning, "No se ha podido leer la imagen de la BBDD: " & TImagenes.ICONN.LastErrorMsg.Message, NameOf(ImageMapper)))
                Else
                    If Row("TipoUpdate") = 0 Then
                        ' Removing the old WEB_SyncImages row together with the remote image means
                        ' the row InsertImage writes next is the only one for this image ID.
                        DeleteImage(Events, Row("Articulo"), Row("ID"), Row("RemoteProduct"), Row("RemoteID")).Wait()
                    End If
                    InsertImage(Events, Row("Articulo"), Row("ID"), Row("RemoteProduct"), Row("Titulo"), Row("Version"), TImagenes.ImageArray, RevisarDespues).Wait()
                End If
            End If

        End Sub

        ''' <summary>
        ''' Pushes one article row. TipoUpdate 2 deletes it. Otherwise the row is sent when it is
        ''' active locally, or when it is inactive locally but its remote product is still active.
        ''' Inactive articles whose remote copy is missing or already inactive are not sent.
        ''' TipoUpdate 1 inserts and any other value updates; special prices are then written for
        ''' the resulting remote ID.
        ''' </summary>
        Private Sub ProductMapper(Events As List(Of Events), Products As RemoteProductDictionary,
                                  Row As DataRow, ConIva1 As Boolean, ConIva2 As Boolean)

            If Row("TipoUpdate") = 2 Then 'Delete
                DeleteProduct(Events, Products, Row("ID"), Row("RemoteID")).Wait()
            ElseIf Not Row("Activo") = 0 OrElse (IsDBNull(Row("RemoteID")) = False AndAlso
                   Products.ContainsKey(Row("RemoteID")) AndAlso Products(Row("RemoteID")).Activo) Then
                ' A missing PVP1 is sent as a price of 0.
                Dim PrecioWeb As Decimal = If(IsDBNull(Row("PVP1")), 0, Row("PVP1"))
                If ConIva1 Then
                    ' Converts a VAT-inclusive price to net. Example: PVP1 121 with IVA 21 gives
                    ' 121 * 100 / 121 = 100.
                    PrecioWeb = PrecioWeb * 100 / (100 + Row("IVA"))
                End If

                Dim Prod As Model.Product = New Model.Product()
                If IsDBNull(Row("RemoteID")) = False Then
                    Prod.ID = Row("RemoteID")
                End If

                ' Activo goes out unchanged, so an inactive row that passed the check above
                ' switches the remote product off.
                Prod.Active = Row("Activo")
                ' Rounded to 6 decimals with halves away from zero, so 10.0000005 becomes
                ' 10.000001.
                Prod.Precio = Math.Round(PrecioWeb, 6, MidpointRounding.AwayFromZero)
                Prod.Cabecera = Row("Cabecera").ToString
                Prod.Nombre = Row("Nombre").ToString
                Prod.Descripcion = Row("Descripcion").ToString
                Prod.MetaDescripcion = Row("MetaDescription").ToString
                ' The shop's tax type is the local TipoIva plus one, so a TipoIva of 0 is sent as
                ' 1.
                Prod.TipoIVA = Convert.ToInt32(Row("TipoIva")) + 1
                Prod.EnlaceWeb = Row("Link").ToString
                ' Only flags that discount 1 applies. The discount itself is written as a specific
                ' price after the product is saved.
                Prod.Oferta = If(Row("Dto1") > 0, 1, 0)
                If IsDBNull(Row("Marca")) = False Then
                    Prod.Marca = Convert.ToInt32(Row("Marca")).ToString
                End If
                ' Leading zeros are stripped from the reference, so "000123" becomes "123".
                Prod.Reference = Row("ID").ToString.TrimStart("0"c)
                Prod.CodigoBarras = Row("CodBarras").ToString
                ' Category 2 is always associated. Familia, SubFamilia and Tipo are added in turn,
                ' each only when the level above is present, and the deepest one present becomes
                ' the default category. Example: Familia 10, SubFamilia 15 and Tipo null give
                ' categories 2, 10, 15 with default 15.
                Prod.Categoria = 2
                Prod.Associations.Categories.Add(2)

                If IsDBNull(Row("Familia")) = False Then
                    ' Category IDs are added as the row's text values.
                    Prod.Associations.Categories.Add(Row("Familia").ToString)
                    Prod.Categoria = Convert.ToInt32(Row("Familia"))
                    If IsDBNull(Row("SubFamilia")) = False Then
                        Prod.Associations.Categories.Add(Row("SubFamilia").ToString)
                        Prod.Categoria = Convert.ToInt32(Row("SubFamilia"))
                        If IsDBNull(Row("Tipo")) = False Then
                            Prod.Associations.Categories.Add(Row("Tipo").ToString)
                            Prod.Categoria = Convert.ToInt32(Row("Tipo"))
                        End If
                    End If
                End If
                ' The article's attribute values are appended as further category associations.
                ' The article ID is bound as a parameter.
                Dim Atributos As String() =
                    CurrentConection.ExecuteReadToArray($"SELECT Atributo FROM EMP{CurrentEmpresa.ID}.ArticulosAtributos A WHERE Articulo = @Articulo", New SqlClient.SqlParameter("@Articulo", Row("ID").ToString))
                For i As Integer = 0 To Atributos.Length - 1
                    Prod.Associations.Categories.Add(Atributos(i))
                Next
                Dim PrestProd As New PrestashopProduct(Prod)
                Dim Content As String

                ' The body is built in memory with the shared settings inside the CDataXmlWriter
                ' wrapper. Content is read only after both Using blocks close the writers.
                Dim sb As New StringBuilder()
                Using wr = XmlWriter.Create(sb, XmlSettings)
                    Using xwr As CDataXmlWriter = New CDataXmlWriter(wr)  'A ver si así funciona la mierda esta de CDATA que quiere PRestashop
                        ProductSerializer.Serialize(xwr, PrestProd, XmlNameSpaces)
                    End Using
                End Using
                Content = sb.ToString()

                Dim RemoteID As Integer?
                ' Insert returns the new remote ID and also registers it in the dictionary; update
                ' returns the existing ID. Nothing from either means the push failed, and no
                ' prices are touched for this row.
                If Row("TipoUpdate") = 1 Then 'Insert
                    RemoteID = InsertProduct(Events, Products, Row("ID"), Row("VersionWeb"), Row("VersionArt"), Content).Result
                Else 'Update
                    RemoteID = UpdateProduct(Events, Row("ID"), Row("RemoteID"), Row("VersionWeb"), Row("VersionArt"), Content).Result
                End If

                If RemoteID.HasValue Then
                    ' Discount 1 becomes a specific price: a DTO1 of 15 is sent as a Descuento of
                    ' 0.15. It is inserted when the product has no IdPrice1 yet and updated in
                    ' place otherwise.
                    If Row("DTO1") > 0 Then 'Hay precio 1
                        Dim priceVolco As Model.SpecificPrice = New SpecificPrice()
                        sb = New StringBuilder()
                        ' When the dictionary holds no price ID, ID stays empty and the body
                        ' describes a new price.
                        priceVolco.ID = Products(RemoteID.Value).IdPrice1
                        priceVolco.Descuento = Row("DTO1") / 100
                        priceVolco.Producto = RemoteID.Value

                        Dim Precio As New PrestashopPrice(priceVolco)
                        Using wr = XmlWriter.Create(sb, XmlSettings)
                            Using xwr As CDataXmlWriter = New CDataXmlWriter(wr)
                                PriceSerializer.Serialize(xwr, Precio, XmlNameSpaces)
                            End Using
                        End Using
                        Content = sb.ToString()
                        If Not Products(RemoteID.Value).IdPrice1.HasValue Then 'Hay que insertar el precio
                            InsertPrice(Events, Row("ID"), Content).Wait()
                        Else 'Update
                            UpdatePrice(Events, Row("ID"), Products(RemoteID.Value).IdPrice1, Content).Wait()
                        End If

                    End If
                    If Row("DTO2") > 0 Then 'Hay precio 2

                        ' Discount 2 is sent only when PVP2 equals PVP1. Otherwise a warning is
                        ' logged and the sub returns here, which also skips deleting this
                        ' article's other specific prices below.
                        If Row("PVP2") <> Row("PVP1") Then
                            Events.Add(New Model.Events(Severity.Warning,
                                                        String.Format("El PVP2 del artículo {0} es distinto al PVP1. Se omite en la actualización...",
                                                                 Row("ID")), NameOf(ProductMapper)))
                            Exit Sub
                        End If
                        Dim priceVolco As Model.SpecificPrice = New SpecificPrice()
                        sb = New StringBuilder()
                        priceVolco.ID = Products(RemoteID.Value).IdPrice2
                        priceVolco.Descuento = Row("DTO2") / 100
                        priceVolco.Producto = RemoteID.Value
                        ' Group 4 is what GetPricesDictionary later reads back as IdPrice2.
                        priceVolco.Grupo = 4

                        Dim Precio As New PrestashopPrice(priceVolco)
                        Using wr = XmlWriter.Create(sb, XmlSettings)
                            Using xwr As CDataXmlWriter = New CDataXmlWriter(wr)
                                PriceSerializer.Serialize(xwr, Precio, XmlNameSpaces)
                            End Using
                        End Using
                        Content = sb.ToString()
                        If Not Products(RemoteID.Value).IdPrice2.HasValue Then 'Hay que insertar el precio
                            InsertPrice(Events, Row("ID"), Content).Wait()
                        Else 'Update
                            UpdatePrice(Events, Row("ID"), Products(RemoteID.Value).IdPrice2, Content).Wait()
                        End If
                    End If
                    ' Prices in any other group, collected by GetPricesDictionary, are deleted one
                    ' at a time.
                    For Each pr As Integer In Products(RemoteID.Value).RemovePrices 'Borrar tarifas especiales
                        DeletePrice(Events, Row("ID"), pr).Wait()
                    Next
                End If
            End If

        End Sub
        ''' <summary>
        ''' Parses an XML response with the given serializer. On failure it logs the error and the
        ''' raw text, tagged with the caller's name, and returns Nothing. Callers check for Nothing
        ''' before using the result.
        ''' </summary>
        Private Function TryDeserialize(Events As List(Of Events), Serializer As XmlSerializer, data As String, <CallerMemberName> Optional Modulo As String = Nothing) As Object
            Try
                ' The string is turned into UTF-8 bytes for the serializer, and the position is
                ' reset before reading.
                Using stream As MemoryStream = New MemoryStream(Encoding.UTF8.GetBytes(data))
                    stream.Position = 0
                    Return Serializer.Deserialize(stream)
                End Using
            Catch ex As Exception
                Events.Add(New Model.Events(Severity.Exception, $"Error de deserialización: {ex.Message}", Modulo))
                Events.Add(New Model.Events(Severity.Exception, data, $"Content << {Modulo}"))
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Each remote call gets its own client with a 120-second timeout and Basic authentication.
        ''' The caller disposes it in a Using block.
        ''' </summary>
        Private Function CreateRequest() As HttpClient
            Dim Client As New HttpClient() With {
                .Timeout = TimeSpan.FromSeconds(120)
                }
            ' The Basic credentials are the base64 form of the token followed by a colon.
            Dim byteArray = Encoding.ASCII.GetBytes($"{Token}:")
            Client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Basic", Convert.ToBase64String(byteArray))
            Return Client
        End Function

#Region "IMAGES"


        ''' <summary>
        ''' POSTs a new specific price to the collection URL. Errors are logged, never thrown: a
        ''' non-success status goes through TryAddException, and an exception adds an Error event.
        ''' </summary>
        Private Async Function InsertPrice(Events As List(Of Events), ID As String, XML As String) As Task
            Try
                Events.Add(New Events($"Insertando Precio especial para el arículo {ID} en PrestaShop", NameOf(InsertPrice)))
                Using Client As HttpClient = CreateRequest()
                    ' TrimEnd turns "specific_prices/" into "specific_prices", the collection
                    ' address used for POST.
                    Dim Response As HttpResponseMessage = Await Client.PostAsync(MainUrl & ApiPrices.TrimEnd("/"c), New StringContent(XML, Encoding.UTF8, "application/xml"))
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el POST SpecificPrices de la API de prestashop")
                        Exit Function
                    End If
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Error, $"Error insertando Precio especial para el artículo {ID} en la API de prestashop: {ex.Message}", NameOf(InsertPrice)))
            End Try

        End Function
        ''' <summary>
        ''' PUTs the price body to specific_prices/RemoteID. ID is the local article and appears
        ''' only in messages. Failures are logged, not thrown.
        ''' </summary>
        Private Async Function UpdatePrice(Events As List(Of Events), ID As String, RemoteID As Integer, XML As String) As Task
            Try
                Events.Add(New Events($"Actualizando Precio especial {ID}/{RemoteID} en PrestaShop", NameOf(UpdatePrice)))
                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.PutAsync(MainUrl + $"{ApiPrices}{RemoteID}", New StringContent(XML, Encoding.UTF8, "application/xml"))
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el PUT SpecificPrices de la API de prestashop")
                        Exit Function
                    End If
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Error, $"Error actualizando SpecificPrice {ID}/{RemoteID} en la API de prestashop: {ex.Message}", NameOf(UpdatePrice)))
            End Try

        End Function
        ''' <summary>
        ''' PUTs a stock_available body for the given stock ID, with the same logging pattern as the
        ''' price calls.
        ''' </summary>
        Private Async Function UpdateStock(Events As List(Of Events), ID As String, RemoteID As Integer, XML As String) As Task
            Try
                Events.Add(New Events($"Actualizando Existencias {ID}/{RemoteID} en PrestaShop", NameOf(UpdateStock)))
                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.PutAsync(MainUrl + $"{ApiStocks}{RemoteID}", New StringContent(XML, Encoding.UTF8, "application/xml"))
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el PUT stock_availables de la API de prestashop")
                        Exit Function
                    End If
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Error, $"Error actualizando stock_availables {ID}/{RemoteID} en la API de prestashop: {ex.Message}", NameOf(UpdateStock)))
            End Try
        End Function

        ''' <summary>
        ''' Deletes a specific price by its remote ID. Failures are logged as warnings and do not
        ''' stop the caller's loop.
        ''' </summary>
        Private Async Function DeletePrice(Events As List(Of Events), ID As String, RemoteID As Integer) As Task
            Try
                Events.Add(New Events($"Borrando Precio especial en Prestashop {ID}/{RemoteID}", NameOf(DeletePrice)))
                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.DeleteAsync(MainUrl + $"{ApiPrices}{RemoteID}")
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error al borrar el SpecificPrice {ID}/{RemoteID} de la API de prestashop")
                        Exit Function
                    End If
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Warning, $"Error al borrar el SpecificPrice {ID}/{RemoteID} de la API de prestashop: {ex.Message}", NameOf(DeletePrice)))
            End Try

        End Function
        ''' <summary>
        ''' Requests either active or inactive products and stores each ID with that flag. It
        ''' returns False after logging when the request fails, when the body cannot be parsed, or
        ''' on any exception, and WebSync stops on False.
        ''' </summary>
        Private Async Function GetProductsDictionary(Events As List(Of Model.Events), Products As RemoteProductDictionary, activos As Boolean) As Task(Of Boolean)
            Try
                Events.Add(New Model.Events($"Solicitando lista de artículos a Prestashop", NameOf(GetProductsDictionary)))
                Using Client As HttpClient = CreateRequest()
                    ' For inactive products the URL ends in "products?filter[active]=[0]".
                    Dim Response As HttpResponseMessage = Await Client.GetAsync(MainUrl & ApiGetProducts & $"[{If(activos, 1, 0)}]")

                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el Get Products de la API de prestashop", Severity.Error, NameOf(GetProductsDictionary))
                        Return False
                    End If

                    Events.Add(New Events("Deserializando respuesta", NameOf(GetProductsDictionary)))
                    Dim Serializer As New XmlSerializer(GetType(PrestashopProductsResponse))
                    Using Strm As New MemoryStream(Encoding.UTF8.GetBytes(Await Response.Content.ReadAsStringAsync()))
                        Strm.Position = 0
                        Dim Productos As PrestashopProductsResponse = Serializer.Deserialize(Strm)
                        ' A later entry with the same ID replaces the earlier one, so an ID
                        ' returned by both calls keeps the flag of the later call.
                        For Each prod As ProductSummary In Productos.Products.ProductList
                            Products(prod.ID) = New RemoteProductInfo(activos)
                        Next
                    End Using
                    Return True
                End Using
            Catch ex As Exception
                Events.Add(New Model.Events(Severity.Error, $"Error recuperando diccionario de artículos en la API de prestashop: {ex.Message}", NameOf(GetProductsDictionary)))
                Return False
            End Try



        End Function
        ''' <summary>
        ''' Attaches remote specific-price IDs to products already in the dictionary, so it must run
        ''' after both product fetches. It returns False after logging on any failure.
        ''' </summary>
        Private Async Function GetPricesDictionary(Events As List(Of Model.Events), Products As RemoteProductDictionary) As Task(Of Boolean)
            Try
                Events.Add(New Model.Events($"Solicitando lista de precios especiales a Prestashop", NameOf(GetPricesDictionary)))

                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.GetAsync(MainUrl & ApiGetPrices)

                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el Get Specific Prices de la API de prestashop", Severity.Error, NameOf(GetPricesDictionary))
                        Return False
                    End If

                    Events.Add(New Events("Deserializando respuesta", NameOf(GetPricesDictionary)))

                    Dim Serializer As New XmlSerializer(GetType(PrestaShopPrices))
                    Dim ResponseString As String = Await Response.Content.ReadAsStringAsync
                    Using Strm As New MemoryStream(Encoding.UTF8.GetBytes(ResponseString))
                        Strm.Position = 0
                        Dim Productos As PrestaShopPrices = Serializer.Deserialize(Strm)
                        For Each prod As SpecificPrice In Productos.Prices
                            ' Group 0 maps to IdPrice1 and group 4 to IdPrice2, matching the Grupo
                            ' values written by ProductMapper. Every other group is queued for
                            ' deletion. Where a product has several prices in one group, only the
                            ' last id listed is kept. Prices of products not in the dictionary, such
                            ' as shop-wide ones (product 0), are left alone.
                            If Not Products.ContainsKey(prod.Producto) Then Continue For
                            If prod.Grupo = 0 Then
                                Products(prod.Producto).IdPrice1 = prod.ID
                            ElseIf prod.Grupo = 4 Then
                                Products(prod.Producto).IdPrice2 = prod.ID
                            Else
                                Products(prod.Producto).RemovePrices.Add(prod.ID)
                            End If
                        Next
                    End Using
                    Return True
                End Using
            Catch ex As Exception
                Events.Add(New Model.Events(Severity.Error, $"Error recuperando Specific Prices en la API de prestashop: {ex.Message}", NameOf(GetPricesDictionary)))
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Stores each known product's stock_available ID and current quantity. WebSync compares
        ''' that quantity with the source before sending an update. Products not in the dictionary
        ''' are ignored, and any failure returns False.
        ''' </summary>
        Private Async Function GetStockDictionary(Events As List(Of Model.Events), Products As RemoteProductDictionary) As Task(Of Boolean)
            Try
                Events.Add(New Model.Events($"Solicitando lista de Existencias a Prestashop", NameOf(GetStockDictionary)))

                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.GetAsync(MainUrl & ApiGetStocks)

                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el Get Stock Availables de la API de prestashop", Severity.Error, NameOf(GetStockDictionary))
                        Return False
                    End If

                    Events.Add(New Events("Deserializando respuesta", NameOf(GetStockDictionary)))

                    Dim Serializer As New XmlSerializer(GetType(PrestaShopStocks))
                    Dim ResponseString As String = Await Response.Content.ReadAsStringAsync
                    Using Strm As New MemoryStream(Encoding.UTF8.GetBytes(ResponseString))
                        Strm.Position = 0
                        Dim Productos As PrestaShopStocks = Serializer.Deserialize(Strm)
                        For Each prod As StockAvailable In Productos.Existencias
                            If Products.ContainsKey(prod.Producto) Then
                                Products(prod.Producto).IdStock = prod.ID
                                Products(prod.Producto).Stock = prod.Cantidad
                            End If
                        Next
                    End Using
                    Return True
                End Using
            Catch ex As Exception
                Events.Add(New Model.Events(Severity.Error, $"Error recuperando Stock Availables en la API de prestashop: {ex.Message}", NameOf(GetStockDictionary)))
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Lists the image IDs the shop holds for one product by reading the id attribute of every
        ''' declination element in the response. It returns an empty list when there are none and
        ''' Nothing when the request or parsing fails.
        ''' </summary>
        Private Async Function GetImageList(Events As List(Of Model.Events), ProductID As Integer) As Task(Of List(Of Integer))
            Try
                Events.Add(New Events($"Solicitando lista de imágenes para el artículo {ProductID} a Prestashop", NameOf(GetImageList)))

                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.GetAsync(MainUrl + ApiImages + ProductID.ToString)
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el Get Images de la API de prestashop", Severity.Error, NameOf(GetImageList))
                        Return Nothing
                    End If

                    Dim ResponseString As String = Await Response.Content.ReadAsStringAsync
                    Using Strm As New MemoryStream(Encoding.UTF8.GetBytes(ResponseString))
                        Strm.Position = 0
                        ' The response is parsed with XDocument, and only the declination
                        ' elements' id attributes are read.
                        Dim xDoc As XDocument = XDocument.Load(Strm)
                        Dim xImageNode As XElement
                        Dim ImagesList As New List(Of Integer)
                        For Each xImageNode In xDoc.Descendants("declination")
                            ImagesList.Add(xImageNode.Attribute("id")?.Value)
                        Next
                        Return ImagesList

                    End Using
                End Using
            Catch ex As Exception
                Events.Add(New Model.Events(Severity.Error, $"Error recuperando lista de imágenes en la API de prestashop: {ex.Message}", NameOf(GetImageList)))
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Removes an image link and its remote copy. The WEB_SyncImages row is deleted inside a
        ''' transaction that is committed only after the shop accepts the DELETE. A database error
        ''' or a rejected request leaves the delete uncommitted when Finally disposes the
        ''' transaction.
        ''' </summary>
        Private Async Function DeleteImage(Events As List(Of Events), Articulo As String, IdImage As String, RemoteProduct As Integer, RemoteID As Integer) As Task
            Try
                Dim Cnn As CnnSQLServer = CurrentConection
                Dim Trans As Common.DbTransaction = Cnn.NewTransaction
                Try
                    ' Clearing LastErrorMsg first lets the check below tell whether this statement
                    ' set it.
                    Cnn.LastErrorMsg = Nothing
                    Cnn.ExecuteScalar($"DELETE FROM EMP{CurrentEmpresa.ID}.WEB_SyncImages WHERE ID = @Imagen", Trans, New SqlClient.SqlParameter("@Imagen", IdImage))
                    If Cnn.LastErrorMsg IsNot Nothing Then
                        Events.Add(New Events(Severity.Warning, $"Error al actualizar en la base de datos la imagen {Articulo}/{IdImage}: {Cnn.LastErrorMsg.Message}", NameOf(DeleteImage)))
                        Exit Function
                    End If
                    Events.Add(New Events("Borrando imagen en Prestashop", NameOf(DeleteImage)))
                    Using Client As HttpClient = CreateRequest()
                        ' The address is images/products/{RemoteProduct}/{RemoteID}.
                        Dim Response As HttpResponseMessage = Await Client.DeleteAsync(MainUrl + ApiImages + $"{RemoteProduct}/{RemoteID}")
                        If Not Response.IsSuccessStatusCode Then
                            TryAddException(Events, Response, $"Error al borrar la imagen {Articulo}/{IdImage} de la API de prestashop")
                            Exit Function
                        End If
                    End Using
                    ' Reached only when both the database delete and the remote DELETE succeeded.
                    Trans.Commit()
                Finally
                    Trans.Dispose()
                End Try
            Catch ex As Exception
                Events.Add(New Events(Severity.Warning, $"Error al borrar la imagen {Articulo}/{IdImage} de la API de prestashop: {ex.Message}", NameOf(DeleteImage)))
            End Try
        End Function
        ''' <summary>
        ''' Deletes one remote image by product and image ID without touching WEB_SyncImages. The
        ''' orphan clean-up uses it for pairs that are already absent from that table.
        ''' </summary>
        Private Async Function DeleteImage(Events As List(Of Events), RemoteProduct As Integer, RemoteID As Integer) As Task
            Try
                Events.Add(New Events("Borrando imagen en Prestashop", NameOf(DeleteImage)))
                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.DeleteAsync(MainUrl + ApiImages + $"{RemoteProduct}/{RemoteID}")
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error al borrar la imagen {RemoteProduct}/{RemoteID} de la API de prestashop")
                        Exit Function
                    End If
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Warning, $"Error al borrar la imagen {RemoteProduct}/{RemoteID} de la API de prestashop: {ex.Message}", NameOf(DeleteImage)))
            End Try
        End Function
        ''' <summary>
        ''' Uploads an image as multipart form data and records the returned remote image ID in
        ''' WEB_SyncImages. An HTTP 500 also adds the product to RevisarDespues so WebSync rescans
        ''' its images afterwards.
        ''' </summary>
        Private Async Function InsertImage(Events As List(Of Events), Articulo As String, IdImage As String, RemoteProduct As Integer, title As String,
                                           Version As Byte(), ImageContent As Byte(), RevisarDespues As List(Of Integer)) As Task
            Try
                Events.Add(New Events($"Insertando imagen {Articulo}/{IdImage} en PrestaShop", NameOf(InsertImage)))
                Using Client As HttpClient = CreateRequest()
                    Using Content As MultipartFormDataContent = New MultipartFormDataContent()
                        Dim ImagePart As New ByteArrayContent(ImageContent)
                        ImagePart.Headers.ContentType = New MediaTypeHeaderValue("image/jpeg")
                        ' The file part is named "image" and gets the cleaned title plus ".jpg".
                        ' The bytes are always labelled image/jpeg.
                        Content.Add(ImagePart, "image", Mabo.IO.Path.Path.ClearPath(title) & ".jpg")
                        ' A POST to images/products/{RemoteProduct} creates a new image for that
                        ' product.
                        Dim Response As HttpResponseMessage = Await Client.PostAsync(MainUrl & ApiImages & RemoteProduct.ToString, Content)
                        If Not Response.IsSuccessStatusCode Then
                            TryAddException(Events, Response, $"Error en el POST Images {Articulo}/{title} de la API de prestashop", Severity.Warning, NameOf(InsertImage))
                            ' The Contains check keeps each product in the list only once, however
                            ' many of its images fail.
                            If Response.StatusCode = Net.HttpStatusCode.InternalServerError AndAlso RevisarDespues.Contains(RemoteProduct) = False Then
                                RevisarDespues.Add(RemoteProduct)
                            End If
                            Exit Function
                        End If

                        Events.Add(New Events("Deserializando respuesta", NameOf(InsertImage)))

                        ' The response is parsed to learn the ID the shop gave the image. If
                        ' parsing fails, TryDeserialize has logged the body, and the call ends
                        ' without a database row.
                        Dim Returned As PrestashopImage = TryDeserialize(Events, ImageSerializer, Await Response.Content.ReadAsStringAsync(), NameOf(InsertImage))
                        If Returned Is Nothing Then
                            Exit Function
                        End If
                        Events.Add(New Events($"Insertando Imagen {Articulo}/{IdImage} en Base de datos", NameOf(InsertImage)))

                        Dim Cnn = CurrentConection
                        Cnn.LastErrorMsg = Nothing
                        ' Parameters are bound by name, so their order here does not matter. The
                        ' VALUES order must follow the table's columns: local image ID, version,
                        ' remote product, remote image.
                        Cnn.ExecuteScalar($"INSERT INTO EMP{CurrentEmpresa.ID}.WEB_SyncImages VALUES (@IdImage, @Version, @RemoteProduct, @RemoteImage)",
                                          New SqlParameter("@Version", Version),
                                          New SqlParameter("@IdImage", IdImage),
                                          New SqlParameter("@RemoteProduct", RemoteProduct),
                                          New SqlParameter("@RemoteImage", Returned.Image.ID))
                        If Cnn.LastErrorMsg IsNot Nothing Then
                            Events.Add(New Events(Severity.Warning, $"Error al insertar en la base de datos la imagen {Articulo}/{IdImage}: {Cnn.LastErrorMsg.Message}", NameOf(InsertImage)))
                            Exit Function
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Error, $"Error insertando imagen {Articulo}/{IdImage} en la API de prestashop: {ex.Message}", NameOf(InsertImage)))
            End Try

        End Function
#End Region

#Region "PRODUCTS"
        ''' <summary>
        ''' Deletes an article link and its remote product. The WEB_SyncArt row is removed inside a
        ''' transaction, and the shop DELETE is sent only when the remote ID is in the dictionary.
        ''' The commit follows only after that DELETE succeeds or was not needed. The ID also leaves
        ''' the dictionary, so the later orphan and stock stages ignore it.
        ''' </summary>
        Private Async Function DeleteProduct(Events As List(Of Events), Products As RemoteProductDictionary, ID As String, RemoteID As Integer) As Task
            Try
                Dim Cnn As CnnSQLServer = CurrentConection
                Dim Trans As Common.DbTransaction = Cnn.NewTransaction
                Try
                    Cnn.LastErrorMsg = Nothing
                    Cnn.ExecuteScalar($"DELETE FROM EMP{CurrentEmpresa.ID}.WEB_SyncArt WHERE Articulo = @Articulo", Trans, New SqlClient.SqlParameter("@Articulo", ID))
                    If Cnn.LastErrorMsg IsNot Nothing Then
                        Events.Add(New Events(Severity.Warning, $"Error al actualizar en la base de datos el artículo {ID}/{RemoteID}: {Cnn.LastErrorMsg.Message}", NameOf(DeleteProduct)))
                        Exit Function
                    End If
                    ' A remote ID missing from the dictionary skips the HTTP call, and the local
                    ' link is still deleted and committed.
                    If Products.ContainsKey(RemoteID) Then
                        Events.Add(New Events("Borrando artículo en Prestashop", NameOf(DeleteProduct)))
                        Using Client As HttpClient = CreateRequest()
                            Dim Response As HttpResponseMessage = Await Client.DeleteAsync(MainUrl + ApiProducts & RemoteID.ToString)
                            If Not Response.IsSuccessStatusCode Then
                                TryAddException(Events, Response, $"Error al borrar el artículo {ID}/{RemoteID} de la API de prestashop")
                                Exit Function
                            End If
                        End Using
                    End If
                    ' Runs whether or not an HTTP call was made.
                    Products.Remove(RemoteID)
                    Trans.Commit()
                Finally
                    Trans.Dispose()
                End Try
            Catch ex As Exception
                Events.Add(New Events(Severity.Warning, $"Error al borrar el artículo {ID}/{RemoteID} de la API de prestashop: {ex.Message}", NameOf(DeleteProduct)))
            End Try
        End Function
        ''' <summary>
        ''' Deletes a remote product by ID only, with no database change and no dictionary update.
        ''' WebSync removes the key itself after its loop.
        ''' </summary>
        Private Async Function DeleteProduct(Events As List(Of Events), RemoteID As Integer) As Task
            Try
                Events.Add(New Events($"Borrando artículo remoto {RemoteID} en Prestashop", NameOf(DeleteProduct)))
                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.DeleteAsync(MainUrl + ApiProducts & RemoteID.ToString)
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error al borrar el artículo remoto {RemoteID} de la API de prestashop")
                        Exit Function
                    End If
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Warning, $"Error al borrar el artículo remoto {RemoteID} de la API de prestashop: {ex.Message}", NameOf(DeleteProduct)))
            End Try
        End Function
        ''' <summary>
        ''' Updates the stored versions on the article link, then PUTs the product to
        ''' products/RemoteID. The version update is committed only after the PUT succeeds. It
        ''' returns RemoteID on success and Nothing on any failure, which makes ProductMapper skip
        ''' the prices.
        ''' </summary>
        Private Async Function UpdateProduct(Events As List(Of Events), ID As String, RemoteID As Integer, VersionWeb As Byte(), VersionArt As Byte(), XML As String) As Task(Of Integer?)
            Try
                Events.Add(New Events($"Actualizando artículo {ID}/{RemoteID} en Base de datos", NameOf(UpdateProduct)))
                Dim Cnn = CurrentConection
                Dim Trans As Common.DbTransaction = Cnn.NewTransaction
                Try
                    Cnn.LastErrorMsg = Nothing
                    Cnn.ExecuteScalar($"UPDATE EMP{CurrentEmpresa.ID}.WEB_SyncArt SET VersionWeb = @VersionWeb, VersionArt = @VersionArt WHERE Articulo = @Articulo",
                                      Trans,
                                      New SqlClient.SqlParameter("@Articulo", ID),
                                      New SqlParameter("@VersionWeb", VersionWeb),
                                      New SqlParameter("@VersionArt", VersionArt))
                    If Cnn.LastErrorMsg IsNot Nothing Then
                        Events.Add(New Events(Severity.Warning, $"Error al actualizar en la base de datos el artículo {ID}/{RemoteID}: {Cnn.LastErrorMsg.Message}", NameOf(UpdateProduct)))
                        Return Nothing
                    End If
                    Events.Add(New Events($"Actualizando artículo {ID}/{RemoteID} en PrestaShop", NameOf(UpdateProduct)))
                    Using Client As HttpClient = CreateRequest()
                        Dim Response As HttpResponseMessage = Await Client.PutAsync(MainUrl + ApiProducts + $"{RemoteID}", New StringContent(XML, Encoding.UTF8, "application/xml"))
                        If Not Response.IsSuccessStatusCode Then
                            TryAddException(Events, Response, $"Error en el PUT Products de la API de prestashop")
                            Return Nothing
                        End If
                    End Using
                    ' Only a successful PUT gets here. Every earlier return leaves the version
                    ' update uncommitted.
                    Trans.Commit()
                    Return RemoteID
                Finally
                    Trans.Dispose()
                End Try
            Catch ex As Exception
                Events.Add(New Events(Severity.Error, $"Error actualizando artículo {ID}/{RemoteID} en la API de prestashop: {ex.Message}", NameOf(UpdateProduct)))
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' POSTs a new product and parses the echoed product to get its remote ID. It then stores
        ''' the link in WEB_SyncArt and adds the ID to the dictionary as a fresh active entry. It
        ''' returns Nothing if the POST, the parsing or the database insert fails.
        ''' </summary>
        Private Async Function InsertProduct(Events As List(Of Events), Products As RemoteProductDictionary, ID As String, VersionWeb As Byte(), VersionArt As Byte(), XML As String) As Task(Of Integer?)
            Try
                Events.Add(New Events($"Insertando artículo {ID} en PrestaShop", NameOf(InsertProduct)))
                Using Client As HttpClient = CreateRequest()
                    Dim Response As HttpResponseMessage = Await Client.PostAsync(MainUrl & ApiProducts.TrimEnd("/"c), New StringContent(XML, Encoding.UTF8, "application/xml"))
                    If Not Response.IsSuccessStatusCode Then
                        TryAddException(Events, Response, $"Error en el POST Products de la API de prestashop")
                        Return Nothing
                    End If

                    Events.Add(New Events("Deserializando respuesta", NameOf(InsertProduct)))

                    Dim Returned As PrestashopProduct = TryDeserialize(Events, ProductSerializer, Await Response.Content.ReadAsStringAsync(), NameOf(InsertProduct))
                    If Returned Is Nothing Then
                        Return Nothing
                    End If
                    ' Product.ID is nullable. If the echoed product has no ID, .Value throws and
                    ' the outer Catch returns Nothing.
                    Events.Add(New Events($"Insertando artículo {ID}/{Returned.Product.ID.Value} en Base de datos", NameOf(InsertProduct)))

                    Dim Cnn = CurrentConection
                    Cnn.LastErrorMsg = Nothing
                    ' Bound by name again. The VALUES order is article, web version, article
                    ' version, remote ID.
                    Cnn.ExecuteScalar($"INSERT INTO EMP{CurrentEmpresa.ID}.WEB_SyncArt Values(@Articulo, @VersionWeb, @VersionArt, @RemoteID)",
                                       New SqlParameter("@VersionWeb", VersionWeb),
                                       New SqlParameter("@VersionArt", VersionArt),
                                       New SqlParameter("@Articulo", ID),
                                       New SqlParameter("@RemoteID", Returned.Product.ID.Value))
                    If Cnn.LastErrorMsg IsNot Nothing Then
                        Events.Add(New Events(Severity.Warning, $"Error al insertar en la base de datos el artículo {ID}/{Returned.Product.ID.Value}: {Cnn.LastErrorMsg.Message}", NameOf(InsertProduct)))
                        Return Nothing
                    End If
                    ' ProductMapper indexes Products(RemoteID.Value) right after this returns, so
                    ' the entry must exist before the ID is handed back.
                    Products(Returned.Product.ID.Value) = New RemoteProductInfo(True)
                    Return Returned.Product.ID
                End Using
            Catch ex As Exception
                Events.Add(New Events(Severity.Error, $"Error insertando artículo {ID} en la API de prestashop: {ex.Message}", NameOf(InsertProduct)))
                Return Nothing
            End Try
        End Function
#End Region

        ''' <summary>
        ''' Logs a failed response. The status code and reason go out at the given severity, then
        ''' the response body as a warning tagged with the caller's name. As an Async Sub it cannot
        ''' be awaited, so the body event may be appended after the caller has moved on. Errors
        ''' while reading the body are swallowed.
        ''' </summary>
        Private Async Sub TryAddException(Events As List(Of Events), response As HttpResponseMessage, Message As String, Optional Severidad As Severity = Severity.Warning, <CallerMemberName> Optional Modulo As String = Nothing)
            ' Example message: "Error en el PUT Products de la API de prestashop: 404 Not Found",
            ' always with TryAddException as its source.
            Events.Add(New Events(Severidad, $"{Message}: {CInt(response.StatusCode)} {response.ReasonPhrase}", NameOf(TryAddException)))
            Try
                ' The body text is logged verbatim as a separate event.
                Dim Info As String = Await response.Content.ReadAsStringAsync
                Events.Add(New Events(Severity.Warning, Info, $"XML Response << {Modulo}"))
            Catch ex As Exception
            End Try
        End Sub
    End Module
End Namespace
