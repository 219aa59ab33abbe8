Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

<ToolboxBitmap("C:\Users\Pellera\Documents\TallaLia\Components\Ocelot\FT.Ocelot.MainLibrary\ComponentImages\DialogButtonBarPanel.png")>
Public Class DialogButtonBarPanel
    Inherits Panel

#Region "Overrides"

    Private Sub DialogButtonBarPanel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        e.Graphics.DrawRectangle(New Pen(Color.FromArgb(255, 223, 223, 223)), New Rectangle(0, 0, Me.Width, 1))
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(255, 240, 240, 240)), New Rectangle(0, 1, Me.Width, Me.Height - 1))
    End Sub

#End Region

End Class
