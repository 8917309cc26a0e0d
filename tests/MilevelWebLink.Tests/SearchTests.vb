Imports Mabo.Data
Imports MGS.Windows.Components
Imports Milevel.WebLink

''' <summary>The host's article search and the web article search (Articulos.OnSearchBegin), from FrmWebArt.</summary>
Public Class SearchTests
    ''' <summary>
    ''' Articles 000101 and 000103 share Muebles and Mesas, and 000102 is in Iluminación and
    ''' Lámparas. All three have web rows, and only 000102 has NoActualizar set.
    ''' </summary>
    Private Shared ReadOnly Db As String = Seeded("Familias VALUES ('000001', 'Muebles')", "Familias VALUES ('000002', 'Iluminación')", "SubFamilias VALUES ('000010', 'Mesas')", "SubFamilias VALUES ('000011', 'Lámparas')",
                            "Articulos (ID, Nombre, Familia, SubFamilia, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000101', 'Mesa de roble', '000001', '000010', 0, 0, 0, 0, 0)",
                            "Articulos (ID, Nombre, Familia, SubFamilia, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000102', 'Lámpara de pie', '000002', '000011', 0, 0, 0, 0, 0)",
                            "Articulos (ID, Nombre, Familia, SubFamilia, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000103', 'Mesa baja', '000001', '000010', 0, 0, 0, 0, 0)",
                            "WEB_ART (ID, Nombre, Link, MetaDescription, NoActualizar, Posicion) VALUES ('000101', 'Mesa nórdica', 'mesa-nordica', '', 0, 0)",
                            "WEB_ART (ID, Nombre, Link, MetaDescription, NoActualizar, Posicion) VALUES ('000102', 'Lámpara Arco', 'lampara-arco', '', 1, 0)",
                            "WEB_ART (ID, Nombre, Link, MetaDescription, NoActualizar, Posicion) VALUES ('000103', 'Mesita', 'mesita', '', 0, 0)")

    Public Sub New()
        Assert.True(Start(Db))
    End Sub

    ''' <summary>
    ''' Clicks Button of FrmWebArt; in the search dialog sets each filter given (index → text, or
    ''' item index of a combo), searches, chooses the row of Choose (if any) and returns all rows.
    ''' </summary>
    Private Shared Function Search(Button As Func(Of FrmWebArt, ToolStripItem), Filters As Dictionary(Of Integer, Object), Optional Choose As String = Nothing) As (Rows As String(), Form As FrmWebArt)
        ' Filled in by the dialog answer. It stays Nothing if no dialog opens.
        Dim Rows As String() = Nothing
        UI.Expect(Sub(Dialog)
                      Dim Found = CType(Dialog, SearchDialog)
                      For Each Given In Filters
                          Dim Box = UI.Find(Of Control)(Found, "Filter" & Given.Key)
                          ' Filters are found by the names Filter0, Filter1 and so on. A combo
                          ' takes the value as an item index, and any other control takes it as
                          ' text.
                          If TypeOf Box Is ComboBox Then CType(Box, ComboBox).SelectedIndex = Given.Value Else Box.Text = Given.Value
                      Next
                      UI.Find(Of Button)(Found, "CmdSearch").PerformClick()
                      Dim Items = Found.LstResults.Items.Cast(Of ListViewItem)
                      Rows = Items.Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
                      Dim Chosen = Items.FirstOrDefault(Function(i) i.Text = Choose)
                      ' When Choose matches no row, the dialog is closed without loading anything.
                      If Chosen Is Nothing Then Found.Close() : Return
                      Chosen.Selected = True
                      UI.Find(Of Button)(Found, "CmdAccept").PerformClick()
                  End Sub)
        ' The dialog is modal, so PerformClick returns only after the queued answer has closed it.
        ' Rows is set by then.
        Dim Frm = UI.Run(Function()
                             Dim Web = UI.Open(Of FrmWebArt)("Maestros", "Artículos Web")
                             Button(Web).PerformClick()
                             Return Web
                         End Function)
        ' The form is returned still open, so callers can read what was loaded.
        Return (Rows, Frm)
    End Function

    Private Shared Function RecordSearch(Frm As FrmWebArt) As ToolStripItem
        Return Frm.MainStrip.Items("TsSearch")
    End Function

    <Fact>
    Public Sub ArticleSearch_FindsAHostArticleByName_AndLoadsIt()
        ' The uppercase accented "LÁMPARA" matches "Lámpara de pie". The row's third column is
        ' empty.
        Dim Result = Search(Function(f) f.TsBuscaArticulo, New Dictionary(Of Integer, Object) From {{0, "LÁMPARA"}}, "000102")
        Assert.Equal({"000102|Lámpara de pie|"}, Result.Rows)
        ' The web name comes from WEB_ART, not from the host article.
        Assert.Equal({"000102", "Lámpara de pie", "Lámpara Arco"}, UI.Run(Function() {Result.Form.TxtCodigo.Text, Result.Form.TxtNombre.Text, Result.Form.TxtNombreWeb.Text}))
    End Sub

    <Fact>
    Public Sub WebSearch_ByWebOrArticleName_ShowsItsColumns_AndLoadsTheOneChosen()
        ' The columns are code, article name, web name, family, subfamily, and NoActualizar as
        ' SI/NO. "nórdica" matches 000101 only through its web name.
        Assert.Equal({"000101|Mesa de roble|Mesa nórdica|Muebles|Mesas|NO"}, Search(AddressOf RecordSearch, New Dictionary(Of Integer, Object) From {{0, "nórdica"}}).Rows)
        Dim Result = Search(AddressOf RecordSearch, New Dictionary(Of Integer, Object) From {{0, "mesa"}}, "000103")
        ' 000103 is found through its article name "Mesa baja", since its web name "Mesita" does
        ' not contain "mesa".
        Assert.Equal({"000101", "000103"}, Result.Rows.Select(Function(r) r.Split("|"c)(0)))
        Assert.Equal({"000103", "Mesita", "mesita"}, UI.Run(Function() {Result.Form.TxtCodigo.Text, Result.Form.TxtNombreWeb.Text, Result.Form.TxtLink.Text}))
    End Sub

    <Fact>
    Public Sub WebSearch_ByFamilyAndSubFamilyName_ThroughTheRelations()
        ' Filter 1 matches a part of the family name, and filter 2 matches the subfamily name
        ' regardless of case.
        Assert.Equal({"000102"}, Search(AddressOf RecordSearch, New Dictionary(Of Integer, Object) From {{1, "ilumin"}}).Rows.Select(Function(r) r.Split("|"c)(0)))
        Assert.Equal({"000101", "000103"}, Search(AddressOf RecordSearch, New Dictionary(Of Integer, Object) From {{2, "MESAS"}}).Rows.Select(Function(r) r.Split("|"c)(0)))
    End Sub

    <Fact>
    Public Sub WebSearch_OnlyEnabledOrOnlyDisabled()
        ' Filter 3 is a combo: index 0 keeps rows with NoActualizar off (NO), and index 1 keeps
        ' those with it on (SI). Column 5 of each row is that SI/NO.
        Assert.Equal({"000101|NO", "000103|NO"}, Search(AddressOf RecordSearch, New Dictionary(Of Integer, Object) From {{3, 0}}).Rows.Select(Function(r) r.Split("|"c)(0) & "|" & r.Split("|"c)(5)))
        Assert.Equal({"000102|SI"}, Search(AddressOf RecordSearch, New Dictionary(Of Integer, Object) From {{3, 1}}).Rows.Select(Function(r) r.Split("|"c)(0) & "|" & r.Split("|"c)(5)))
    End Sub

End Class
