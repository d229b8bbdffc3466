' Stand-in for WMI's winmgmts moniker, which can't be had here: the runtime's GetObject with a path
' throws. Form1's unqualified GetObject finds this one first, as it stands in the program's namespace.
' ExecQuery answers a Win32_Process query by Name from the processes running on this machine;
' each gives its ProcessId and can be terminated.
Namespace ColonyCounter

    Public Module WmiMoniker
        Public Function GetObject(ByVal PathName As String) As Object
            Return New SWbemServices
        End Function
    End Module

    Public Class SWbemServices
        Public Function ExecQuery(ByVal query As String) As List(Of Win32Process)
            Dim found As New List(Of Win32Process)
            Dim name As String = Text.RegularExpressions.Regex.Match(query, "Name\s*=\s*'([^']*)'", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            For Each proc As Process In Process.GetProcesses()
                If String.Equals(proc.ProcessName & ".exe", name, StringComparison.OrdinalIgnoreCase) Then found.Add(New Win32Process(proc))
            Next
            Return found
        End Function
    End Class

    Public Class Win32Process
        Private ReadOnly proc As Process

        Friend Sub New(ByVal proc As Process)
            Me.proc = proc
        End Sub

        Public ReadOnly Property ProcessId As Integer
            Get
                Return proc.Id
            End Get
        End Property

        Public Sub Terminate()
            proc.Kill()
        End Sub
    End Class

End Namespace
