' Clears the name box's error when it validates; only a NotNullable failure shows one.
Imports Mabo.WinForms

Public Class FrmFamilias
    Private Sub TxtNombre_Validated(sender As Object, e As EventArgs) Handles TxtNombre.Validated
        ErrorProvider.SetError(TxtNombre, Nothing)
    End Sub

    Private Sub TxtNombre_ValidationFails(sender As Object, e As ValidationFailsEventArgs) Handles TxtNombre.ValidationFails
        Select Case e.FailReason
            Case ValidationFailsReason.NotNullable
                ' A padding of minus the icon width minus 2 (for example -18 for a 16-pixel icon)
                ' pulls the icon over the box.
                ErrorProvider.SetIconPadding(TxtNombre, ErrorProvider.Icon.Width * -1 - 2)
                ErrorProvider.SetError(TxtNombre, "El Nombre de la familia es obligatorio.")
        End Select
    End Sub
End Class
