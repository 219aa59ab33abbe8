''' <summary>
''' Plain data holder: a string list, a Long total and a change string.
''' </summary>
Public Class UpdateInfo

    Public Files As List(Of String)

    Public SizeTotal As Long
    Public Changes As String

End Class
