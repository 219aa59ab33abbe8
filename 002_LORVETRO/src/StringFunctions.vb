Imports System.Text
Imports System.Security.Cryptography

Public Class StringFunctions

    Public Shared Function Base64Decode(ByVal data As String) As String
        Dim utf8encoder As UTF8Encoding = New UTF8Encoding
        Dim utf8decode As Decoder = utf8encoder.GetDecoder
        Dim todecode_byte As Byte() = Convert.FromBase64String(data)
        Dim charlen As Integer = utf8decode.GetCharCount(todecode_byte, 0, todecode_byte.Length)
        Dim decoded_char(charlen - 1) As Char
        utf8decode.GetChars(todecode_byte, 0, todecode_byte.Length, decoded_char, 0)
        Dim decodedata As New String(decoded_char)
        Return decodedata
    End Function

    Public Shared Function Base64Encode(ByVal data As String) As String
        Dim encData_byte(data.Length - 1) As Byte
        encData_byte = System.Text.Encoding.UTF8.GetBytes(data)
        Dim encodedData As String = Convert.ToBase64String(encData_byte)
        Return encodedData
    End Function

    Public Shared Function MD5StringHash(ByVal strString As String) As String
        ' Encode Password and convert to byte array
        Dim Hash As New Security.Cryptography.MD5CryptoServiceProvider
        Dim HashChars As String = ""
        Dim NumArray() As Byte = Text.Encoding.ASCII.GetBytes(strString)
        Dim Result As Byte() = Hash.ComputeHash(NumArray)
        ' Loop through each byte of the binary string and create equivalent hexidecimal string
        For I As Integer = 0 To Result.Length - 1
            Dim Value As String = Hex(Result(I))
            ' Add value to new string with hash chars
            If Len(Value) = 1 Then
                HashChars = HashChars & "1" & Value
            Else
                HashChars = HashChars & Value
            End If
        Next
        ' Return the MD5 password
        MD5StringHash = HashChars
    End Function

    Public Shared Function GenerateRandomString(ByVal MinLength As Integer, ByVal MaxLength As Integer, Optional ByVal SpecialChars As Boolean = True)
        Dim returnstring As String = NewPassword(MinLength, MaxLength, SpecialChars)

        Do Until returnstring.Length >= MinLength
            returnstring += NewPassword(MinLength, MaxLength, SpecialChars)
        Loop

        Return returnstring
    End Function

    Private Shared Function NewPassword(ByVal MinLength As Integer, ByVal MaxLength As Integer, Optional ByVal SpecialChars As Boolean = True)
        Dim CharacterPool As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789"
        If SpecialChars = True Then
            CharacterPool &= "!?€@#+-\/&%$§°*=()"
        End If

        Dim Length As Integer = 0
        Dim Count As Integer = SecureNext(MinLength, MaxLength)
        Dim Text As String = ""

        Do Until Length >= Count
            Dim find As Integer = SecureNext(0, CharacterPool.Length)
            Text &= CharacterPool.Substring(find, 1)
            Length = Length + 1
        Loop

        Return Text
    End Function

    Private Shared Function SecureNext(ByVal MinValue As Integer, ByVal MaxValue As Integer) As Integer
        If MaxValue <= MinValue Then Return MinValue
        Dim Range As Long = CLng(MaxValue) - MinValue
        Dim Limit As Long = (4294967296L \ Range) * Range
        Dim Buffer(3) As Byte
        Dim Value As Long
        Using Rng As New RNGCryptoServiceProvider
            Do
                Rng.GetBytes(Buffer)
                Value = BitConverter.ToUInt32(Buffer, 0)
            Loop While Value >= Limit
        End Using
        Return CInt(MinValue + (Value Mod Range))
    End Function

    Public Shared Function Encrypt(ByVal Text As String)
        Dim Encrypted As String = ""
        Dim NewText As String
        For i As Integer = 1 To Len(Text)
            NewText = Asc(Mid$(Text, i, 1)) Xor 121
            NewText = Chr(NewText)
            Encrypted = Encrypted & NewText
        Next i
        Return Encrypted
    End Function

End Class
