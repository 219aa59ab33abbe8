''' <summary>
''' Texts and settings that LORVETRO's own controls read from its resources (My Project\Resources.resx).
''' </summary>
Public Class FT_LanguageUnit

    ''' <summary>Returns the string stored under the key, e.g. GENERAL_FONT, the font family of the dialog titles.</summary>
    Public Shared Function Language_Get(ByVal Key As String) As String
        Return My.Resources.ResourceManager.GetString(Key)
    End Function

End Class
