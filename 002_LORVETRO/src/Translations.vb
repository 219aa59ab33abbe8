Namespace Translations

    Public Class LanguageStrings

        ''' <summary>The words that a culture's EnglishName contains.</summary>
        Public Class CultureNames
            Public Const English As String = "English"
        End Class

    End Class

End Namespace
