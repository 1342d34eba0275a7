Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Asks for confirmation before the form closes: Ok runs QuitMiniBook(1), and Cancel sets
	''' e.Cancel so the form stays open. Both texts come from LangRef through nthfield with Sprooch
	''' + 1, the same lookup every message in this class uses.
	''' </summary>
	Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		If MsgBox(nthfield(LangRef(249), Sprooch + 1), MsgBoxStyle.OKCancel + MsgBoxStyle.Question, nthfield(LangRef(11), Sprooch + 1)) = MsgBoxResult.Ok Then
			QuitMiniBook(1)
		Else
			e.Cancel = True
		End If
	End Sub

    Private Sub mnuImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        Dim sFile, sFile2 As String
        Dim Rs As Integer
        Dim inum As Integer
        Dim FileNum As Integer
        Dim LenOfFile As Long

        Dim num As String
        Dim NumLus As Long

        Dim oFs As New Scripting.FileSystemObject
        OpenFileDlg.Filter = "MiniBook (*.BPC)|*.BPC"

        If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not OpenFileDlg.FileName = "" And FileDoesExist(OpenFileDlg.FileName) Then
                ' LenOfFile is only the divisor for the progress bar during unpacking.
                LenOfFile = FileLen(OpenFileDlg.FileName)

                DlgWait.Text = nthfield(LangRef(85), Sprooch + 1)
                DlgWait.ProgressBar1.Maximum = 100
                DlgWait.ProgressBar1.Value = 1
                DlgWait.Show()
                Rs = FreeFile()
                ' In Binary mode each FileGet of an Integer reads 4 bytes. For a String it reads
                ' as many characters as the string already holds, which is why every string is
                ' first sized with Space(inum).
                FileOpen(Rs, OpenFileDlg.FileName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

                'Lire le titre et la longueur du titre
                FileGet(Rs, inum)
                sFile = Space(inum)
                FileGet(Rs, sFile)

                ' Only these ten headers are accepted; any other header goes to the message in the
                ' Else branch.
                If sFile = "MB4Win V02F0" Or sFile = "MB4Win V02F1" Or sFile = "MB4Win V02F2" Or _
                sFile = "MB4Win V02F3" Or sFile = "MB4Win V02F4" Or sFile = "MB4Win V03F0" Or _
                sFile = "MB4Win V03F1" Or sFile = "MB4Win V03F2" Or sFile = "MB4Win V03F3" Or sFile = "MB4Win V03F4" Then


                ' The last two characters set WhatMiniBook. F1 gives 2 and F2 gives 1, so the
                ' value is not the digit itself.
                If VB.Right(sFile, 2) = "F0" Then WhatMiniBook = 0
                If VB.Right(sFile, 2) = "F1" Then WhatMiniBook = 2
                If VB.Right(sFile, 2) = "F2" Then WhatMiniBook = 1
                If VB.Right(sFile, 2) = "F3" Then WhatMiniBook = 3
                If VB.Right(sFile, 2) = "F4" Then WhatMiniBook = 4


                ' As the album list's switch: the album shown is saved before rows 24-47 are replaced.
                DlgAlbum.SaveOldAlbum()
                oFs = CreateObject("Scripting.FileSystemObject")
                ' The destination folder is named after the imported file. An existing folder is
                ' emptied of its files, and a missing one is created.
                Dim DestFolder As String = DocPath & "\MBAlbum\" & GetNameFromPath(OpenFileDlg.FileName)

                If oFs.FolderExists(DestFolder) Then
                    If Not Dir(DestFolder & "\" & "*.*", FileAttribute.Normal) = "" Then
                        Kill(DestFolder & "\" & "*.*")
                    End If
                Else
                    oFs.CreateFolder(DestFolder)
                End If


                'Lire les fichiers terminés par un EOF
                NumLus = 0
326:            'Lire le nom du fichier et la longueur de ses données
                ' Each entry is a length-prefixed name followed by a length-prefixed block of
                ' data. A name equal to "EOF" ends the loop.
                FileGet(Rs, inum)
                sFile = Space(inum)
                FileGet(Rs, sFile)
                If sFile = "EOF" Then GoTo 327

                'Lire le nombre de données du fichier
                FileGet(Rs, inum)
                sFile2 = Space(inum)
                FileGet(Rs, sFile2)
                NumLus = NumLus + inum
                ' Progress counts the data bytes read against the file length, scaled to 77. For
                ' example, 40000 of 100000 bytes gives Math.Round(30.8) = 31.
                DlgWait.ProgressBar1.Value = Math.Round(NumLus / LenOfFile * 77)
                ' The entry is written only when its name resolves inside DestFolder. Otherwise
                ' its data has already been read and is skipped, so the stream stays aligned for
                ' the next entry.
                If IsInsideFolder(DestFolder, sFile) Then
                    FileNum = FreeFile()
                    FileOpen(FileNum, DestFolder & "\" & sFile, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
                    FilePut(FileNum, sFile2)
                    FileClose(FileNum)
                End If
                GoTo 326

327:            GetDataArrays(DestFolder & "\", 24) 'Ouvre les fichiers .DAT et DATA

                'Convertir les noms des fichiers
                For i As Integer = 24 To 47
                    ' This bar runs from 54 at row 24 to 100 at row 47.
                    DlgWait.ProgressBar1.Value = 54 + 2 * (i - 24)
                    For j As Integer = 0 To 99
                        If ObjIs(i, j) = 1 Then
                            ' Files were packed as PMB<100*(i-24)+j> and are renamed to
                            ' PMB<100*i+j>. For example, i = 25 and j = 3 turns PMB103 into
                            ' PMB2503. Types 1, 3, 10 and 14 carry an extension from GetSuffix,
                            ' which is also kept in Suffix(i, j).
                            sFile2 = GetSuffix(DestFolder & "\PMB" & LTrim(Str(100 * (i - 24) + j)))
                            Suffix(i, j) = sFile2
                            Rename(DestFolder & "\PMB" & LTrim(Str(100 * (i - 24) + j)) & sFile2, DestFolder & "\PMB" & LTrim(Str(100 * i + j)) & sFile2)
                        End If
                        If ObjIs(i, j) = 2 Then
                            ' Type 2 objects have no extension, so they are renamed by number
                            ' alone.
                            Rename(DestFolder & "\PMB" & LTrim(Str(100 * (i - 24) + j)), DestFolder & "\PMB" & LTrim(Str(100 * i + j)))
                        End If
                        If ObjIs(i, j) = 3 Then
                            sFile2 = GetSuffix(DestFolder & "\PMB" & LTrim(Str(100 * (i - 24) + j)))
                            Suffix(i, j) = sFile2
                            Rename(DestFolder & "\PMB" & LTrim(Str(100 * (i - 24) + j)) & sFile2, DestFolder & "\PMB" & LTrim(Str(100 * i + j)) & sFile2)
                        End If
                        If ObjIs(i, j) = 10 Or ObjIs(i, j) = 14 Then
                            sFile2 = GetSuffix(DestFolder & "\PMB" & LTrim(Str(100 * (i - 24) + j)))
                            Suffix(i, j) = sFile2
                            Rename(DestFolder & "\PMB" & LTrim(Str(100 * (i - 24) + j)) & sFile2, DestFolder & "\PMB" & LTrim(Str(100 * i + j)) & sFile2)
                        End If
                    Next
                Next

                LastAlbum = GetNameFromPath(OpenFileDlg.FileName)
            Else
                MsgBox(nthfield(LangRef(98), Sprooch + 1))
            End If
            ' The file is closed and the album reinitialised whether or not the header matched.
            FileClose(Rs)

            AlbumWasShown = True
            AlbumFirstOpened = True

            InitAlbum(1)
            DlgWait.Hide()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when folder combined with name normalises to a path under folder.
    ''' GetFullPath resolves ".." segments, and a rooted name replaces folder in Path.Combine. The
    ''' trailing separator stops "C:\A\X" from also matching "C:\A\XY\f". For example, folder C:\A\X
    ''' with name ..\Y\f resolves to C:\A\Y\f and returns False. The comparison ignores case.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal folder As String, ByVal name As String) As Boolean
        Dim basePath As String = System.IO.Path.GetFullPath(folder).TrimEnd("\"c, "/"c) & System.IO.Path.DirectorySeparatorChar
        Dim target As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(folder, name))
        Return target.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' Mono's ShowDialog disables every open form, and the splash still counts as one, so the
        ' box is made anew to take the click on Ok.
        DlgAbout = New FrmAbout
        DlgAbout.ShowDialog()
    End Sub

    Private Sub mnuPrefs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrefs.Click
        ' The radio buttons are set from the current state before the dialog opens. Sprooch 0-3
        ' picks one of the four language buttons, and any HFht above zero picks RoBTaille1.
        If Sprooch = 0 Then DlgPrefs.RoBLang0.Checked = True
        If Sprooch = 1 Then DlgPrefs.RoBLang1.Checked = True
        If Sprooch = 2 Then DlgPrefs.RoBLang2.Checked = True
        If Sprooch = 3 Then DlgPrefs.RoBLang3.Checked = True

        If HFht > 0 Then DlgPrefs.RoBTaille1.Checked = True Else DlgPrefs.RoBTaille0.Checked = True

        'Texte de l'appli selon la langue
        With DlgPrefs
            ' Rs is only the language field index here, not a file number.
            Dim Rs As Integer = Sprooch + 1
            .Text = CStr(nthfield(LangRef(17), Rs))
            .gpB2.Text = nthfield(LangRef(34), Rs) + ":"
            .GrB1.Text = nthfield(LangRef(51), Rs) + ":"
            .RoBTaille0.Text = CStr(nthfield(LangRef(71), Rs))
            .RoBTaille1.Text = CStr(nthfield(LangRef(72), Rs))

        End With

        DlgPrefs.ShowDialog()
    End Sub


    Private Sub mnuHUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHUndo.Click, mnuUndo.Click
        ' The undo data is restored first, so the redraw of the selected page and the page display
        ' that follow show the restored state.
        Undoget()
        Draw2Pict(SelectedPage() - 1)

        'Affichage des pages
        MainAffichePages()

    End Sub

    Private Sub mnuTravail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTravail.Click, BvbEdit.Click
        ' SelPage is captured before the editor opens. The editor gets the main form's position
        ' and size, and the main form is then hidden.
        SelPage = SelectedPage()
        InitDlgEdit(Me.Top, Me.Left, Me.Width, Me.Height)

        Me.Hide()
    End Sub

    Private Sub CanM0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanM1.MouseUp, CanM0.MouseUp
        ' A mouse-up on either CanM0 or CanM1 sets MouseWasUp.
        MouseWasUp = True
    End Sub

    ''' <summary>
    ''' Exports the pages as a folder holding MB.htm and one page&lt;i&gt;.jpg per page. The HTML is
    ''' built before the save dialog, so cancelling writes nothing.
    ''' </summary>
    Private Sub FileFormat1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormat1.Click

        Dim sFile As String
        Dim inum As Integer
        Dim i As Integer
        Dim image1 As Image
        Dim gr As Bitmap
        Dim htmtext As String


        Dim oFs As New Scripting.FileSystemObject

        htmtext = "<html>" & Chr(13) & "<head>" & Chr(13) & "<title>MiniBook</title>" & Chr(13) & "</head>" & Chr(13) & "<body>" & Chr(13)
        htmtext = htmtext & "<table width=100% border=1>" & Chr(13)
        ' Each table row holds two pages, i and i + 1. For example, MaxPage = 4 gives the rows (0,
        ' 1) and (2, 3).
        For i = 0 To MaxPage - 1 Step 2
            htmtext = htmtext & "<tr>" & Chr(13) & "<td><center><br><img SRC=" & Chr(34) & "page" & LTrim(Str$(i)) & ".jpg" & Chr(34) & "><br><br></center></td>" & Chr(13)
            htmtext = htmtext & "<td><center><br><img SRC=" & Chr(34) & "page" & LTrim(Str$(i + 1)) & ".jpg" & Chr(34) & "><br><br></center></td>" & Chr(13) & "</tr>" & Chr(13)
        Next
        htmtext = htmtext & "</table>" & Chr(13) & "</body>" & Chr(13) & "</html>"

        SaveFileDlg.Filter = "MiniBook (*.*)|*.*"
        SaveFileDlg.FileName = "MiniBook " & GetNameFromPath(SavePath) & " (html)"
        If SaveFileDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            sFile = SaveFileDlg.FileName
            If Not sFile = "" Then
                ' The name chosen in the save dialog is used as a folder. An existing folder has
                ' its files deleted, and a missing one is created.
                If oFs.FolderExists(sFile) Then
                    If Not Dir(sFile & "\" & "*.*", FileAttribute.Normal) = "" Then
                        Kill(sFile & "\" & "*.*")
                    End If
                Else
                    oFs.CreateFolder(sFile)
                End If


                'Ecrire le fichier htm
                inum = FreeFile()
                FileOpen(inum, sFile & "\MB.htm", OpenMode.Output, OpenAccess.Default, OpenShare.Default)
                PrintLine(inum, htmtext)
                FileClose(inum)

                'Ecrire les fichiers images
                For i = 0 To MaxPage - 1
                    ' Each thumbnail ThumB<i>.BMP under ItemsPath is re-saved as JPEG. Dispose
                    ' releases the bitmap file before the next page is loaded.
                    image1 = Image.FromFile(ItemsPath & "ThumB" & LTrim(Str$(i)) & ".BMP")
                    image1.Save(sFile & "\page" & LTrim(Str$(i)) & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                    image1.Dispose()
                Next
            End If
        End If

    End Sub
End Class
