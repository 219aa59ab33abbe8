Imports System.Drawing
Imports System.Net
Imports System.IO

Public Class ImageFunctions

    Public Shared Function ResizeImage(ByVal Image As Image, ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Dim ResizedImage As Bitmap = New Bitmap(Width, Height)
        Dim Grfx As Graphics = Graphics.FromImage(ResizedImage)
        Grfx.DrawImage(Image, New Rectangle(0, 0, Width, Height), 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel)
        Grfx.Dispose()
        Return ResizedImage
    End Function


    Public Shared Function GetSize(ByVal Bitmap As Bitmap, ByVal MaxWidthOrHeight As Integer) As Size
        Dim NewWidth As Integer = 0
        Dim NewHeight As Integer = 0

        Dim oldWidth As Integer
        Dim oldHeight As Integer

        If Bitmap.Width > Bitmap.Height Then
            NewWidth = MaxWidthOrHeight
            oldHeight = Bitmap.Height
            NewHeight = oldHeight / (Bitmap.Width / MaxWidthOrHeight)
        Else
            NewHeight = MaxWidthOrHeight
            oldWidth = Bitmap.Width
            NewWidth = oldWidth / (Bitmap.Height / MaxWidthOrHeight)
        End If

        Return New Size(NewWidth, NewHeight)
    End Function

    Public Shared Function LoadImageFromUrl(ByRef URL As String) As Bitmap
        Dim HttpWebRequest As HttpWebRequest = CType(WebRequest.Create(URL), HttpWebRequest)
        Dim HttpWebResponse As HttpWebResponse = CType(HttpWebRequest.GetResponse, HttpWebResponse)
        Dim Image As Image = New Bitmap(Image.FromStream(HttpWebResponse.GetResponseStream))
        HttpWebResponse.Close()
        Return Image
    End Function

    Public Shared Function ResizeImageWithBorder(ByVal Image As Image, ByVal Width As Integer, ByVal Height As Integer, ByVal BorderWidth As Integer) As Bitmap
        Dim newImage As Bitmap = New Bitmap(Width, Height)
        Dim graphics As Graphics = Graphics.FromImage(newImage)
        graphics.DrawImage(Image, New Rectangle(BorderWidth, BorderWidth, Width - 2 * BorderWidth, Height - 2 * BorderWidth), 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel)
        graphics.Dispose()
        Return newImage
    End Function


End Class
