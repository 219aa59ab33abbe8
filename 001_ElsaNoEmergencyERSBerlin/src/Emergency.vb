' Finds the game's em4.exe by scanning the machine-wide uninstall entries in the registry, then
' checks that the executable exists at the path found. GetEM4Path searches the native uninstall
' key first and falls back to the 32-bit Wow6432Node view when nothing matches or the scan throws.
' IsInstalled calls it and tests the returned folder. Paths are joined by plain concatenation, so
' a folder must end with a separator.
Imports System.IO
Imports Microsoft.Win32

Public Class Emergency

    Public Shared ReadOnly Property IsInstalled As Boolean
        Get
            ' An empty result means neither registry view had a matching entry; GetEM4Path runs
            ' the registry scan again for each check below.
            If GetEM4Path() = "" Then
                Return False
            End If
            If Directory.Exists(GetEM4Path()) Then
                If File.Exists(GetEM4Path() & "em4.exe") Then
                    Return True
                End If
                If File.Exists(GetEM4Path() & "em4.exe") Then
                    Return True
                End If
                Return False
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same existence test against a folder the caller supplies, without touching the registry.
    ''' </summary>
    Public Shared ReadOnly Property IsInstalledInPath(ByVal Dir As String) As Boolean
        Get
            If File.Exists(Dir & "em4.exe") Then
                Return True
            End If
            If File.Exists(Dir & "em4.exe") Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Shared Function GetEM4Path() As String
        Dim R = ""
        Try
            ' If the Uninstall key is missing, OpenSubKey returns Nothing, this call throws, and
            ' the outer Catch falls back to the 32-bit view.
            For Each SubKey As String In Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall").GetSubKeyNames()
                Dim DisplayName As String
                Dim UninsPath As String
                ' The per-entry Try skips unreadable subkeys so one bad entry does not stop the
                ' scan.
                Try
                    Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall\" & SubKey)
                        DisplayName = Key.GetValue("DisplayName")
                        UninsPath = Key.GetValue("UninstallString")
                    End Using
                    ' The loop keeps going after a match, so the last matching entry in
                    ' enumeration order wins.
                    If DisplayName = "Stars 4" Then
                        R = UninsPath
                    ElseIf DisplayName = "Emergency %show_version%" Then
                        R = UninsPath
                    End If
                Catch
                End Try
            Next
            If R = "" Then R = GetEM4Path32()
        Catch
            R = GetEM4Path32()
        End Try
        Return R
    End Function

    Private Shared Function GetEM4Path32() As String
        Dim r = ""
        ' Any failure here yields "", which callers read as not installed.
        Try
            For Each SubKey As String In Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall").GetSubKeyNames()
                Dim DisplayName As String
                Dim UninsPath As String
                Try
                    Using Key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\" & SubKey)
                        DisplayName = Key.GetValue("DisplayName")
                        UninsPath = Key.GetValue("UninstallString")
                    End Using
                    If DisplayName = "Stars 4" Then
                        r = UninsPath
                    ElseIf DisplayName = "Emergency %show_version%" Then
                        r = UninsPath
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
        Return r
    End Function

End Class
