' The category and item keys of the language files that the Start dialog reads.

Public Class WindowKeys
    Public Const Starter As String = "Starter"
    Public Const Application As String = "Application"
End Class

Public Class TextKeys
    Public Const Status As String = "Status"
    Public Const CloseCancel As String = "CloseCancel"
    Public Const CopyError As String = "CopyError"
End Class

Public Class ButtonKeys
    Public Const Cancel As String = "Cancel"
End Class
