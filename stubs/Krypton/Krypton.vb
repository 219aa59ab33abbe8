' Stand-in for the Krypton toolkit (ComponentFactory.Krypton.Toolkit), which no registry serves here.
' Only the controls and members that the launcher and LORVETRO use, as plain Windows Forms controls:
' Values.Text is the text shown, Values.Image the image shown; palette and style settings are kept but not drawn.

Public Enum ButtonStyle
    Standalone
    LowProfile
End Enum

Public Enum LabelStyle
    NormalControl
    BoldControl
    ItalicControl
    NormalPanel
    BoldPanel
    ItalicPanel
    TitleControl
    TitlePanel
End Enum

Public Enum KryptonLinkBehavior
    AlwaysUnderline
    HoverUnderline
    NeverUnderline
End Enum

Public Enum PaletteModeManager
    ProfessionalSystem
    Office2007Blue
    Office2010Silver
End Enum

Public Enum PaletteRelativeAlign
    Inherit
    Near
    Center
    Far
End Enum

Public Enum PaletteTextTrim
    Inherit
    Hide
    Character
    Word
End Enum

Public Enum InheritBool
    Inherit
    [True]
    [False]
End Enum

Public Enum PaletteBackStyle
    PanelClient
End Enum

Public Enum PaletteImageStyle
    Inherit
End Enum

''' <summary>The content of a control: its text and image are the control's own.</summary>
Public Class ContentValues
    Private ReadOnly Owner As Object

    Public Sub New(Owner As Object)
        Me.Owner = Owner
    End Sub

    Public Property Text As String
        Get
            Return Owner.Text
        End Get
        Set(value As String)
            Owner.Text = value
        End Set
    End Property

    Public Property Image As Image
        Get
            Return Owner.Image
        End Get
        Set(value As Image)
            Owner.Image = value
        End Set
    End Property
End Class

''' <summary>Text settings: the font and first colour go to the control.</summary>
Public Class PaletteText
    Private ReadOnly Owner As Control

    Public Sub New(Owner As Control)
        Me.Owner = Owner
    End Sub

    Public Property TextH As PaletteRelativeAlign
    Public Property Trim As PaletteTextTrim

    Public Property Color1 As Color
        Get
            Return Owner.ForeColor
        End Get
        Set(value As Color)
            Owner.ForeColor = value
        End Set
    End Property

    Public Property Font As Font
        Get
            Return Owner.Font
        End Get
        Set(value As Font)
            Owner.Font = value
        End Set
    End Property
End Class

Public Class PaletteContent
    Public Property Draw As InheritBool
End Class

Public Class PaletteState
    Public ReadOnly Property ShortText As PaletteText
    Public ReadOnly Property Content As New PaletteContent
    Public Property Image As Image
    Public Property ImageStyle As PaletteImageStyle

    Public Sub New(Owner As Control)
        ShortText = New PaletteText(Owner)
    End Sub
End Class

Public Class KryptonManager
    Inherits Component

    Public Sub New(Container As IContainer)
        Container.Add(Me)
    End Sub

    Public Property GlobalPaletteMode As PaletteModeManager
End Class

Public Class KryptonPanel
    Inherits Panel
    Implements ISupportInitialize

    Public ReadOnly Property StateCommon As New PaletteState(Me)
    Public Property PanelBackStyle As PaletteBackStyle

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class KryptonLabel
    Inherits Label

    Public ReadOnly Property Values As New ContentValues(Me)
    Public ReadOnly Property StateCommon As New PaletteState(Me)
    Public ReadOnly Property StateNormal As New PaletteState(Me)
    Public Property LabelStyle As LabelStyle

    Public Sub New()
        AutoSize = True
    End Sub
End Class

Public Class KryptonWrapLabel
    Inherits Label
End Class

Public Class KryptonLinkLabel
    Inherits LinkLabel

    Public ReadOnly Property Values As New ContentValues(Me)
    Public Property LinkBehavior As KryptonLinkBehavior

    Public Sub New()
        AutoSize = True
    End Sub
End Class

Public Class KryptonButton
    Inherits Button

    Public ReadOnly Property Values As New ContentValues(Me)
    Public Property ButtonStyle As ButtonStyle
End Class

''' <summary>A button that opens its context menu below itself when clicked.</summary>
Public Class KryptonDropButton
    Inherits KryptonButton

    Public ReadOnly Property StateCommon As New PaletteState(Me)
    Public Property KryptonContextMenu As KryptonContextMenu
    ''' <summary>
    ''' Splitter is kept but never read: every click on the button opens the menu, whereas in
    ''' Krypton a split drop button raises Click from its main part and shows the menu only from the
    ''' arrow part.
    ''' </summary>
    Public Property Splitter As Boolean = True

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        If KryptonContextMenu IsNot Nothing Then KryptonContextMenu.Show(Me, New Point(0, Height))
    End Sub
End Class

Public Class KryptonRadioButton
    Inherits RadioButton

    Public ReadOnly Property Values As New ContentValues(Me)
End Class

Public Class KryptonTextBox
    Inherits TextBox
End Class

Public Class KryptonRichTextBox
    Inherits RichTextBox
End Class

Public Class KryptonContextMenu
    Inherits Component

    Public ReadOnly Property Items As New List(Of KryptonContextMenuItems)

    Public Sub Show(Control As Control, Location As Point)
        Dim Strip As New ContextMenuStrip
        For Each Group As KryptonContextMenuItems In Items
            For Each Item As KryptonContextMenuItem In Group.Items
                Dim Current As KryptonContextMenuItem = Item
                Strip.Items.Add(Item.Text, Item.Image, Sub() Current.PerformClick())
            Next
        Next
        Strip.Show(Control, Location)
    End Sub
End Class

Public Class KryptonContextMenuItems
    Inherits Component

    Public ReadOnly Property Items As New List(Of KryptonContextMenuItem)
End Class

Public Class KryptonContextMenuItem
    Inherits Component

    Public Property Text As String
    Public Property Image As Image
    Public Property Tag As Object
    Public Event Click As EventHandler

    Public Sub PerformClick()
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub
End Class
