''' <summary>
''' The colour ColorMenu reports with ColorSelected, or offers to a CustomColorDialog handler, which
''' may set another one.
''' </summary>
Public Class ColorSelectedEventArgs
    Inherits EventArgs

    Public Property Color As Color

    Public Sub New(ByVal Color As Color)
        Me.Color = Color
    End Sub

End Class
