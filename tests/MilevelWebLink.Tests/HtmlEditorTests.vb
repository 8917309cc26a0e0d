Imports System.Threading
Imports Milevel.WebLink
Imports Milevel.WebLink.WinFormHtmlEditor

''' <summary>The HTML editor's toolbar (HtmlEditor, ColorMenu) as FrmWebArt holds it.</summary>
Public Class HtmlEditorTests
    ''' <summary>
    ''' An empty started database, since the editor tests need no rows.
    ''' </summary>
    Private Shared ReadOnly Db As String = Seeded()

    Public Sub New()
        Assert.True(Start(Db))
    End Sub

    ''' <summary>FrmWebArt's header editor, holding Html.</summary>
    Private Shared Function Editor(Html As String) As HtmlEditor
        ' Each call opens a new main window and a new FrmWebArt, so every test's editor starts
        ' from its own Html.
        Dim Frm = UI.Open(Of FrmWebArt)("Maestros", "Artículos Web")
        Frm.HtmlCabecera.HTMLValue = Html
        Return Frm.HtmlCabecera
    End Function

    ''' <summary>Selects Length characters of the source from Start and waits until the toolbar follows.</summary>
    Private Shared Sub SelectSource(Ed As HtmlEditor, Start As Integer, Length As Integer)
        ' The selection is made in the source text box, and the toolbar follows it.
        Dim Box = Ed.Wysiwyg.Controls.OfType(Of TextBox).First()
        ' The selection is collapsed first so that each call is a change, even when the same
        ' "mundo" range is selected twice in a row.
        Box.Select(0, 0)
        Box.Select(Start, Length)
        Dim Until = Date.Now.AddSeconds(5)
        ' This runs on the UI thread inside Invoke, so DoEvents pumps messages while waiting. The
        ' wait lasts up to 5 seconds, until the bold button's Enabled matches whether the
        ' selection is non-empty.
        Do While Ed.TsNegrita.Enabled <> (Length > 0) AndAlso Date.Now < Until
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        ' A short extra pump lets the check states and the size box settle after the buttons have
        ' been enabled.
        Application.DoEvents()
        Thread.Sleep(200)
        Application.DoEvents()
    End Sub

    Private Shared Sub SelectText(Ed As HtmlEditor, Text As String)
        ' Uses the first occurrence of Text in the current HTML. A missing text gives -1, and
        ' TextBox.Select throws on a negative start.
        SelectSource(Ed, Ed.HTMLValue.IndexOf(Text), Text.Length)
    End Sub

    <Fact>
    Public Sub Toolbar_IsEnabledOnlyForATextSelection_AndItsChecksFollowIt()
        UI.Run(Sub()
                   Dim Ed = Editor("Hola <b>mundo</b> <i>azul</i>")
                   Dim Buttons = {Ed.TsFontSelector, Ed.TsFontSize, Ed.TsSizeUp, Ed.TsSizeDown, Ed.TsNegrita, Ed.TsCursiva, Ed.TsSubrayado, Ed.TsTachado,
                                  Ed.TsColorFondo, Ed.TsColorTexto, Ed.TsIndent, Ed.TsOutdent, Ed.TsOrderedList, Ed.TsUnorderedList, Ed.TsRemoveFormat}
                   SelectText(Ed, "mundo")
                   Assert.All(Buttons, Sub(b) Assert.True(b.Enabled))
                   ' "mundo" sits inside <b>, so bold is checked and italic is not, and the size
                   ' box shows 12pt.
                   Assert.Equal({True, False, "12pt"}, {Ed.TsNegrita.Checked, Ed.TsCursiva.Checked, Ed.TsFontSize.Text})
                   SelectText(Ed, "azul")
                   Assert.Equal({False, True}, {Ed.TsNegrita.Checked, Ed.TsCursiva.Checked})
                   ' An empty selection at offset 2 disables every button in the list.
                   SelectSource(Ed, 2, 0)
                   Assert.All(Buttons, Sub(b) Assert.False(b.Enabled))
               End Sub)
    End Sub

    <Fact>
    Public Sub Toolbar_EachButtonChangesTheSelectedHtml()
        UI.Run(Sub()
                   Dim Ed = Editor("Hola mundo")
                   ' The text is selected again on every call because each change shifts the
                   ' offsets of "mundo" in the source.
                   Dim Apply = Function(Button As ToolStripItem) As String
                                   SelectText(Ed, "mundo")
                                   Button.PerformClick()
                                   Return Ed.HTMLValue
                               End Function
                   Dim Choose = Function(Box As ToolStripComboBox, Item As String) As String
                                    SelectText(Ed, "mundo")
                                    Box.SelectedItem = Item
                                    ' Setting SelectedItem in code does not raise
                                    ' SelectionChangeCommitted, so the protected raiser is invoked
                                    ' through reflection.
                                    GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box.ComboBox, {EventArgs.Empty})
                                    Return Ed.HTMLValue
                                End Function
                   Assert.Equal("Hola <b>mundo</b>", Apply(Ed.TsNegrita))
                   Assert.Equal("Hola <b><i>mundo</i></b>", Apply(Ed.TsCursiva))
                   Assert.Equal("Hola <b><i><u>mundo</u></i></b>", Apply(Ed.TsSubrayado))
                   Assert.Equal("Hola <b><i><u><s>mundo</s></u></i></b>", Apply(Ed.TsTachado))
                   ' Italic toggles off by removing only its own <i>, and the other tags stay.
                   ' Remove format then strips them all.
                   Assert.Equal("Hola <b><u><s>mundo</s></u></b>", Apply(Ed.TsCursiva))
                   Assert.Equal("Hola mundo", Apply(Ed.TsRemoveFormat))
                   ' Size up goes from the 12pt default to 14pt, and size down returns to 12pt.
                   Assert.Equal("Hola <span style=""font-size: 14pt"">mundo</span>", Apply(Ed.TsSizeUp))
                   Assert.Equal("Hola <span style=""font-size: 12pt"">mundo</span>", Apply(Ed.TsSizeDown))
                   Assert.Equal("Hola <span style=""font-size: 28pt"">mundo</span>", Choose(Ed.TsFontSize, "28pt"))
                   Dim Font = Ed.TsFontSelector.Items(0).ToString()
                   ' The font family is appended to the same span style that already holds the
                   ' size.
                   Assert.Equal($"Hola <span style=""font-size: 28pt; font-family: {Font}"">mundo</span>", Choose(Ed.TsFontSelector, Font))
                   Assert.Equal("Hola mundo", Apply(Ed.TsRemoveFormat))
                   Assert.Equal("Hola <blockquote>mundo</blockquote>", Apply(Ed.TsIndent))
                   Assert.Equal("Hola mundo", Apply(Ed.TsOutdent))
                   Assert.Equal("Hola <div style=""text-align: center"">mundo</div>", Apply(Ed.TsAlignCenter))
                   Assert.Equal("Hola <div style=""text-align: right"">mundo</div>", Apply(Ed.TsAlignRight))
                   Assert.Equal("Hola <div style=""text-align: left"">mundo</div>", Apply(Ed.TsAlignLeft))
                   ' The list is placed inside the alignment div. Ordered replaces unordered, and
                   ' clicking ordered a second time removes the list.
                   Assert.Equal("Hola <div style=""text-align: left""><ul><li>mundo</li></ul></div>", Apply(Ed.TsUnorderedList))
                   Assert.Equal("Hola <div style=""text-align: left""><ol><li>mundo</li></ol></div>", Apply(Ed.TsOrderedList))
                   Assert.Equal("Hola <div style=""text-align: left"">mundo</div>", Apply(Ed.TsOrderedList))
                   ' Queues the answer for the link dialog that TsLink opens. The harness timer
                   ' runs it on that dialog.
                   UI.Expect(Sub(Link)
                                 UI.Find(Of TextBox)(Link, "TxtUrl").Text = "https://shop.example/mundo"
                                 UI.Find(Of Button)(Link, "BtnOk").PerformClick()
                             End Sub)
                   Assert.Equal("Hola <div style=""text-align: left""><a href=""https://shop.example/mundo"">mundo</a></div>", Apply(Ed.TsLink))
               End Sub)
    End Sub

    <Fact>
    Public Sub ColourMenus_ColourTheSelection_WithAPresetOrACustomColourStartingOnTheCurrentOne()
        ' This is set by the dialog answer during the UI work and read only after UI.Run returns.
        Dim Started As Color
        UI.Expect(Sub(Dialog)
                      ' The colour dialog's window is reached through its private "owner" field.
                      ' The answer sets a colour and clicks its private OK button.
                      Dim Picker = CType(Dialog.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dialog), ColorDialog)
                      Started = Picker.Color
                      Picker.Color = Color.FromArgb(10, 20, 30)
                      CType(GetType(ColorDialog).GetField("okButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Picker), Button).PerformClick()
                  End Sub)
        UI.Run(Sub()
                   Dim Ed = Editor("Hola mundo")
                   ' The first drop-down item of each colour button hosts its ColorMenu.
                   Dim Menu = Function(Button As ToolStripDropDownButton) CType(CType(Button.DropDown.Items(0), ToolStripControlHost).Control, ColorMenu)
                   SelectText(Ed, "mundo")
                   Menu(Ed.TsColorFondo).TsRojo.PerformClick()
                   SelectText(Ed, "mundo")
                   Menu(Ed.TsColorTexto).TsAzul.PerformClick()
                   ' The background and text colours end up in one span style, with the background
                   ' first.
                   Assert.Equal("Hola <span style=""background-color: #ED1C24; color: #00A2E8"">mundo</span>", Ed.HTMLValue)
                   SelectText(Ed, "mundo")
                   Menu(Ed.TsColorTexto).TsPersonalizado.PerformClick()
                   ' Only the text colour changes, to the custom 10, 20, 30, written as #0A141E.
                   Assert.Equal("Hola <span style=""background-color: #ED1C24; color: #0A141E"">mundo</span>", Ed.HTMLValue)
               End Sub)
        ' The picker opened on the current text colour, 0, 162, 232, which is the #00A2E8 set by
        ' the blue preset.
        Assert.Equal(Color.FromArgb(0, 162, 232).ToArgb(), Started.ToArgb())
    End Sub

End Class
