' Integer-keyed lookup of remote product state: an active flag, two optional price ids, price ids
' to remove, an optional stock id and a stock quantity.
Namespace Model

Public Class RemoteProductDictionary
    Inherits Dictionary(Of Integer, RemoteProductInfo)

End Class

Public Class RemoteProductInfo

    Public Sub New(activo As Boolean)
        Me.Activo = activo
    End Sub

    Public Activo As Boolean
    Public IdPrice1 As Integer?
    Public IdPrice2 As Integer?
    Public RemovePrices As New List(Of Integer)

    Public IdStock As Integer?
    Public Stock As Integer

End Class

End Namespace
