' Adds a separator and an "Artículos Web" entry to the masters menu of the start form, which opens
' FrmWebArt with no report.
Imports MGS.Windows.Components
Imports MGS.Windows.Oficinas.ControlVentas

Public Class FrmInicio
    Inherits MGS.Windows.FrmInicio

    Private MnuWebArt As AutomatedMenuItem

    Public Sub New()
        MnuMaestros.DropDownItems.Add("-")

        MnuWebArt = New AutomatedMenuItem
        MnuWebArt.Form = GetType(FrmWebArt)
        MnuWebArt.Name = "MnuWebArt"
        MnuWebArt.Report = Nothing
        MnuWebArt.Size = New System.Drawing.Size(219, 22)
        MnuWebArt.Text = "Artículos Web"
        MnuMaestros.DropDownItems.Add(MnuWebArt)
    End Sub
End Class
