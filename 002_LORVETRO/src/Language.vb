' Loads one language's UI text from an XML file into named categories of named items, and connects
' the loaded languages to a Krypton drop-down button for switching between them. The constructor
' reads header attributes from a single node, rejects any file not marked as version 2.0, and then
' builds the categories from that node's child elements. GetValue finds a text by category name
' and item name. AddLanguageDropDownButton builds a menu in which each item carries its button in
' Tag. A click then finds the language with the same display name, makes it current on the shared
' ApplicationInformation, refreshes the button and raises LanguageChanged.
Imports System.Xml
Imports ComponentFactory.Krypton.Toolkit

Public Class Language
    Public Class Category
        Public Name As String
        Public Items As List(Of Item)
    End Class
    Public Class Item
        Public Name As String
        Public Value As String
    End Class
    Public Class LanguageFile
        Public OSLanguages As List(Of String)
        Public IconIndex As Int32
        Public Author As String
        Public DisplayName As String
        Public FileName As String
        Public Categories As List(Of Category)
        Public AI As ApplicationInformation
        Public Event LanguageChanged()
        Public Sub New(ByVal FileName As String, ByVal ApplicationInformation As ApplicationInformation)
            AI = ApplicationInformation
            Dim Document As New XmlDocument()
            Document.Load(FileName)
            ' The header is the first child of the document's second top-level node, so the file
            ' needs some node, such as an XML declaration, before its root element.
            Dim Node As XmlNode = Document.ChildNodes(1).ChildNodes(0)
            Dim OSLanguagesString As String = ""
            Dim LanguageVersion As String = ""
            For Each Attribute As XmlAttribute In Node.Attributes
                If Attribute.Name = "Author" Then Author = Attribute.InnerText
                If Attribute.Name = "DisplayName" Then DisplayName = Attribute.InnerText
                If Attribute.Name = "LanguageVersion" Then LanguageVersion = Attribute.InnerText
                ' Convert.ToInt16 throws on text that is not a number and on values outside the
                ' Int16 range, even though the field is an Int32.
                If Attribute.Name = "IconIndex" Then IconIndex = Convert.ToInt16(Attribute.InnerText)
                If Attribute.Name = "OSLanguages" Then OSLanguagesString = Attribute.InnerText
            Next
            ' If the LanguageVersion attribute is missing, the value stays an empty string, so the
            ' file is rejected here as well.
            If LanguageVersion <> "2.0" Then
                Throw New Exception("")
            End If
            OSLanguages = New List(Of String)()
            For Each OSLanguage As String In OSLanguagesString.Split(";"c)
                ' Empty segments and segments made only of "!" are skipped, and the other entries
                ' keep any "!" they contain; for example "de;!;!en;" gives "de" and "!en".
                If OSLanguage.Replace("!", "") = "" Then Continue For
                OSLanguages.Add(OSLanguage)
            Next
            Categories = New List(Of Category)()
            For Each CategoryNode As XmlNode In Node.ChildNodes
                ' Only element children become categories, so comments and whitespace between them
                ' are ignored. Each category's name is taken from its first attribute, whatever
                ' that attribute is called.
                If CategoryNode.NodeType <> XmlNodeType.Element Then Continue For
                Dim NewCategory As New Category()
                NewCategory.Name = CategoryNode.Attributes(0).InnerText
                NewCategory.Items = New List(Of Item)()
                ' Item children are not filtered by node type, so an XML comment inside a category
                ' becomes an item named "#comment".
                For Each ItemNode As XmlNode In CategoryNode.ChildNodes
                    Dim NewItem As New Item()
                    NewItem.Name = ItemNode.Name
                    NewItem.Value = ItemNode.InnerText
                    NewCategory.Items.Add(NewItem)
                Next
                Categories.Add(NewCategory)
            Next
            ' Visual Basic ignores case, so Filename is the constructor parameter, and Me is
            ' needed because that parameter hides the field.
            Me.FileName = Filename
        End Sub
        ''' <summary>
        ''' Indexes 0 to 27 map to flag resources in order. Any other index reaches the end of the
        ''' function and returns Nothing.
        ''' </summary>
        Public Function GetBitmap() As Bitmap
            If IconIndex = 0 Then
                Return My.Resources._01Austria
            ElseIf IconIndex = 1 Then
                Return My.Resources._02Belgium
            ElseIf IconIndex = 2 Then
                Return My.Resources._03Bulgaria
            ElseIf IconIndex = 3 Then
                Return My.Resources._04Cyprus
            ElseIf IconIndex = 4 Then
                Return My.Resources._05CzechRepublic
            ElseIf IconIndex = 5 Then
                Return My.Resources._06Denmark
            ElseIf IconIndex = 6 Then
                Return My.Resources._07Estonia
            ElseIf IconIndex = 7 Then
                Return My.Resources._08EuropeanUnion
            ElseIf IconIndex = 8 Then
                Return My.Resources._09Finland
            ElseIf IconIndex = 9 Then
                Return My.Resources._10France
            ElseIf IconIndex = 10 Then
                Return My.Resources._11Germany
            ElseIf IconIndex = 11 Then
                Return My.Resources._12Greece
            ElseIf IconIndex = 12 Then
                Return My.Resources._13Hungary
            ElseIf IconIndex = 13 Then
                Return My.Resources._14Ireland
            ElseIf IconIndex = 14 Then
                Return My.Resources._15Italy
            ElseIf IconIndex = 15 Then
                Return My.Resources._16Latvia
            ElseIf IconIndex = 16 Then
                Return My.Resources._17Lithuania
            ElseIf IconIndex = 17 Then
                Return My.Resources._18Luxembourg
            ElseIf IconIndex = 18 Then
                Return My.Resources._19Malta
            ElseIf IconIndex = 19 Then
                Return My.Resources._20Netherlands
            ElseIf IconIndex = 20 Then
                Return My.Resources._21Poland
            ElseIf IconIndex = 21 Then
                Return My.Resources._22Portugal
            ElseIf IconIndex = 22 Then
                Return My.Resources._23Romania
            ElseIf IconIndex = 23 Then
                Return My.Resources._24Slovakia
            ElseIf IconIndex = 24 Then
                Return My.Resources._25Slovenia
            ElseIf IconIndex = 25 Then
                Return My.Resources._26Spain
            ElseIf IconIndex = 26 Then
                Return My.Resources._27Sweden
            ElseIf IconIndex = 27 Then
                Return My.Resources._28UnitedKingdom
            End If
        End Function
        ''' <summary>
        ''' Shows the current language on the button and fills its menu with one entry for every
        ''' loaded language, in list order.
        ''' </summary>
        Public Function AddLanguageDropDownButton(ByVal DropDownButton As KryptonDropButton)
            DropDownButton.Text = AI.CurrentLanguage.DisplayName
            DropDownButton.Values.Image = ImageFunctions.ResizeImage(AI.CurrentLanguage.GetBitmap(), 16, 16)
            Dim kcm As New KryptonContextMenu()
            Dim Items As New KryptonContextMenuItems()

            For Each Language As Language.LanguageFile In AI.Languages
                Dim Item As New KryptonContextMenuItem()
                Item.Image = ImageFunctions.ResizeImage(Language.GetBitmap(), 16, 16)
                Item.Text = Language.DisplayName
                ' The button is kept in Tag so that the one shared click handler knows which
                ' button to refresh.
                Item.Tag = DropDownButton
                AddHandler Item.Click, AddressOf FTCIClick
                Items.Items.Add(Item)
            Next
            kcm.Items.Add(Items)
            DropDownButton.KryptonContextMenu = kcm
            ' Turning off the splitter lets the button act as a single drop-down instead of a
            ' split button.
            DropDownButton.Splitter = False
        End Function
        Sub FTCIClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim ContextMenuItem As KryptonContextMenuItem = CType(sender, KryptonContextMenuItem)
            Dim DropDownButton As KryptonDropButton = CType(ContextMenuItem.Tag, KryptonDropButton)
            ' The handler belongs to the LanguageFile that built the menu, so LanguageChanged is
            ' raised on that instance and not on the language that was picked.
            HandleLanguageChange(ContextMenuItem, DropDownButton, AI)
        End Sub
        Function RaiseEventLanguageChanged()
            RaiseEvent LanguageChanged()
        End Function
        Public Function HandleLanguageChange(ByVal ContextMenuItem As KryptonContextMenuItem, ByVal DropDownButton As KryptonDropButton, ByVal AI As ApplicationInformation)
            For Each Language As Language.LanguageFile In AI.Languages
                ' Languages are matched by display name. If two languages share a name, each match
                ' sets the current language and raises the event again, so the last one in the
                ' list wins.
                If Language.DisplayName = ContextMenuItem.Text Then
                    AI.CurrentLanguage = Language
                    DropDownButton.Text = AI.CurrentLanguage.DisplayName
                    DropDownButton.Values.Image = ImageFunctions.ResizeImage(AI.CurrentLanguage.GetBitmap(), 16, 16)
                    RaiseEvent LanguageChanged()
                End If
            Next
        End Function
        ''' <summary>
        ''' Searches in list order. If several categories have the same name, the search goes on
        ''' into the later ones until an item matches.
        ''' </summary>
        Public Function GetValue(ByVal Category As String, ByVal Item As String) As String
            For Each cat As Category In Categories
                If cat.Name = Category Then
                    For Each CategoryItem As Item In cat.Items
                        If CategoryItem.Name = Item Then Return CategoryItem.Value
                    Next
                End If
            Next
            ' A missing key returns this visible text instead of Nothing, so callers always get a
            ' string they can display.
            Return "KEY NOT FOUND"
        End Function
    End Class
End Class
