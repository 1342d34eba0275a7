' Stand-in for the Windows Media Player ActiveX control (AxMediaPlayer.AxMediaPlayer), a device
' WinMB plays sounds and movies through. There is no sound card here: Play only times the media
' (a WAV or AVI file by its header, anything else at once) and then raises EndOfStream on the UI
' thread, also for a missing file, so the program's wait loops end. FileName "" stops it.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

Namespace AxMediaPlayer
    Public Class _MediaPlayerEvents_EndOfStreamEvent
        Public Result As Integer
    End Class

    Public Class AxMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public Event EndOfStream(ByVal sender As Object, ByVal e As _MediaPlayerEvents_EndOfStreamEvent)

        Private WithEvents PlayTimer As New Timer
        Private MediaFile As String = ""

        Public Property OcxState As AxHost.State
        Public Property ShowTracker As Boolean
        Public Property ShowStatusBar As Boolean
        Public Property ShowPositionControls As Boolean
        Public Property ShowGotoBar As Boolean
        Public Property ShowControls As Boolean

        Public Property FileName() As String
            Get
                Return MediaFile
            End Get
            Set(ByVal Value As String)
                PlayTimer.Stop()
                MediaFile = Value
            End Set
        End Property

        Public Sub Play()
            PlayTimer.Interval = Math.Max(1, MediaMilliseconds(MediaFile.Replace("\"c, "/"c)))
            PlayTimer.Start()
        End Sub

        Private Sub PlayTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles PlayTimer.Tick
            PlayTimer.Stop()
            RaiseEvent EndOfStream(Me, New _MediaPlayerEvents_EndOfStreamEvent)
        End Sub

        ' Length of a PCM WAV file from its byte rate and data size, of an AVI file from its main
        ' header (microseconds per frame times frames); 0 for anything else.
        Private Shared Function MediaMilliseconds(ByVal Path As String) As Integer
            If Not File.Exists(Path) Then Return 0
            Using Reader As New BinaryReader(File.OpenRead(Path))
                If Reader.BaseStream.Length < 56 Then Return 0
                Dim Header() As Byte = Reader.ReadBytes(56)
                Dim Milliseconds As Long = 0
                If Path.EndsWith(".wav", StringComparison.OrdinalIgnoreCase) AndAlso BitConverter.ToInt32(Header, 28) > 0 Then
                    Milliseconds = (Reader.BaseStream.Length - 44) * 1000L \ BitConverter.ToInt32(Header, 28)
                ElseIf System.Text.Encoding.ASCII.GetString(Header, 8, 4) = "AVI " AndAlso System.Text.Encoding.ASCII.GetString(Header, 24, 4) = "avih" Then
                    Milliseconds = CLng(BitConverter.ToUInt32(Header, 32)) * BitConverter.ToUInt32(Header, 48) \ 1000
                End If
                Return CInt(Math.Min(60000L, Milliseconds))
            End Using
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
