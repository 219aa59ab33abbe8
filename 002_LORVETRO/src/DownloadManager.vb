Imports System.IO
Imports System.Net

Public Class DownloadManager

    Public Shared Function DownloadFileToAppDir(ByVal ApplicationInfo As ApplicationInformation, ByVal FileURL As String) As String
        Dim Random As System.Random = New System.Random
        Dim Name = ApplicationInfo.AppDataDir & "\" & Path.GetFileNameWithoutExtension(FileURL) & "^" & DateAndTime.Now.ToShortDateString.Replace("/", "") & DateAndTime.Now.ToLongTimeString.Replace(":", "") & Now.Millisecond.ToString & Random.Next(0, 9999999).ToString & Path.GetExtension(FileURL)
        Dim WebClient As New WebClient
        WebClient.DownloadFile(FileURL, Name)

        Return Name
    End Function

End Class
