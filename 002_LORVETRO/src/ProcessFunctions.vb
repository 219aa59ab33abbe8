Imports System.Threading

Public Class ProcessFunctions

    Public Shared Function Wait(ByVal MS As Long)
        Thread.Sleep(MS)
    End Function

End Class
