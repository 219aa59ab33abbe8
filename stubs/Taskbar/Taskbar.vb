' Stand-in for the Windows API Code Pack taskbar (Microsoft.WindowsAPICodePack.Taskbar), which no registry
' serves here. There is no Windows taskbar on this platform, so IsPlatformSupported is False and the
' progress calls change nothing.

Public Enum TaskbarProgressBarState
    NoProgress = 0
    Indeterminate = 1
    Normal = 2
    [Error] = 4
    Paused = 8
End Enum

Public Class TaskbarManager
    Private Shared ReadOnly TheInstance As New TaskbarManager

    Public Shared ReadOnly Property IsPlatformSupported As Boolean
        Get
            Return False
        End Get
    End Property

    Public Shared ReadOnly Property Instance As TaskbarManager
        Get
            Return TheInstance
        End Get
    End Property

    Public Sub SetProgressState(State As TaskbarProgressBarState)
    End Sub

    Public Sub SetProgressValue(CurrentValue As Integer, MaximumValue As Integer)
    End Sub
End Class
