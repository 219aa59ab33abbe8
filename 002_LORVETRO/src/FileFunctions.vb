Imports System.IO
Imports System.Security.Cryptography

Public Class FileFunctions

    Public Shared Function GetFormattedSize(ByVal Size As Long) As String

        Dim TextSize As String

        If Size < 1024 Then
            '1 Tausend
            TextSize = GetFormattedLongText(Size, "Bytes")
        ElseIf Size < 1048576 Then
            '1 Million mit fachem 1000
            TextSize = GetFormattedLongText(Math.Round(Size / 1024, 2), "Kilo")
        ElseIf Size < 1073741824 Then
            '1 Milliarde mit sechsfachem 1000
            TextSize = GetFormattedLongText(Math.Round(Size / 1048576, 2), "Mega")
        Else
            '1000 Milliarden mit neunfachem 1000
            TextSize = GetFormattedLongText(Math.Round(Size / 1073741824, 2), "Giga")
        End If

        Return TextSize
    End Function

    Private Shared Function GetFormattedLongText(ByVal Size As Double, ByVal Type As String)
        Dim StrSize As String = Size.ToString
        Dim Separator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        If StrSize.Contains(Separator) Then
            Dim LastPart As String = StrSize.Substring(StrSize.IndexOf(Separator) + 1)

            If LastPart.Length < 2 Then
                StrSize = StrSize & "0"
            End If
        Else
            StrSize = StrSize & Separator & "00"
        End If

        Return StrSize & " " & Type
    End Function

    Public Shared Function GetFileMD5(ByVal Path As String) As String
        Dim ComputedFileHash As String
        Dim FileStream As FileStream
        Dim MD5Provider As MD5
        Dim FileHash As Byte()

        FileStream = File.OpenRead(Path)

        MD5Provider = New MD5CryptoServiceProvider
        FileHash = MD5Provider.ComputeHash(FileStream)

        FileStream.Close()

        ComputedFileHash = BitConverter.ToString(FileHash).Replace("-", "").ToLower

        Return ComputedFileHash

    End Function

    Public Shared Function GetFileSize(ByVal Path As String) As Long
        Dim Info As FileInfo = New FileInfo(Path)
        Return Info.Length
    End Function


    Public Shared Function GetDirectorySize(ByVal path As String, ByVal includeSubDirectories As Boolean) As Long
        Dim totalSize As Long = 0
        If includeSubDirectories Then
            Try
                ' Obtain all files of all subdirectories
                For Each subDirectoryPath As String In Directory.GetDirectories(path)
                    totalSize = totalSize + GetDirectorySize(subDirectoryPath, includeSubDirectories)
                Next subDirectoryPath
            Catch
            End Try
        End If
        Try
            ' Obtain all files of the current directory
            For Each filePath As String In Directory.GetFiles(path)
                Dim info As System.IO.FileInfo = New System.IO.FileInfo(filePath)
                totalSize = totalSize + info.Length
            Next filePath
        Catch
        End Try
        Return totalSize
    End Function

    Public Shared Function CountFilesInDirectory(ByVal path As String, ByVal includeSubDirectories As Boolean) As Long
        Dim totalCount As Long = 0
        If includeSubDirectories Then
            Try
                ' Obtain all files of all subdirectories
                For Each subDirectoryPath As String In Directory.GetDirectories(path)
                    totalCount = totalCount + CountFilesInDirectory(subDirectoryPath, includeSubDirectories)
                Next
            Catch
            End Try
        End If
        Try
            totalCount = totalCount + Directory.GetFiles(path).Length
        Catch
        End Try
        Return totalCount
    End Function

End Class
