' Maps the WEB_FAM table through the shared data-table base with a six-character maximum id length
' and the fixed-length flag on. It registers a single 40-character Nombre text field and sets the
' search dialog's title, filter and column.
Imports MGS.Data.GlobalCompoments
Imports Mabo.Data
Imports System.ComponentModel

Public Class Familias
    Inherits MGS.Data.Common.DataTable

    Public Sub New()
        MaxIdLenght = 6
        FixedLenght = True
        TableName = "WEB_FAM"
        Schema = Preferences.CurrentSchema
        FieldCollection.Add("Nombre", New DbFieldText("Nombre", 40))
    End Sub

    <Browsable(False)>
    <[ReadOnly](True)>
    Public Property Nombre As String
        Get
            Return Me("Nombre")
        End Get
        Set(value As String)
            Me("Nombre") = value
        End Set
    End Property

    Protected Overrides Sub OnSearchBegin(e As Mabo.Data.SearchEventArgs)
        e.Title = "Búsqueda de Familia WEB"
        ' The filter and column are added before the base handler receives the arguments.
        e.AddTextFilter("Nombre de Familia", SearchCondition.Initial, "Nombre")
        e.AddColumn("Nombre")
        MyBase.OnSearchBegin(e)
    End Sub

End Class
