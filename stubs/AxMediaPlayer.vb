' Stand-in for the Windows Media Player ActiveX control (AxMediaPlayer.AxMediaPlayer), a device
' WinMB plays sounds and movies through. There is no sound card here: Play only times the media
' (a WAV file by its header, anything else at once) and then raises EndOfStream on the UI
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

        ' Length of a PCM WAV file from its byte rate and data size; 0 for anything else.
        Private Shared Function MediaMilliseconds(ByVal Path As String) As Integer
            If Not Path.EndsWith(".wav", StringComparison.OrdinalIgnoreCase) OrElse Not File.Exists(Path) Then Return 0
            Using Reader As New BinaryReader(File.OpenRead(Path))
                If Reader.BaseStream.Length < 44 Then Return 0
                Reader.BaseStream.Position = 28
                Dim ByteRate As Integer = Reader.ReadInt32()
                If ByteRate <= 0 Then Return 0
                Return CInt(Math.Min(60000L, (Reader.BaseStream.Length - 44) * 1000L \ ByteRate))
            End Using
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
