''' <summary>
''' A split button that can show a checked state by painting a vertical gradient and border behind
''' its button area, then letting the normal paint draw over it.
''' </summary>
Public Class CheckedToolStripSplitButton : Inherits ToolStripSplitButton
    Private _Checked As Boolean

    <DebuggerStepThrough>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The checked look is painted first, so the base paint draws the image and text over it.
        If Me.Checked Then
            Dim rc As Rectangle = Me.ButtonBounds
            Using brush As New System.Drawing.Drawing2D.LinearGradientBrush(rc, ProfessionalColors.ButtonCheckedGradientBegin, ProfessionalColors.ButtonCheckedGradientEnd, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(brush, rc)
            End Using
            ' DrawRectangle draws one pixel past the rectangle's height, so shrinking it keeps the
            ' bottom border inside the button bounds.
            rc.Height -= 1
            Using pen As New Pen(ProfessionalColors.ButtonSelectedHighlightBorder)
                e.Graphics.DrawRectangle(pen, rc)
            End Using
        End If

        MyBase.OnPaint(e)
    End Sub

    Property Checked As Boolean
        Get
            Return _Checked
        End Get
        Set(value As Boolean)
            _Checked = value
            ' Repaints so the checked look changes immediately, even when the same value is set
            ' again.
            Me.Invalidate()
        End Set
    End Property

End Class
