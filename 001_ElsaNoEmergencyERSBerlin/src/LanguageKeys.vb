' The category and item keys of the language files that the Start dialog reads.

Public Class en
    Public Const Starter As String = "Starter"
    Public Const Application As String = "Application"
End Class

Public Class kt
    Public Const Status As String = "Status"
    Public Const CloseCancel As String = "CloseCancel"
    Public Const CopyError As String = "CopyError"
End Class

Public Class bt
    Public Const Cancel As String = "Cancel"
End Class
