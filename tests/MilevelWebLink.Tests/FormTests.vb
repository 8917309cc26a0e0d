Imports Milevel.WebLink
Imports MGS.Windows.Components

''' <summary>
''' The forms as the program joins them: the main window's menus open them in tabs, on a database
''' holding a few host articles.
''' </summary>
Public Class FormTests
    Private Shared ReadOnly Db As String = Seeded("Familias VALUES ('000001', 'Muebles')", "SubFamilias VALUES ('000002', 'Mesas')", "TiposArticulo VALUES ('000003', 'Roble')", "Marcas VALUES ('000004', 'Acme')",
                         "Articulos (ID, Nombre, Familia, SubFamilia, Tipo, Marca, CodBarras, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000123', 'Mesa de roble', '000001', '000002', '000003', '000004', '8412345678905', 121, 121, 0, 0, 0)",
                         "Articulos (ID, Nombre, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000124', 'Silla', 10, 10, 0, 0, 0)",
                         "Articulos (ID, Nombre, PVP1, PVP2, TipoIva, Dto1, Dto2) VALUES ('000125', 'Banco', 10, 10, 0, 0, 0)",
                         "WEB_ART (ID, Nombre, Link, MetaDescription, NoActualizar, Posicion) VALUES ('000125', 'Banco', 'banco', 'Banco', 0, 0)")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor runs before every test. It
    ''' starts the program on Db again because the connection string that Start sets is global, and
    ''' other test classes point it at their own databases.
    ''' </summary>
    Public Sub New()
        Assert.True(Start(Db))
    End Sub

    ''' <summary>
    ''' Sets the code box and returns whatever Validar returns. Validar can rewrite the box, so
    ''' callers read TxtCodigo.Text afterwards to see the code it settled on. For example, "999"
    ''' becomes "000999".
    ''' </summary>
    Private Shared Function Code(Frm As FrmWebArt, Text As String) As Boolean
        Frm.TxtCodigo.Text = Text
        Return Frm.TxtCodigo.Validar()
    End Function

    <Fact>
    Public Sub ArticulosWeb_CodeBoxRules_ThenMasterDataShown()
        UI.Run(Sub()
                   Dim Frm = UI.Open(Of FrmWebArt)("Maestros", "Artículos Web")
                   ' UI.Dialogs collects dialogs from every test, so only the entries added after
                   ' this count are compared.
                   Dim First = UI.Dialogs.Count
                   ' No answer is queued for these dialogs, so the harness closes each one as it
                   ' appears. Each entry is "caption|text", and the Split keeps only the caption.
                   Assert.False(Code(Frm, ""))
                   Assert.False(Code(Frm, "12."))
                   ' The code is padded to six digits before the lookup fails, as the next
                   ' assertion shows.
                   Assert.False(Code(Frm, "999"))
                   Assert.Equal("000999", Frm.TxtCodigo.Text)
                   Assert.Equal({"Datos requeridos", "Datos requeridos", "El artículo no existe"}, UI.Dialogs.Skip(First).Select(Function(d) d.Split("|"c)(0)))

                   ' A barcode is accepted in place of a code and resolves to the article that
                   ' carries it, here 000123.
                   Assert.True(Code(Frm, "8412345678905"))
                   Assert.Equal("000123", Frm.TxtCodigo.Text)
                   ' A seven-character entry also settles on 000123, which is its first six
                   ' characters.
                   Assert.True(Code(Frm, "0001239"))
                   Assert.Equal("000123", Frm.TxtCodigo.Text)
                   Assert.True(Code(Frm, "124"))
                   Assert.Equal("000124", Frm.TxtCodigo.Text)
                   Assert.Equal("Silla", Frm.TxtNombre.Text)
                   ' Loading 123 after 124 must replace every field. Each id stored on the article
                   ' is shown next to the name looked up from its own table.
                   Assert.True(Code(Frm, "123"))
                   Assert.Equal({"Mesa de roble", "000001", "Muebles", "000002", "Mesas", "000003", "Roble", "000004", "Acme"},
                                {Frm.TxtNombre.Text, Frm.TxtFamilia.Text, Frm.TxtNombreFamilia.Text, Frm.TxtSubFamilia.Text, Frm.TxtNombreSubFamilia.Text,
                                 Frm.TxtTipo.Text, Frm.TxtNombreTipo.Text, Frm.TxtMarca.Text, Frm.TxtNombreMarca.Text})
                   Frm.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Items are found by their Name key, such as "TsSave", not by their Text. The cast to
    ''' BaseWindow is what exposes MainStrip.
    ''' </summary>
    Private Shared Sub Click(Frm As Form, Item As String)
        CType(Frm, BaseWindow).MainStrip.Items(Item).PerformClick()
    End Sub

    ''' <summary>
    ''' Joins the saved columns with "|" so a whole row compares as one string. The result is
    ''' Nothing when no WEB_ART row exists for Id, because ExecuteScalar returns Nothing and ?.
    ''' passes it on. If any column is NULL, the + concatenation yields DBNull, which gives ""
    ''' instead.
    ''' </summary>
    Private Shared Function Row(Id As String) As String
        Return Sql(Db, "SELECT Nombre + '|' + Link + '|' + MetaDescription + '|' + CAST(NoActualizar AS nvarchar) + '|' + CAST(Posicion AS nvarchar) + '|' + Cabecera + '|' + Descripcion FROM EMP001.WEB_ART WHERE ID = @ID", New SqlParameter("@ID", Id))?.ToString()
    End Function

    <Fact>
    Public Sub ArticulosWeb_EditSave_RefusesEmptyAndDuplicateLinks_ThenLoadsAgain()
        UI.Run(Sub()
                   Dim Frm = UI.Open(Of FrmWebArt)("Maestros", "Artículos Web")
                   Assert.True(Code(Frm, "123"))
                   ' Typing the web name fills the link. "Mesa Nórdica" is lowered, its accent is
                   ' mapped, and the space becomes a hyphen.
                   Frm.TxtNombreWeb.Text = "Mesa Nórdica"
                   Assert.Equal("mesa-nordica", Frm.TxtLink.Text)

                   ' A blank link is refused through the ErrorProvider rather than a dialog.
                   Frm.TxtLink.Text = " "
                   Click(Frm, "TsSave")
                   Assert.Equal("Debe proporcionar una URL Amigable.", Frm.ErrorProvider.GetError(Frm.TxtLink))
                   ' "Banco" clashes with the link 'banco' that 000125 already holds.
                   Frm.TxtLink.Text = "Banco"
                   Click(Frm, "TsSave")
                   Assert.Equal("La URL amigable que ha proporcionado está duplicada.", Frm.ErrorProvider.GetError(Frm.TxtLink))
                   ' Neither refused save wrote a row for 000123.
                   Assert.Null(Row("000123"))

                   ' The link is normalised again on save. The double space still collapses to one
                   ' hyphen, giving mesa-nordica.
                   Frm.TxtLink.Text = "Mesa  Nórdica"
                   Frm.TxtMetaDescription.Text = "Mesa nórdica de roble"
                   Frm.ChkNoActualizar.Checked = True
                   Frm.TxtPosicion.Value = 7
                   Frm.HtmlCabecera.HTMLValue = "<b>Cabecera</b>"
                   Frm.HtmlDescripción.HTMLValue = "<p>Descripción</p>"
                   Click(Frm, "TsSave")
                   ' NoActualizar is saved as 1 and Posicion as 7, and both HTML fields are saved
                   ' as set.
                   Assert.Equal("Mesa Nórdica|mesa-nordica|Mesa nórdica de roble|1|7|<b>Cabecera</b>|<p>Descripción</p>", Row("000123"))

                   ' Focus is moved away from the code box first, so the next assertions show that
                   ' clearing puts it back there.
                   Frm.TxtNombreWeb.Select()
                   Click(Frm, "TsClear")
                   Assert.Equal({"", "", "", "False", ""}, {Frm.TxtCodigo.Text, Frm.TxtNombreWeb.Text, Frm.TxtLink.Text, Frm.ChkNoActualizar.Checked.ToString(), Frm.HtmlCabecera.HTMLValue})
                   Assert.All({Frm.TxtNombre, Frm.TxtFamilia, Frm.TxtNombreFamilia, Frm.TxtSubFamilia, Frm.TxtNombreSubFamilia, Frm.TxtTipo, Frm.TxtNombreTipo, Frm.TxtMarca, Frm.TxtNombreMarca}, Sub(Box) Assert.Equal("", Box.Text))
                   Assert.Same(Frm.TxtCodigo, Frm.ActiveControl)
                   ' The editors stay disabled until an article is loaded again.
                   Assert.False(Frm.HtmlCabecera.Enabled)
                   ' Article 124 has no web row. Focus is then moved off the code box before 123
                   ' is loaded, so the reload is checked with focus elsewhere.
                   Assert.True(Code(Frm, "124"))
                   Assert.Equal("Silla", Frm.TxtNombre.Text)
                   Frm.TxtLink.Select()
                   Assert.Same(Frm.TxtLink, Frm.ActiveControl)
                   Assert.True(Code(Frm, "123"))
                   ' Every value saved above loads back, with the check box as "True" and the
                   ' position as "7".
                   Assert.Equal({"Mesa Nórdica", "mesa-nordica", "Mesa nórdica de roble", "True", "7", "<b>Cabecera</b>", "<p>Descripción</p>"},
                                {Frm.TxtNombreWeb.Text, Frm.TxtLink.Text, Frm.TxtMetaDescription.Text, Frm.ChkNoActualizar.Checked.ToString(), Frm.TxtPosicion.Value.ToString(), Frm.HtmlCabecera.HTMLValue, Frm.HtmlDescripción.HTMLValue})
                   Frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ArticulosWeb_LabelsCollapseAndRestoreTheEditors()
        UI.Run(Sub()
                   Dim Frm = UI.Open(Of FrmWebArt)("Maestros", "Artículos Web")
                   ' Reports the heights of rows 4 and 6 of the layout, which hold the header and
                   ' description editors, as "header/description".
                   Dim Heights = Function() $"{Frm.MainLayout.RowStyles(4).Height}/{Frm.MainLayout.RowStyles(6).Height}"
                   ' Label has no PerformClick, so its protected OnClick is invoked through
                   ' reflection to raise Click.
                   Dim ClickLabel = Sub(Lbl As Label) GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Lbl, {EventArgs.Empty})
                   ' Trace: clicking the header label while both editors show collapses the
                   ' description (50/0). Clicking the description label restores both (50/50).
                   ' Clicking it again collapses the header (0/50), and the header label then
                   ' restores both.
                   ClickLabel(Frm.LblCabecera)
                   Assert.Equal("50/0", Heights())
                   ClickLabel(Frm.LblDescripcion)
                   Assert.Equal("50/50", Heights())
                   ClickLabel(Frm.LblDescripcion)
                   Assert.Equal("0/50", Heights())
                   ClickLabel(Frm.LblCabecera)
                   Assert.Equal("50/50", Heights())
                   Frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ArticulosWeb_F8_OpensTheArticleForm_InATab()
        UI.Run(Sub()
                   Dim Frm = UI.Open(Of FrmWebArt)("Maestros", "Artículos Web")
                   Assert.True(Code(Frm, "123"))
                   Dim Key As New Message
                   ' ProcessCmdKey is protected, so it is invoked through reflection with an empty
                   ' Message and F8, the way a key press would reach it.
                   GetType(FrmWebArt).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm, {Key, Keys.F8})
                   ' The article form opens as the selected tab in the same tab strip as this
                   ' form.
                   Dim Tab = Mabo.WinForms.TabWindows.GetTabFromForm(Frm).Parent.SelectedTab
                   Dim Articulo = Assert.IsType(Of Milevel.WebLink.FrmArticulos)(CType(Tab, Mabo.WinForms.TabWindows.Tab).Form)
                   Assert.Equal("000123", Articulo.IDTextBox.Text)
                   Assert.Equal("Mesa de roble", UI.Find(Of TextBox)(Articulo, "TxtNombre").Text)
                   Articulo.Close()
                   Frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Articulos_WebLinkButton_OnlyForWebArticles_OpensArticulosWeb()
        UI.Run(Sub()
                   Dim Frm = UI.Open(Of Milevel.WebLink.FrmArticulos)("Maestros", "Artículos")
                   ' The WebLink button is found by its Text.
                   Dim WebLink = Frm.MainStrip.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "WebLink")
                   Frm.IDTextBox.Text = "124"
                   Assert.True(Frm.IDTextBox.Validar())
                   Assert.Equal("Silla", UI.Find(Of TextBox)(Frm, "TxtNombre").Text)
                   ' Article 124 has no WEB_ART row, so the button stays disabled. Article 125 has
                   ' one, so the button is enabled.
                   Assert.False(WebLink.Enabled)
                   Frm.IDTextBox.Text = "125"
                   Assert.True(Frm.IDTextBox.Validar())
                   Assert.True(WebLink.Enabled)
                   WebLink.PerformClick()
                   Dim Tab = CType(Mabo.WinForms.TabWindows.GetTabFromForm(Frm).Parent.SelectedTab, Mabo.WinForms.TabWindows.Tab)
                   Dim Web = Assert.IsType(Of FrmWebArt)(Tab.Form)
                   ' The web form opens in a new tab already loaded with 125 and its stored name
                   ' and link.
                   Assert.Equal({"000125", "Banco", "banco"}, {Web.TxtCodigo.Text, Web.TxtNombreWeb.Text, Web.TxtLink.Text})
                   Web.Close()
                   Frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Tickets_AfterASave_TheFormIsEmpty()
        UI.Run(Sub()
                   Dim Frm = UI.Open(Of Milevel.WebLink.FrmTickets)("TPV", "Tickets")
                   Frm.TxtArticulo.Text = "000123"
                   Frm.TxtCantidad.Value = 2
                   Frm.CmdSave.PerformClick()
                   ' After a save the form is reset to an empty article and a quantity of 0.
                   Assert.Equal({"", "0"}, {Frm.TxtArticulo.Text, Frm.TxtCantidad.Value.ToString()})
                   Frm.Close()
               End Sub)
        ' This runs after the UI work has finished. It is the only test in this class that writes
        ' tickets, so the sum is exactly the quantity of this one save.
        Assert.Equal(2D, CDec(Sql(Db, "SELECT SUM(Cantidad) FROM EMP001.Tickets WHERE Articulo = '000123'")))
    End Sub

End Class
