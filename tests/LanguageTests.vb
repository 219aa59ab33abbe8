' The XML language files, their values and the language drop-down.
Public Class LanguageTests

    <Fact>
    Public Sub LanguageFilesLoadAndGiveTheirValues()
        Dim AI As ApplicationInformation = MakeAI()
        ' The sort makes the comparison independent of the order in which the files load.
        Assert.Equal({"Deutsch", "English"}, AI.Languages.Select(Function(L) L.DisplayName).OrderBy(Function(N) N).ToArray())
        ' The expected value shows that the German file is current right after MakeAI.
        Assert.Equal("Benutzer:", AI.CurrentLanguage.GetValue("LoginBezirk", "label4"))
        ' A missing key and a missing section give the same marker text, not an exception.
        Assert.Equal("KEY NOT FOUND", AI.CurrentLanguage.GetValue("LoginBezirk", "missing"))
        Assert.Equal("KEY NOT FOUND", AI.CurrentLanguage.GetValue("Missing", "label4"))
        Assert.Contains("German (Germany)", AI.CurrentLanguage.OSLanguages)
    End Sub

    <Fact>
    Public Sub FileOfAnotherVersionIsRefused()
        Dim OldFile As String = Path.Combine(NewFolder(), "Old.ftl")
        ' A copy of the English file with only its version attribute changed to 1.0 must be
        ' refused by the constructor.
        File.WriteAllText(OldFile, File.ReadAllText(Path.Combine(BinDir, "LANG", "English.ftl")).Replace("LanguageVersion=""2.0""", "LanguageVersion=""1.0"""))
        Assert.ThrowsAny(Of Exception)(Function() New Language.LanguageFile(OldFile, MakeAI()))
    End Sub

    <Fact>
    Public Sub DropDownListsEveryLanguageAndChoosingOneSwitches()
        Dim AI As ApplicationInformation = MakeAI()
        Dim Changes As Integer = 0
        AddHandler AI.LanguageChanged, Sub() Changes += 1
        Dim Button As New KryptonDropButton
        AI.CurrentLanguage.AddLanguageDropDownButton(Button)
        Dim Items As List(Of KryptonContextMenuItem) = Button.KryptonContextMenu.Items(0).Items
        Assert.Equal(AI.Languages.Count, Items.Count)
        ' Every entry carries a 16 by 16 image.
        Assert.All(Items, Sub(Item) Assert.Equal(New Size(16, 16), Item.Image.Size))
        Assert.Equal("Deutsch", Button.Text)
        Items.First(Function(Item) Item.Text = "English").PerformClick()
        Assert.Equal("English", AI.CurrentLanguage.DisplayName)
        Assert.Equal("English", Button.Text)
        ' One click must raise LanguageChanged exactly once and update the button text.
        Assert.Equal(1, Changes)
        Assert.Equal("User:", AI.CurrentLanguage.GetValue("LoginBezirk", "label4"))
    End Sub

End Class
