Namespace Translations

    Public Class LanguageStrings

        ''' <summary>The words that a culture's EnglishName contains.</summary>
        Public Class ServerNames
            Public Const English As String = "English"
        End Class

    End Class

End Namespace
