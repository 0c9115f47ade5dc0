''' <summary>
''' Finds another copy of this program, so that MainForm_Load can end it or give way to it. A copy
''' is a process with the current process's name and another id.
''' </summary>
Module OnlyOneInstance

    Public Function AlreadyRunning(ByRef running As Process) As Boolean
        Dim current As Process = Process.GetCurrentProcess()
        For Each p As Process In Process.GetProcessesByName(current.ProcessName)
            If p.Id <> current.Id Then
                running = p
                Return True
            End If
        Next
        Return False
    End Function

End Module
