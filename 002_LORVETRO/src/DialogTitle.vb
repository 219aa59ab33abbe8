' Krypton label preset for dialog headings: italic-panel style with dark blue 12-point text, set
' once in the constructor.
Imports System.Windows
Imports System.Drawing
<ToolboxBitmap("C:\Users\Developer\Documents\FTsoftware\Components\Ocelot\LORVETRO.Ocelot.MainLibrary\ComponentImages\DialogTitle.png")> _
Public Class DialogTitle
    Inherits ComponentFactory.Krypton.Toolkit.KryptonLabel

    Public Sub New()
        Me.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.ItalicPanel

        Me.StateNormal.ShortText.Color1 = Drawing.Color.FromArgb(20, 28, 85)
        ' The font family name comes from Language_Get with key GENERAL_FONT, read only at
        ' construction.
        Me.StateNormal.ShortText.Font = New Font(FT_LanguageUnit.Language_Get("GENERAL_FONT"), 12.0F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
    End Sub
End Class
