''' <summary>
''' Window handles the report engine's dialogs are parented to. GetDesktopWindow stands for the
''' desktop: IntPtr.Zero, a window without owner (there is no user32 under Mono).
''' </summary>
Public NotInheritable Class NativeMethods

    Private Sub New()
    End Sub

    Public Shared Function GetDesktopWindow() As IntPtr
        Return IntPtr.Zero
    End Function

End Class
