' Stand-in for the PrestaShop webservice, used to run the project here. It serves only the calls
' that src/Utils/Utils.vb makes (products, specific_prices, stock_availables, product images),
' answers in the XML shapes src/Model reads, and keeps every record in memory while it runs.
' It listens on http://127.0.0.1:<port>/api/ and wants HTTP Basic auth: token as user, no password.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq

Module Program
    ReadOnly XLink As XNamespace = "http://www.w3.org/1999/xlink"
    ' Resource in the URL -> element name of one record.
    ReadOnly ItemNames As New Dictionary(Of String, String) From {
        {"products", "product"}, {"specific_prices", "specific_price"}, {"stock_availables", "stock_available"}}
    ' Fields that must be whole numbers when sent.
    ReadOnly IntFields As New Dictionary(Of String, String()) From {
        {"products", {"active", "id_category_default"}},
        {"specific_prices", {"id_product", "id_group"}},
        {"stock_availables", {"id_product", "quantity", "id_product_attribute", "id_shop"}}}
    ReadOnly Store As New Dictionary(Of String, SortedDictionary(Of Integer, XElement))
    ReadOnly NextIds As New Dictionary(Of String, Integer)
    ReadOnly Images As New SortedDictionary(Of Integer, StoredImage)
    Dim NextImage As Integer = 1
    Dim BaseUrl As String
    Dim Token As String = "YOUR_API_TOKEN"

    Class StoredImage
        Public Product As Integer, Bytes As Byte()
    End Class
    Class HttpError
        Inherits Exception
        Public ReadOnly Status As Integer
        Sub New(status As Integer, message As String)
            MyBase.New(message)
            Me.Status = status
        End Sub
    End Class

    Function Main(args As String()) As Integer
        Dim port As Integer = 8080
        For i = 0 To args.Length - 1 Step 2
            If i + 1 >= args.Length OrElse Not (args(i) = "--token" OrElse
                    (args(i) = "--port" AndAlso Integer.TryParse(args(i + 1), port))) Then
                Console.Error.WriteLine("Usage: PrestaShop [--port 8080] [--token YOUR_API_TOKEN]")
                Return 2
            End If
            If args(i) = "--token" Then Token = args(i + 1)
        Next
        For Each name In ItemNames.Keys
            Store(name) = New SortedDictionary(Of Integer, XElement)
            NextIds(name) = 1
        Next
        BaseUrl = $"http://127.0.0.1:{port}/api/"
        Using listener As New HttpListener()
            listener.Prefixes.Add(BaseUrl)
            listener.Start()
            Console.WriteLine($"PrestaShop stand-in listening on {BaseUrl}")
            Do
                Handle(listener.GetContext())
            Loop
        End Using
    End Function

    ''' <summary>Requests are served one at a time, so the state needs no locking.</summary>
    Sub Handle(ctx As HttpListenerContext)
        Dim req = ctx.Request, status = 200, result As XElement = Nothing
        Try
            If Not Authorized(req) Then
                ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""Webservice""")
                Throw New HttpError(401, "Unauthorized: send the token as the Basic user name, empty password")
            End If
            ' Path after /api/, with each number replaced by # to pick the route.
            Dim parts = Uri.UnescapeDataString(req.Url.AbsolutePath).Split("/"c, StringSplitOptions.RemoveEmptyEntries).Skip(1).ToArray()
            Dim ids = parts.Where(Function(p) Integer.TryParse(p, 0)).Select(Function(p) Integer.Parse(p)).ToArray()
            Dim route = req.HttpMethod & " " & String.Join("/", parts.Select(Function(p) If(Integer.TryParse(p, 0), "#", p)))
            Dim name = parts.FirstOrDefault()
            ' Only these routes are served. A GET of one stock_availables record, or a call for
            ' any other resource, gets a 404 from this stub, while PrestaShop answers it.
            Select Case route
                Case "GET products", "GET specific_prices", "GET stock_availables"
                    result = List(name, req.QueryString)
                Case "POST products", "POST specific_prices"
                    result = Create(name, ReadRecord(req, name))
                    status = 201
                Case "GET products/#", "GET specific_prices/#"
                    result = New XElement(Find(name, ids(0)))
                Case "PUT products/#", "PUT specific_prices/#", "PUT stock_availables/#"
                    result = Update(name, ids(0), ReadRecord(req, name))
                Case "DELETE products/#", "DELETE specific_prices/#"
                    Delete(name, ids(0))
                Case "GET images/products/#"
                    Find("products", ids(0))
                    result = New XElement("image", New XAttribute("id", ids(0)),
                        From i In Images Where i.Value.Product = ids(0)
                        Select New XElement("declination", New XAttribute("id", i.Key),
                                            New XAttribute(XLink + "href", $"{BaseUrl}images/products/{ids(0)}/{i.Key}")))
                Case "POST images/products/#"
                    Find("products", ids(0))
                    Dim image = ReadFilePart(req, "image")
                    If Not IsPicture(image.Bytes) Then Throw New HttpError(500, "Unable to save this image: it is not a JPEG, PNG or GIF picture")
                    image.Product = ids(0)
                    Images(NextImage) = image
                    result = New XElement("image", Field("id", NextImage), Field("id_product", ids(0)))
                    NextImage += 1
                Case "DELETE images/products/#/#"
                    Dim image As StoredImage = Nothing
                    If Not Images.TryGetValue(ids(1), image) OrElse image.Product <> ids(0) Then
                        Throw New HttpError(404, $"Image {ids(1)} of product {ids(0)} not found")
                    End If
                    Images.Remove(ids(1))
                Case Else
                    Throw New HttpError(404, $"No route for {req.HttpMethod} {req.Url.AbsolutePath}")
            End Select
        Catch ex As Exception
            status = If(TypeOf ex Is HttpError, DirectCast(ex, HttpError).Status, 500)
            result = New XElement("errors", New XElement("error", Field("code", status), Field("message", ex.Message)))
        End Try
        Send(ctx, status, If(result Is Nothing, Array.Empty(Of Byte)(), XmlBytes(result)))
    End Sub

    Sub Send(ctx As HttpListenerContext, status As Integer, body As Byte())
        Console.WriteLine($"{ctx.Request.HttpMethod} {ctx.Request.RawUrl} -> {status}")
        Dim res = ctx.Response
        Try
            res.StatusCode = status
            res.ContentType = "text/xml; charset=utf-8"
            res.ContentLength64 = body.Length
            res.OutputStream.Write(body, 0, body.Length)
            res.Close()
        Catch ex As Exception
            Console.WriteLine($"  (answer not sent: {ex.Message})")
        End Try
    End Sub

    ''' <summary>
    ''' Only the Basic header is accepted here. PrestaShop also takes the key as a ws_key query
    ''' parameter.
    ''' </summary>
    Function Authorized(req As HttpListenerRequest) As Boolean
        Dim header = If(req.Headers("Authorization"), "")
        If Not header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then Return False
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim())) = Token & ":"
        Catch ex As FormatException
            Return False
        End Try
    End Function

    Function Find(name As String, id As Integer) As XElement
        Dim rec As XElement = Nothing
        If Not Store(name).TryGetValue(id, rec) Then Throw New HttpError(404, $"{ItemNames(name)} {id} not found")
        Return rec
    End Function

    ''' <summary>Element with its text in a CDATA section, as the shop writes its values.</summary>
    Function Field(name As String, value As Object) As XElement
        Return New XElement(name, New XCData(value.ToString()))
    End Function

    Function XmlBytes(content As XElement) As Byte()
        Using ms As New MemoryStream()
            Using w = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False), .Indent = True})
                Call New XElement("prestashop", New XAttribute(XNamespace.Xmlns + "xlink", XLink), content).Save(w)
            End Using
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>The one record of a body shaped prestashop/item, detached from the body.</summary>
    Function ReadRecord(req As HttpListenerRequest, name As String) As XElement
        Dim doc As XDocument
        Try
            doc = XDocument.Load(req.InputStream)
        Catch ex As XmlException
            Throw New HttpError(400, "Malformed XML: " & ex.Message)
        End Try
        Dim rec = doc.Root.Element(ItemNames(name))
        If doc.Root.Name <> "prestashop" OrElse rec Is Nothing Then
            Throw New HttpError(400, $"Expected <prestashop><{ItemNames(name)}>")
        End If
        Return New XElement(rec)
    End Function

    Function Value(rec As XElement, field As String) As String
        Return rec.Element(field)?.Value.Trim()
    End Function

    Sub Check(name As String, rec As XElement)
        For Each f In IntFields(name)
            Dim v = Value(rec, f)
            If v IsNot Nothing AndAlso Not Integer.TryParse(v, 0) Then Throw New HttpError(400, $"{f} must be a whole number, not '{v}'")
        Next
        ' A specific price of product 0 is shop-wide: it applies to every product.
        Dim product = Value(rec, "id_product")
        If name <> "products" AndAlso Not (name = "specific_prices" AndAlso product = "0") AndAlso (product Is Nothing OrElse Not Store("products").ContainsKey(Integer.Parse(product))) Then
            Throw New HttpError(400, $"id_product '{product}' is not a known product")
        End If
    End Sub

    Sub SetId(rec As XElement, id As Integer)
        rec.Elements("id").Remove()
        rec.AddFirst(Field("id", id))
    End Sub

    ''' <summary>Stores a record under a new id; a new product gets its stock record.</summary>
    Function Create(name As String, rec As XElement) As XElement
        Check(name, rec)
        Dim id = NextIds(name)
        NextIds(name) = id + 1
        SetId(rec, id)
        Store(name)(id) = rec
        If name = "products" Then
            Create("stock_availables", New XElement("stock_available", Field("id_product", id),
                Field("id_product_attribute", 0), Field("id_shop", 1), Field("quantity", 0)))
        End If
        Return New XElement(rec)
    End Function

    ''' <summary>
    ''' Products and prices are replaced by what is sent; a stock record takes the fields sent
    ''' (its quantity) and keeps the others. The id is the one in the URL.
    ''' </summary>
    Function Update(name As String, id As Integer, sent As XElement) As XElement
        Dim stored = Find(name, id), sentId = Value(sent, "id")
        If Not String.IsNullOrEmpty(sentId) AndAlso sentId <> id.ToString() Then
            Throw New HttpError(400, $"The id in the body ({sentId}) is not the one in the URL ({id})")
        End If
        Dim rec = sent
        If name = "stock_availables" Then
            rec = New XElement(stored)
            For Each child In sent.Elements()
                rec.Elements(child.Name).Remove()
                rec.Add(New XElement(child))
            Next
        End If
        Check(name, rec)
        SetId(rec, id)
        Store(name)(id) = rec
        Return New XElement(rec)
    End Function

    ''' <summary>A product goes with its prices, stock and images.</summary>
    Sub Delete(name As String, id As Integer)
        Find(name, id)
        Store(name).Remove(id)
        If name <> "products" Then Return
        For Each other In {"specific_prices", "stock_availables"}
            For Each key In Store(other).Keys.Where(Function(k) Value(Store(other)(k), "id_product") = id.ToString()).ToList()
                Store(other).Remove(key)
            Next
        Next
        For Each key In Images.Keys.Where(Function(k) Images(k).Product = id).ToList()
            Images.Remove(key)
        Next
    End Sub

    ''' <summary>
    ''' filter[field]=[a|b] keeps records whose field is one of the values. Without display each
    ''' record is a link; display=[a,b] gives only those fields.
    ''' </summary>
    Function List(name As String, query As Specialized.NameValueCollection) As XElement
        ' PrestaShop answers display=full with every field, but this stub reads "full" as the name
        ' of a single field, so each record comes back empty. The stub also ignores sort, limit
        ' and output_format and always answers in XML.
        Dim display = query("display")
        ' Only bracketed lists split by | are understood. PrestaShop's [a,b] interval and its [a]%
        ' begins-with form are not parsed here. Each matches only a field whose text equals what
        ' is left once the brackets are trimmed.
        Dim filters = query.AllKeys.Where(Function(k) k IsNot Nothing AndAlso k.StartsWith("filter[") AndAlso k.EndsWith("]")).
            Select(Function(k) (Field:=k.Substring(7, k.Length - 8), Values:=query(k).Trim("["c, "]"c).Split("|"c))).ToList()
        Dim result As New XElement(name)
        For Each pair In Store(name)
            Dim rec = pair.Value
            If Not filters.All(Function(f) f.Values.Contains(Value(rec, f.Field))) Then Continue For
            If display Is Nothing Then
                result.Add(New XElement(ItemNames(name), New XAttribute("id", pair.Key),
                                        New XAttribute(XLink + "href", $"{BaseUrl}{name}/{pair.Key}")))
            Else
                result.Add(New XElement(ItemNames(name), From f In display.Trim("["c, "]"c).Split(","c)
                                                         Let e = rec.Elements().FirstOrDefault(Function(x) x.Name.LocalName = f.Trim())
                                                         Where e IsNot Nothing Select New XElement(e)))
            End If
        Next
        Return result
    End Function

    ''' <summary>A JPEG, PNG or GIF file, judged by the signature bytes it starts with.</summary>
    Function IsPicture(bytes As Byte()) As Boolean
        Dim starts = Function(signature As Byte()) bytes.Length >= signature.Length AndAlso bytes.Take(signature.Length).SequenceEqual(signature)
        Return starts(New Byte() {&HFF, &HD8, &HFF}) OrElse starts(New Byte() {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}) OrElse
            starts(Encoding.ASCII.GetBytes("GIF87a")) OrElse starts(Encoding.ASCII.GetBytes("GIF89a"))
    End Function

    ''' <summary>A multipart/form-data file field, byte for byte (Latin-1 maps bytes 1:1).</summary>
    Function ReadFilePart(req As HttpListenerRequest, field As String) As StoredImage
        Dim boundary = Regex.Match(If(req.ContentType, ""), "^multipart/form-data;.*boundary=""?([^"";]+)", RegexOptions.IgnoreCase)
        If Not boundary.Success Then Throw New HttpError(400, "Expected multipart/form-data with a boundary")
        Dim ms As New MemoryStream()
        req.InputStream.CopyTo(ms)
        Dim text = vbCrLf & Encoding.Latin1.GetString(ms.ToArray())
        For Each part In text.Split(vbCrLf & "--" & boundary.Groups(1).Value, StringSplitOptions.None)
            Dim headEnd = part.IndexOf(vbCrLf & vbCrLf, StringComparison.Ordinal)
            If headEnd < 0 OrElse Not Regex.IsMatch(part.Substring(0, headEnd), $"[;\s]name=""?{field}""?(;|\s|$)", RegexOptions.IgnoreCase) Then Continue For
            If part.Length = headEnd + 4 Then Throw New HttpError(400, $"The field '{field}' is empty")
            Return New StoredImage With {.Bytes = Encoding.Latin1.GetBytes(part.Substring(headEnd + 4))}
        Next
        Throw New HttpError(400, $"No file field named '{field}' in the form")
    End Function
End Module
