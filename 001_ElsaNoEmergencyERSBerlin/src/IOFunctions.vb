Imports System.IO

Public Class IOFunctions
    ''' <summary>
    ''' Example: files of 100 and 250 bytes plus a subfolder holding 50 give 400.
    ''' </summary>
    Public Shared Function GetDirectorySize(ByVal path As String, ByVal includeSubDirectories As Boolean) As Long
        Dim s As Long = 0
        If includeSubDirectories Then
            ' Unreadable folders add 0 instead of throwing.
            Try
                Dim subDirectories As String() = Directory.GetDirectories(path)
                For Each d As String In subDirectories
                    s += GetDirectorySize(d, includeSubDirectories)
                Next
            Catch
            End Try
        End If
        ' Separate from the subfolder block, so this folder's files still count when listing
        ' subfolders fails.
        Try
            Dim files As String() = Directory.GetFiles(path)
            For Each f As String In files
                Dim fi As New FileInfo(f)
                ' If one length read throws, later files are skipped; sizes already added are
                ' kept.
                s += fi.Length
            Next
        Catch
        End Try
        Return s
    End Function

    Public Shared Function CountFilesInDirectory(ByVal path As String, ByVal includeSubDirectories As Boolean) As Long
        Dim n As Long = 0
        If includeSubDirectories Then
            Try
                Dim subDirectories As String() = Directory.GetDirectories(path)
                For Each d As String In subDirectories
                    n += CountFilesInDirectory(d, includeSubDirectories)
                Next
            Catch
            End Try
        End If
        Try
            n += Directory.GetFiles(path).Length
        Catch
        End Try
        Return n
    End Function
End Class
