''' <summary>
''' Sound dialog for the selected page object (page SelPage, slot ObjPtr). Button1 toggles MCI
''' recording, saves the take as temprec.wav in DocPath and copies it into ItemsPath, while ButLoad
''' copies a chosen .wav there instead. PboxListen plays the stored file. Both Button1 and ButLoad
''' delete the object's old file, mark it as type 10 in ObjIs, set Suffix to .wav and fill ObjDt.
''' </summary>
Public Class FrmRecordSnd

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Start And Stop Record


        Dim SrcName As String 'kopie van opname naar temp.wav

        Dim FO As Scripting.FileSystemObject

        Dim mciret As Long
        Dim mciCommand As String
        Dim mciRetText As String

        FO = New Scripting.FileSystemObjectClass

        FO = CreateObject("Scripting.FileSystemObject")

        ' RecBox.Left serves as the state flag: above 1000 (set to 5000 on stop) means idle, and
        ' 24 means recording.
        If RecBox.Left > 1000 Then
            'nu zijn wij aan het beluisteren
            'druk dus om te beginnen met opnemen
            'eerst spelen stoppen
            DlgMovie.MP.FileName = ""
            ' Playback is stopped before the wave device is opened for recording.
            MainForm.MCIwave.Command = "Close"
            RecBox.Left = 24
            'RecBox Afbeelding
            RecBox.Refresh()
            DlgRecordSnd.Refresh()


            ' Opens a new wave recording under the alias RecWaveFile, which the stop branch later
            ' saves and closes.
            mciCommand = "Open new type waveaudio alias RecWaveFile"
            Debug.Print(mciCommand)
            mciret = mciSendString(mciCommand, Nothing, 0, 0)

            mciCommand = "Record RecWaveFile"
            Debug.Print(mciCommand)
            mciret = mciSendString(mciCommand, Nothing, 0, 0)

        Else
            'Als we aan het opnemen zijn
            'druk nu op stop opnemen
            RecBox.Left = 5000
            DlgRecordSnd.Refresh()
            ' The take is first saved in DocPath and only afterwards copied to the object's file
            ' name.
            SrcName = DosPath(DocPath & "\") & "temprec.wav"

            mciCommand = "Save RecWaveFile " & SrcName
            Debug.Print(mciCommand)
            mciret = mciSendString(mciCommand, Nothing, 0, 0)
            mciCommand = "Close RecWaveFile"
            Debug.Print(mciCommand)
            mciret = mciSendString(mciCommand, Nothing, 0, 0)
            ' This form stores sounds as object type 10.
            ObjIs(SelPage - 1, ObjPtr) = 10
            ' The name is PMB plus 100*(SelPage-1)+ObjPtr: with page 3 and ObjPtr 7 this gives
            ' PMB207. The file is deleted with its old suffix because that suffix may not be .wav.
            DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
            FO.CopyFile(DocPath & "\temprec.wav", ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".wav")
            Suffix(SelPage - 1, ObjPtr) = ".wav"
            ' The description is field Sprooch+1 of LangRef(246), so it follows the current
            ' language.
            ObjDt(SelPage - 1, ObjPtr) = nthfield(LangRef(246), Sprooch + 1)
            ' Moving PboxListen into view makes the new recording playable.
            PboxListen.Left = 8
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()
    End Sub

    Private Sub ButLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButLoad.Click
        Dim FO As Scripting.FileSystemObject
        FO = New Scripting.FileSystemObjectClass
        FO = CreateObject("Scripting.FileSystemObject")

        MainForm.OpenFileDlg.Filter = "Sounds (*.wav)|*.wav"

        If MainForm.OpenFileDlg.ShowDialog() = DialogResult.OK Then
            ' The old file is replaced only if the chosen name is non-empty and the file exists.
            If MainForm.OpenFileDlg.FileName <> "" And FileDoesExist(MainForm.OpenFileDlg.FileName()) Then
                DlgMovie.MP.FileName = ""
                MainForm.MCIwave.Command = "Close"
                ObjIs(SelPage - 1, ObjPtr) = 10
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))


                FO.CopyFile(MainForm.OpenFileDlg.FileName(), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".wav")
                Suffix(SelPage - 1, ObjPtr) = ".wav"
                ' The description is the loaded file's name without its folder.
                ObjDt(SelPage - 1, ObjPtr) = GetNameWithoutPath(MainForm.OpenFileDlg.FileName())
                PboxListen.Left = 5
            End If
        End If


    End Sub

    Private Sub FrmRecordSnd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
    End Sub

    Private Sub PboxListen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PboxListen.Click
        DlgMovie.MP.FileName = ""
        DlgMovie.MP.FileName = ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr)
        DlgMovie.MP.Play()
    End Sub

    Private Sub FrmRecordSnd_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The title is read again on each activation, so a changed language shows the next time
        ' the form is activated.
        Me.Text = nthfield(LangRef(112), Sprooch + 1)
    End Sub

End Class
