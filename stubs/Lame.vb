' Stand-in for the LameShell MP3 encoder wrapper: it does the real work by running Debian's
' "lame" program and reports its progress lines ("frame/frames (n%)") as the wrapper's events.
Imports System.Diagnostics
Imports System.Text.RegularExpressions

Namespace Lame.UI
    Public Class LameProgress
        Public FrameCurrent As Integer
        Public FrameMax As Integer
    End Class
End Namespace

Public Class LameShell
    Public Event Done()
    Public Event Canceled()
    Public Event Progress(ByRef Progress As Lame.UI.LameProgress)
    Public Event IgnoredLine(ByVal Line As String)

    Public Property InFile As String
    Public Property OutFile As String
    Public Property Options As String = ""

    ' Runs lame to the end; True once it has run, False when it can't be started.
    Public Function Start() As Boolean
        Dim Info As New ProcessStartInfo("lame", Options & " --nohist """ & InFile.Replace("\"c, "/"c) & """ """ & OutFile.Replace("\"c, "/"c) & """")
        Info.UseShellExecute = False
        Info.RedirectStandardError = True
        Info.RedirectStandardOutput = True
        Info.CreateNoWindow = True
        Dim Encoder As Process
        Try
            Encoder = Process.Start(Info)
        Catch ex As ComponentModel.Win32Exception
            Return False
        End Try
        Encoder.StandardOutput.ReadToEndAsync()
        Dim FrameLine As New Regex("^\s*(\d+)/(\d+)\s+\(")
        For Each Line As String In Encoder.StandardError.ReadToEnd().Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim Found As Match = FrameLine.Match(Line)
            If Found.Success Then
                Dim Report As New Lame.UI.LameProgress
                Report.FrameCurrent = CInt(Found.Groups(1).Value)
                Report.FrameMax = CInt(Found.Groups(2).Value)
                RaiseEvent Progress(Report)
            Else
                RaiseEvent IgnoredLine(Line)
            End If
        Next
        Encoder.WaitForExit()
        If Encoder.ExitCode = 0 Then RaiseEvent Done() Else RaiseEvent Canceled()
        Return True
    End Function

    Public Sub Cancel()
        RaiseEvent Canceled()
    End Sub
End Class
