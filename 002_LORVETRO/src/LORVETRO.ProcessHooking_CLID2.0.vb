''' <summary>
''' Declares five gdi32.dll entry points, passing handles and coordinates as 32-bit integers. They
''' create a memory device context and a compatible bitmap, select an object into a context,
''' block-copy pixels between contexts with a raster operation, and read one pixel's colour.
''' </summary>
Public Class ProcessHooking
    Public Declare Function CreateCompatibleDC Lib "gdi32.dll" (ByVal hDC As Int32) As Int32
    Public Declare Function SelectObject Lib "gdi32.dll" (ByVal hDC As Int32, ByVal hObject As Int32) As Int32
    Public Declare Function CreateCompatibleBitmap Lib "gdi32.dll" (ByVal hDC As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32) As Int32
    Public Declare Function BitBlt Lib "gdi32.dll" (ByVal hDestDC As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hSrcDC As Int32, ByVal XSrc As Int32, ByVal YSrc As Int32, ByVal dwRop As Int32) As Int32
    Public Declare Function GetPixel Lib "gdi32.dll" (ByVal hDC As Int32, ByVal nX As Int32, ByVal nY As Int32) As Int32

End Class
