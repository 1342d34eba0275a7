' Stand-in for mciSendString of Windows' winmm.dll (MCI command strings), for the wave recording
' WinMB does: "Open new type waveaudio alias A", "Record A", "Save A <file>", "Close A". Where a
' capture device and Debian's arecord exist, Record runs arecord; else (no sound card, as here)
' Save writes silence of the recorded length. Either way the file is a WAV in MCI's default format
' for a new waveaudio device, 8-bit mono 11025 Hz. The file name in Save may hold 8.3 short names
' (WinMB's DosPath); they are mapped back to the long names on the disk.
Imports System.Diagnostics
Imports System.IO

Public Class Winmm
    Private Const MCIERR_UNRECOGNIZED_COMMAND As Integer = 261
    Private Const MCIERR_INVALID_DEVICE_NAME As Integer = 263
    Private Const MCIERR_FILE_NOT_SAVED As Integer = 286
    Private Const Rate As Integer = 11025

    Private Class WaveDevice
        Public Started As Date
        Public Recorded As TimeSpan
        Public Recording As Boolean
        Public Recorder As Process
        Public RecorderFile As String
    End Class

    Private Shared ReadOnly Devices As New Dictionary(Of String, WaveDevice)(StringComparer.OrdinalIgnoreCase)

    Public Shared Function mciSendString(ByVal Command As String, ByVal ReturnString As String, ByVal ReturnLength As Integer, ByVal Callback As Integer) As Integer
        Dim Words() As String = Command.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If Words.Length < 2 Then Return MCIERR_UNRECOGNIZED_COMMAND
        Dim Device As WaveDevice = Nothing
        If Words(0).Equals("open", StringComparison.OrdinalIgnoreCase) Then
            Dim AliasAt As Integer = Array.FindIndex(Words, Function(Word) Word.Equals("alias", StringComparison.OrdinalIgnoreCase))
            Devices(If(AliasAt > 0 AndAlso AliasAt < Words.Length - 1, Words(AliasAt + 1), Words(1))) = New WaveDevice
            Return 0
        End If
        If Not Devices.TryGetValue(Words(1), Device) Then Return MCIERR_INVALID_DEVICE_NAME
        Select Case Words(0).ToLowerInvariant()
            Case "record"
                StopRecording(Device)
                Device.Started = Date.Now
                Device.Recording = True
                Device.Recorder = StartRecorder(Device)
            Case "stop"
                StopRecording(Device)
            Case "save"
                StopRecording(Device)
                If Words.Length < 3 Then Return MCIERR_FILE_NOT_SAVED
                Dim Target As String = LongPath(String.Join(" ", Words, 2, Words.Length - 2).Trim(""""c))
                If Device.RecorderFile IsNot Nothing AndAlso File.Exists(Device.RecorderFile) AndAlso New FileInfo(Device.RecorderFile).Length > 44 Then
                    File.Copy(Device.RecorderFile, Target, True)
                Else
                    WriteSilence(Target, Device.Recorded)
                End If
            Case "close"
                StopRecording(Device)
                If Device.RecorderFile IsNot Nothing Then File.Delete(Device.RecorderFile)
                Devices.Remove(Words(1))
            Case Else
                Return MCIERR_UNRECOGNIZED_COMMAND
        End Select
        Return 0
    End Function

    ' Runs arecord when the machine has a capture device; Nothing otherwise.
    Private Shared Function StartRecorder(ByVal Device As WaveDevice) As Process
        If Not Directory.Exists("/dev/snd") OrElse Directory.GetFiles("/dev/snd", "pcmC*c").Length = 0 Then Return Nothing
        Device.RecorderFile = Path.GetTempFileName()
        Dim Info As New ProcessStartInfo("arecord", "-q -f U8 -r " & Rate & " -c 1 -t wav """ & Device.RecorderFile & """")
        Info.UseShellExecute = False
        Try
            Return Process.Start(Info)
        Catch ex As ComponentModel.Win32Exception
            Return Nothing
        End Try
    End Function

    Private Shared Sub StopRecording(ByVal Device As WaveDevice)
        If Not Device.Recording Then Return
        Device.Recording = False
        Device.Recorded += Date.Now - Device.Started
        If Device.Recorder Is Nothing Then Return
        ' An interrupt lets arecord finish the WAV header.
        If Not Device.Recorder.HasExited Then Process.Start("kill", "-INT " & Device.Recorder.Id).WaitForExit()
        If Not Device.Recorder.WaitForExit(5000) Then Device.Recorder.Kill()
        Device.Recorder = Nothing
    End Sub

    Private Shared Sub WriteSilence(ByVal Target As String, ByVal Length As TimeSpan)
        Dim Samples As Integer = CInt(Length.TotalSeconds * Rate)
        Using Writer As New BinaryWriter(File.Create(Target))
            Writer.Write("RIFF".ToCharArray())
            Writer.Write(36 + Samples)
            Writer.Write("WAVEfmt ".ToCharArray())
            Writer.Write(16)
            Writer.Write(CShort(1))     ' PCM
            Writer.Write(CShort(1))     ' mono
            Writer.Write(Rate)
            Writer.Write(Rate)          ' bytes per second
            Writer.Write(CShort(1))     ' block align
            Writer.Write(CShort(8))     ' bits per sample
            Writer.Write("data".ToCharArray())
            Writer.Write(Samples)
            Writer.Write(Enumerable.Repeat(CByte(128), Samples).ToArray())
        End Using
    End Sub

    ' Maps each short name "PREFIX~1" that is not on the disk to the entry of its folder whose long
    ' name, without spaces, starts with PREFIX. Where several do, Windows gives ~1 to one of them;
    ' WinMB's short names all lead to folders under the user's home, so the one on the way there
    ' is taken.
    Private Shared Function LongPath(ByVal ShortPath As String) As String
        Dim Parts() As String = ShortPath.Replace("\"c, "/"c).Split("/"c)
        Dim Home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile).TrimEnd("/"c) & "/"
        Dim Found As String = Parts(0)
        For i As Integer = 1 To Parts.Length - 1
            Dim Part As String = Parts(i)
            Dim Folder As String = Found & "/"
            Dim Tilde As Integer = Part.IndexOf("~"c)
            Found = Folder & Part
            If Tilde > 0 AndAlso Not File.Exists(Found) AndAlso Not Directory.Exists(Found) AndAlso Directory.Exists(Folder) Then
                Dim Prefix As String = Part.Substring(0, Tilde)
                Dim Names As List(Of String) = Directory.GetFileSystemEntries(Folder).Where(Function(Entry) Path.GetFileName(Entry).Replace(" ", "").StartsWith(Prefix, StringComparison.OrdinalIgnoreCase)).OrderBy(Function(Entry) Entry, StringComparer.Ordinal).ToList()
                If Names.Count > 0 Then Found = If(Names.FirstOrDefault(Function(Entry) Home.StartsWith(Entry & "/")), Names(0))
            End If
        Next
        Return Found
    End Function
End Class
