''' <summary>
''' Frees what memory it can: a garbage collection, and on Windows a trim of the working set.
''' </summary>
Public Class MemoryManagement

    <Runtime.InteropServices.DllImport("kernel32.dll")> _
    Private Shared Function SetProcessWorkingSetSize(ByVal process As IntPtr, ByVal minimumSize As IntPtr, ByVal maximumSize As IntPtr) As Boolean
    End Function

    Public Shared Sub FlushMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' kernel32 exists only on Windows; elsewhere the collection is all that can be done.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        End If
    End Sub

End Class
