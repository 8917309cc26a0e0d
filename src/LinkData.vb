''' <summary>
''' Artículos para a página web
''' </summary>
Public Class LinkData

    ''' <summary>
    ''' Sent as the "key" member at the start of every message that ToJSON and GetDeleteString
    ''' build.
    ''' </summary>
    Private Const Key As String = "YOUR_API_KEY"

    ''' <summary>
    ''' Backing fields for the properties below; every one except _ref is optional, and ToJSON
    ''' leaves out each member whose value is Nothing, so an unset field sends nothing at all rather
    ''' than an empty value.
    ''' </summary>
    Private _ref As String
    Private _id_familia As String
    Private _precio As Decimal?
    Private _precio_profesional As Decimal?
    Private _stock As Integer?
    Private _titulo As String
    Private _cabecera As String
    Private _descripcion As String
    Private _caracteristicas As String
    Private _foto1 As String
    Private _foto2 As String
    Private _foto3 As String
    Private _foto4 As String
    Private _foto5 As String
    Private _foto6 As String
    Private _foto7 As String
    Private _foto8 As String
    Private _foto9 As String
    Private _Posicion As Integer?

    ''' <summary>
    ''' The reference is the one required value: ToJSON always writes it and calls Trim on it
    ''' through ClearZeros, so it must not be Nothing.
    ''' </summary>
    Public Sub New(Referencia As String)
        ref = Referencia
    End Sub

    ''' <summary>
    ''' Trims the text, then removes leading zeros one at a time; for example " 000123 " becomes
    ''' "123" and "0" becomes an empty string. Inner and trailing zeros stay, so "1020" is
    ''' unchanged. The value must not be Nothing, since Trim is called on it.
    ''' </summary>
    Private Shared Function ClearZeros(Value As String) As String
        Value = Value.Trim
        While Value.StartsWith("0")
            Value = Value.Substring(1)
        End While

        Return Value
    End Function
    ''' <summary>
    ''' Formats with exactly two decimals, a leading zero before the point, no parentheses for
    ''' negatives and no digit grouping, then replaces the culture's decimal separator with a point
    ''' so the number reads the same whatever the machine's settings. In a culture with a comma
    ''' separator, 1234.5 gives "1234,50" and then "1234.50", and -0.5 gives "-0.50".
    ''' </summary>
    Private Shared Function ConvertNumber(Value As Decimal) As String
        Return FormatNumber(Value, 2, TriState.True, TriState.False, TriState.False).Replace(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
    End Function

    ''' <summary>
    ''' Escapes a text for a JSON string: backslashes first, then double quotes, line breaks and
    ''' tabs, so the text stays inside its string.
    ''' </summary>
    Private Shared Function EscapeText(Value As String) As String
        Return Value.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t")
    End Function

    ''' <summary>
    ''' Builds the delete message for one reference: the key, the reference as given and "borrado"
    ''' set to 1, with none of the optional members.
    ''' </summary>
    Public Shared Function GetDeleteString(Referencia As String) As String
        Return "{" & String.Format("""key"":""{0}"", ""ref"":""{1}"", ""borrado"":1", Key, Referencia) & "}"
    End Function

    ''' <summary>
    ''' Collects one "name":value pair per member and joins them with commas inside braces, so the
    ''' member order is fixed by the order of the Add calls. Key and ref are always present; every
    ''' other member appears only when its property is not Nothing.
    ''' </summary>
    Public Function ToJSON() As String
        Dim Sb As New List(Of String)

        Sb.Add(String.Format("""key"":""{0}""", Key))
        Sb.Add(String.Format("""ref"":""{0}""", ClearZeros(ref)))
        ' Prices are written unquoted with two decimals, so a price of 12 is sent as 12.00.
        If precio IsNot Nothing Then Sb.Add(String.Format("""precio"":{0}", ConvertNumber(precio.Value)))
        If precio_profesional IsNot Nothing Then Sb.Add(String.Format("""precio_profesional"":{0}", ConvertNumber(precio_profesional.Value)))
        ' Stock is an integer but goes through ConvertNumber, so a stock of 7 is sent as 7.00.
        If stock IsNot Nothing Then Sb.Add(String.Format("""stock"":{0}", ConvertNumber(stock.Value)))
        ' A position of 0 is sent as 1 and any other value as it is, unquoted; a position of 3
        ' gives "posicion":3.
        If Posicion IsNot Nothing Then Sb.Add(String.Format("""posicion"":{0}", If(Posicion = 0, 1, Posicion)))
        ' The family id gets the same leading-zero trimming as the reference, so "007" is sent as
        ' "7".
        If id_familia IsNot Nothing Then Sb.Add(String.Format("""id_familia"":""{0}""", ClearZeros(id_familia)))
        ' The texts are escaped so each stays inside its JSON string.
        If titulo IsNot Nothing Then Sb.Add(String.Format("""titulo"":""{0}""", EscapeText(titulo)))
        If cabecera IsNot Nothing Then Sb.Add(String.Format("""cabecera"":""{0}""", EscapeText(cabecera)))
        If caracteristicas IsNot Nothing Then Sb.Add(String.Format("""caracteristicas"":""{0}""", EscapeText(caracteristicas)))
        If descripcion IsNot Nothing Then Sb.Add(String.Format("""descripcion"":""{0}""", EscapeText(descripcion)))
        If foto1 IsNot Nothing Then Sb.Add(String.Format("""foto1"":""{0}""", foto1))
        If foto2 IsNot Nothing Then Sb.Add(String.Format("""foto2"":""{0}""", foto2))
        If foto3 IsNot Nothing Then Sb.Add(String.Format("""foto3"":""{0}""", foto3))
        If foto4 IsNot Nothing Then Sb.Add(String.Format("""foto4"":""{0}""", foto4))
        If foto5 IsNot Nothing Then Sb.Add(String.Format("""foto5"":""{0}""", foto5))
        If foto6 IsNot Nothing Then Sb.Add(String.Format("""foto6"":""{0}""", foto6))
        If foto7 IsNot Nothing Then Sb.Add(String.Format("""foto7"":""{0}""", foto7))
        If foto8 IsNot Nothing Then Sb.Add(String.Format("""foto8"":""{0}""", foto8))
        If foto9 IsNot Nothing Then Sb.Add(String.Format("""foto9"":""{0}""", foto9))
        Return "{" & String.Join(",", Sb.ToArray) & "}"
    End Function

    Property ref As String
        Get
            Return _ref
        End Get
        Set(value As String)
            _ref = value
        End Set
    End Property

    Property id_familia As String
        Get
            Return _id_familia
        End Get
        Set(value As String)
            _id_familia = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing leaves the price out of the message entirely, while 0 is sent as 0.00.
    ''' </summary>
    Property precio As Decimal?
        Get
            Return _precio
        End Get
        Set(value As Decimal?)
            _precio = value
        End Set
    End Property

    Property precio_profesional As Decimal?
        Get
            Return _precio_profesional
        End Get
        Set(value As Decimal?)
            _precio_profesional = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing leaves "stock" out of the message; 0 is sent as 0.00.
    ''' </summary>
    Property stock As Integer?
        Get
            Return _stock
        End Get
        Set(value As Integer?)
            _stock = value
        End Set
    End Property

    Property titulo As String
        Get
            Return _titulo
        End Get
        Set(value As String)
            _titulo = value
        End Set
    End Property

    Property cabecera As String
        Get
            Return _cabecera
        End Get
        Set(value As String)
            _cabecera = value
        End Set
    End Property

    Property descripcion As String
        Get
            Return _descripcion
        End Get
        Set(value As String)
            _descripcion = value
        End Set
    End Property

    Property caracteristicas As String
        Get
            Return _caracteristicas
        End Get
        Set(value As String)
            _caracteristicas = value
        End Set
    End Property

    Property foto1 As String
        Get
            Return _foto1
        End Get
        Set(value As String)
            _foto1 = value
        End Set
    End Property

    Property foto2 As String
        Get
            Return _foto2
        End Get
        Set(value As String)
            _foto2 = value
        End Set
    End Property

    Property foto3 As String
        Get
            Return _foto3
        End Get
        Set(value As String)
            _foto3 = value
        End Set
    End Property

    Property foto4 As String
        Get
            Return _foto4
        End Get
        Set(value As String)
            _foto4 = value
        End Set
    End Property

    Property foto5 As String
        Get
            Return _foto5
        End Get
        Set(value As String)
            _foto5 = value
        End Set
    End Property

    Property foto6 As String
        Get
            Return _foto6
        End Get
        Set(value As String)
            _foto6 = value
        End Set
    End Property

    Property foto7 As String
        Get
            Return _foto7
        End Get
        Set(value As String)
            _foto7 = value
        End Set
    End Property

    Property foto8 As String
        Get
            Return _foto8
        End Get
        Set(value As String)
            _foto8 = value
        End Set
    End Property

    Property foto9 As String
        Get
            Return _foto9
        End Get
        Set(value As String)
            _foto9 = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing leaves "posicion" out of the message; 0 is turned into 1 by ToJSON.
    ''' </summary>
    Property Posicion As Integer?
        Get
            Return _Posicion
        End Get
        Set(value As Integer?)
            _Posicion = value
        End Set
    End Property

End Class
