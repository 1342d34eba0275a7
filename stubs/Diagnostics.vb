' Stand-in for the Windows host's list of running programs by name, as WinMB asks for it
' (Diagnostics.Process.GetCurrentProcess.ProcessName, Diagnostics.Process.GetProcessesByName) to
' find a copy of itself that already runs. Under Mono every program is a "mono" process: the
' runtime names only its own process after the program. Here the program's name is that of the
' program's assembly, and another process runs it when its command line starts that .exe.
Imports System.IO

Namespace Diagnostics
    Public Class Process
        Public ReadOnly Property ProcessName() As String
            Get
                Return Path.GetFileNameWithoutExtension(Reflection.Assembly.GetEntryAssembly().Location)
            End Get
        End Property

        Public Shared Function GetCurrentProcess() As Process
            Return New Process
        End Function

        Public Shared Function GetProcessesByName(ByVal Name As String) As System.Diagnostics.Process()
            Dim Self As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
            Dim Found As New List(Of System.Diagnostics.Process) From {Self}
            For Each Other As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
                Try
                    If Other.Id <> Self.Id Then
                        For Each Arg As String In File.ReadAllText("/proc/" & Other.Id & "/cmdline").Split(ControlChars.NullChar)
                            If Arg.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
                                If String.Equals(Path.GetFileNameWithoutExtension(Arg), Name, StringComparison.OrdinalIgnoreCase) Then Found.Add(Other)
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As IOException
                End Try
            Next
            Return Found.ToArray()
        End Function
    End Class
End Namespace
