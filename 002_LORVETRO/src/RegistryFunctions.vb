Imports Microsoft.Win32

Public Class RegistryFunctions

    Public Shared Function ExistAutorun(ByVal Name As String) As Boolean
        Using Key As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", False)
            Return ArrayFunctions.Contains(Key.GetValueNames, Name)
        End Using
    End Function

    Public Shared Function AddAutorun(ByVal Name As String, ByVal Command As String)
        With My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            .SetValue(Name, Command, RegistryValueKind.String)
            .Close()
        End With
    End Function

    Public Shared Function DeleteAutorun(ByVal Name As String)
        With My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            .DeleteValue(Name)
            .Close()
        End With
    End Function

End Class
