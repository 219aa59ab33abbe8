Imports System.Security.Principal

Public Class HardwareFunctions

    Public Shared Function GetHardwareID(Optional ByVal ManipulationString As String = "") As String
        Dim HardwareID As String = ""

        Try
            HardwareID = WindowsIdentity.GetCurrent.Name
            HardwareID += My.Computer.Info.OSFullName
            HardwareID += My.Computer.Info.TotalPhysicalMemory.ToString
            HardwareID += ManipulationString

            Return StringFunctions.MD5StringHash(HardwareID)
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
