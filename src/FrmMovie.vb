' Sets SndIsOver when the media player reaches the end of its stream.
Option Strict Off
Option Explicit On
Public Class FrmMovie
    Inherits System.Windows.Forms.Form

    Public SndIsOver As Boolean

    Private Sub MP_EndOfStream(ByVal sender As System.Object, ByVal e As AxMediaPlayer._MediaPlayerEvents_EndOfStreamEvent) Handles MP.EndOfStream
        ' Also hides DlgMovie at that point.
        SndIsOver = True
        DlgMovie.Hide()

    End Sub

    Private Sub MP_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MP.Enter

    End Sub
End Class
