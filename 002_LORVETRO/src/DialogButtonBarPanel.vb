' Panel that draws itself as a dialog button bar: a thin top line in a darker color over a lighter
' fill that covers the rest of the panel on every paint.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

<ToolboxBitmap("C:\Users\Pellera\Documents\TallaLia\Components\Ocelot\FT.Ocelot.MainLibrary\ComponentImages\DialogButtonBarPanel.png")>
Public Class DialogButtonBarPanel
    Inherits Panel

#Region "Overrides"

    Private Sub DialogButtonBarPanel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Using disposes the pen and brush after each paint. The fill starts at y=1, leaving row 0
        ' in the line color.
        Using LinePen As New Pen(Color.FromArgb(255, 223, 223, 223)), FillBrush As New SolidBrush(Color.FromArgb(255, 240, 240, 240))
            e.Graphics.DrawRectangle(LinePen, New Rectangle(0, 0, Me.Width, 1))
            e.Graphics.FillRectangle(FillBrush, New Rectangle(0, 1, Me.Width, Me.Height - 1))
        End Using
    End Sub

#End Region

End Class
