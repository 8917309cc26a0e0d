' Turns clicks on a fixed palette of menu items into a single ColorSelected event that carries the
' chosen Color, so a host subscribes once instead of to every item. Each Ts*_Click handler builds
' a ColorSelectedEventArgs and routes it through the overridable OnColorSelected. The
' TsPersonalizado item first raises CustomColorDialog with a White starting value, then passes the
' args' Color to Tools.Tools.SelectColor and raises ColorSelected with the returned color. When
' the pointer enters ToolMenu or ToolColores, the control takes focus.
Imports System.Windows.Forms
Imports MGS.Windows
Imports System.Drawing


Public Class ColorMenu

    ''' <summary>
    ''' Raised for every palette pick and once at the end of the custom path; subscribers read the
    ''' chosen value from e.Color.
    ''' </summary>
    Public Event ColorSelected(ByVal sender As Object, ByVal e As ColorSelectedEventArgs)
    ''' <summary>
    ''' Every click handler reaches the event only through this method, so an override in a derived
    ''' class changes the behaviour of all palette items and of the custom path at once.
    ''' </summary>
    Protected Overridable Sub OnColorSelected(ByVal e As ColorSelectedEventArgs)
        RaiseEvent ColorSelected(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before Tools.Tools.SelectColor is called; if a handler replaces the args' Color, that
    ''' value becomes the starting color passed to SelectColor.
    ''' </summary>
    Public Event CustomColorDialog(ByVal sender As Object, ByVal e As ColorSelectedEventArgs)

    ''' <summary>
    ''' Kept separate from OnColorSelected so a derived class can alter the starting color without
    ''' affecting ordinary palette picks.
    ''' </summary>
    Protected Overridable Sub OnCustomColorDialog(ByVal e As ColorSelectedEventArgs)
        RaiseEvent CustomColorDialog(Me, e)
    End Sub

    Private Sub TsBlanco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsBlanco.Click
        ' White and Black use the named Color members, while the other items build their color
        ' from an explicit RGB triple.
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.White))
    End Sub

    Private Sub TsNegro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsNegro.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.Black))
    End Sub

    Private Sub TsGrisOscuro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsGrisOscuro.Click
        ' Color.FromArgb with three arguments sets alpha to 255, so every palette color here is
        ' fully opaque.
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(127, 127, 127)))
    End Sub

    Private Sub TsGrisClaro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsGrisClaro.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(195, 195, 195)))
    End Sub

    Private Sub TsLavanda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsLavanda.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(200, 191, 231)))
    End Sub

    Private Sub TsAmarilloClaro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsAmarilloClaro.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(239, 228, 176)))
    End Sub

    Private Sub TsOcre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsOcre.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(136, 0, 21)))
    End Sub

    Private Sub TsRojo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsRojo.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(237, 28, 36)))
    End Sub

    Private Sub TsVerde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsVerde.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(34, 177, 76)))
    End Sub

    Private Sub TsAzul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsAzul.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(0, 162, 232)))
    End Sub

    Private Sub TsAzulMarino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsAzulMarino.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(63, 72, 204)))
    End Sub

    Private Sub TsAmarillo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsAmarillo.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(255, 242, 0)))
    End Sub

    Private Sub TsDorado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsDorado.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(255, 201, 14)))
    End Sub

    Private Sub TsMarron_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsMarron.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(185, 122, 87)))
    End Sub

    Private Sub TsNaranja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsNaranja.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(255, 127, 39)))
    End Sub

    Private Sub TsLima_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsLima.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(181, 230, 29)))
    End Sub

    Private Sub TsRosa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsRosa.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(255, 174, 201)))
    End Sub

    Private Sub TsVioleta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsVioleta.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(163, 73, 164)))
    End Sub

    Private Sub TsTurquesa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsTurquesa.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(153, 217, 234)))
    End Sub

    Private Sub TsAzulGris_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsAzulGris.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(112, 146, 190)))
    End Sub

    Private Sub TsVerdeMilitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsVerdeMilitar.Click
        Me.OnColorSelected(New ColorSelectedEventArgs(Color.FromArgb(112, 106, 10)))
    End Sub

    Private Sub TsPersonalizado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TsPersonalizado.Click
        ' White is the starting color unless a CustomColorDialog subscriber changes it.
        Dim args As New ColorSelectedEventArgs(Color.White)
        ' This must run before SelectColor, because SelectColor is given args.Color, which can
        ' only reflect a subscriber's change after the event has been raised.
        Me.OnCustomColorDialog(args)
        Dim colorSeleccionado As Color = Tools.Tools.SelectColor(args.Color)
        ' A new args object carries the result, and it is raised even when SelectColor returns the
        ' same color it was given.
        Me.OnColorSelected(New ColorSelectedEventArgs(colorSeleccionado))
    End Sub

    ''' <summary>
    ''' Both strips share this handler, so the control takes keyboard focus whenever the pointer
    ''' enters either of them.
    ''' </summary>
    Private Sub FocusOnMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMenu.MouseEnter, _
        ToolColores.MouseEnter
        Me.Focus()
    End Sub

End Class
