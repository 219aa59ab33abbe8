''' <summary>
''' Reports whether any array element equals Value by VB = comparison, scanning every element even
''' after a match.
''' </summary>
Public Class ArrayFunctions
    Public Shared Function Contains(Array As Array, ByVal Value As Object) As Boolean
        Dim r As Boolean = False
        For Each k In Array
            If k = Value Then
                r = True
            End If
        Next
        Return r
    End Function
End Class
