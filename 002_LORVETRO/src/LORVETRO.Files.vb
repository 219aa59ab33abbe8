''' <summary>
''' Public enums for file open mode, access and sharing. In the access and sharing enums, ReadWrite
''' is 3, which is Read (1) Or Write (2).
''' </summary>
Public Class FileHandling
    Const CSID As String = "1.0"

    Public Enum FileModes
        Open
        Create
        CreateNew
        Append
        OpenOrCreate
        Truncate
    End Enum

    Public Enum FileAccesses
        Read = 1
        Write = 2
        ReadWrite = 3
    End Enum

    Public Enum FileSharings
        None = 0
        Read = 1
        Write = 2
        ReadWrite = 3
    End Enum


End Class
