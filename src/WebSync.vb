' Maps rows of the WEB_SYNC table, each holding a binary WebVersion, nine photo text slots, a
' position, the last two sale prices and the last stock. The constructor registers every field by
' name, and each typed property reads or writes that same name through the base class's default
' indexer, so a name changed in one place must be changed in the other. ContainHash scans the nine
' photo slots for a given string.
Imports MGS.Data.GlobalCompoments
Imports Mabo.Data

Public Class WebSync
    Inherits DataTable

    ''' <summary>
    ''' Ids are capped at 15 characters with the fixed-length flag off, unlike the family table's
    ''' six-character fixed setting; the schema is read from Preferences when the object is built.
    ''' </summary>
    Public Sub New()
        MaxIdLenght = 15
        FixedLenght = False
        TableName = "WEB_SYNC"
        Schema = Preferences.CurrentSchema
        FieldCollection.AddBinary("WebVersion")
        FieldCollection.AddText("Foto1", 100, True)
        FieldCollection.AddText("Foto2", 100, True)
        FieldCollection.AddText("Foto3", 100, True)
        FieldCollection.AddText("Foto4", 100, True)
        FieldCollection.AddText("Foto5", 100, True)
        FieldCollection.AddText("Foto6", 100, True)
        FieldCollection.AddText("Foto7", 100, True)
        FieldCollection.AddText("Foto8", 100, True)
        FieldCollection.AddText("Foto9", 100, True)
        FieldCollection.AddNumeric("Posicion")
        ' Decimal places are read from the current company once, when the instance is built: both
        ' prices use the sale setting and LastStock uses the units setting.
        FieldCollection.AddNumeric("LastPVP1", Preferences.CurrentEmpresa.DecimalesVenta)
        FieldCollection.AddNumeric("LastPVP2", Preferences.CurrentEmpresa.DecimalesVenta)
        FieldCollection.AddNumeric("LastStock", Preferences.CurrentEmpresa.DecimalesUnidades)
    End Sub

    ''' <summary>
    ''' The indexer returns the stored value, which this getter converts implicitly to Decimal; the
    ''' other numeric properties below follow the same pattern.
    ''' </summary>
    Public Property Posicion As Decimal
        Get
            Return Me("Posicion")
        End Get
        Set(value As Decimal)
            Me("Posicion") = value
        End Set
    End Property


    Public Property LastPVP1 As Decimal
        Get
            Return Me("LastPVP1")
        End Get
        Set(value As Decimal)
            Me("LastPVP1") = value
        End Set
    End Property

    Public Property LastPVP2 As Decimal
        Get
            Return Me("LastPVP2")
        End Get
        Set(value As Decimal)
            Me("LastPVP2") = value
        End Set
    End Property

    Public Property LastStock As Decimal
        Get
            Return Me("LastStock")
        End Get
        Set(value As Decimal)
            Me("LastStock") = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the binary field added first in the constructor.
    ''' </summary>
    Public Property WebVersion As Byte()
        Get
            Return Me("WebVersion")
        End Get
        Set(value As Byte())
            Me("WebVersion") = value
        End Set
    End Property

    ''' <summary>
    ''' Each of Foto1 to Foto9 maps to a text field declared with length 100 in the constructor.
    ''' </summary>
    Public Property Foto1 As String
        Get
            Return Me("Foto1")
        End Get
        Set(value As String)
            Me("Foto1") = value
        End Set
    End Property

    Public Property Foto2 As String
        Get
            Return Me("Foto2")
        End Get
        Set(value As String)
            Me("Foto2") = value
        End Set
    End Property

    Public Property Foto3 As String
        Get
            Return Me("Foto3")
        End Get
        Set(value As String)
            Me("Foto3") = value
        End Set
    End Property

    Public Property Foto4 As String
        Get
            Return Me("Foto4")
        End Get
        Set(value As String)
            Me("Foto4") = value
        End Set
    End Property

    Public Property Foto5 As String
        Get
            Return Me("Foto5")
        End Get
        Set(value As String)
            Me("Foto5") = value
        End Set
    End Property

    Public Property Foto6 As String
        Get
            Return Me("Foto6")
        End Get
        Set(value As String)
            Me("Foto6") = value
        End Set
    End Property

    Public Property Foto7 As String
        Get
            Return Me("Foto7")
        End Get
        Set(value As String)
            Me("Foto7") = value
        End Set
    End Property

    Public Property Foto8 As String
        Get
            Return Me("Foto8")
        End Get
        Set(value As String)
            Me("Foto8") = value
        End Set
    End Property

    Public Property Foto9 As String
        Get
            Return Me("Foto9")
        End Get
        Set(value As String)
            Me("Foto9") = value
        End Set
    End Property

    ''' <summary>
    ''' Tests Foto1 through Foto9 in order and returns True at the first equal slot, or False if
    ''' none match; equality uses the VB = operator, so the Option Compare setting decides case
    ''' sensitivity.
    ''' </summary>
    Public Function ContainHash(ByVal Hash As String) As Boolean
        If Foto1 = Hash Then Return True
        If Foto2 = Hash Then Return True
        If Foto3 = Hash Then Return True
        If Foto4 = Hash Then Return True
        If Foto5 = Hash Then Return True
        If Foto6 = Hash Then Return True
        If Foto7 = Hash Then Return True
        If Foto8 = Hash Then Return True
        If Foto9 = Hash Then Return True
        Return False
    End Function
End Class
