' Creates or renames a picture library folder under DocPath's "Teo pictures" folder when OK is
' pressed, as chosen by modus (0 creates, 1 renames). It then shows the new name on DlgTeoSound
' and enables its rename and delete buttons. On activation, its captions are taken from LangRef
' using Sprooch + 1.
Option Strict Off
Option Explicit On
Imports Scripting
Public Class FrmInput
    Inherits System.Windows.Forms.Form

    Public modus As Integer

    Private Sub FrmInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Integer division centres the form on the primary screen.
        Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
    End Sub

    Private Sub FrmInput_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Activated runs each time the form gains focus, so the captions follow the current
        ' Sprooch.
        Stt1.Text = nthfield(LangRef(204), Sprooch + 1)
        Me.Text = nthfield(LangRef(203), Sprooch + 1)
    End Sub

    Private Sub Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim FsoTg As New Scripting.FileSystemObject
        Dim FsoTp As Scripting.File
        Dim FolTg As Scripting.Folder
        Dim LibPath As String

        ' Replaces the instance made by New with a late-bound one.
        FsoTg = CreateObject("Scripting.FileSystemObject")
        ' Set before the mode checks, so the shared path changes even with an empty name.
        TeoPictsFolderPath = DocPath & "\Teo pictures\" & EdFLibName.Text
        If modus = 0 And Len(EdFLibName.Text) > 0 Then 'nieuwe lib aanmaken
            If Not FsoTg.FolderExists(TeoPictsFolderPath) Then FsoTg.CreateFolder(TeoPictsFolderPath)
            DlgTeoSound.BvbTeoPictLib.Text = EdFLibName.Text
            DlgTeoSound.BvbLibRename.Enabled = True
            DlgTeoSound.BvbLibDelete.Enabled = True
        End If

        If modus = 1 Then ' rename TeoPictLib 
            ' The "Standard" library can neither be renamed nor be a rename target.
            If (EdFLibName.Text <> "Standard") And (DlgTeoSound.BvbTeoPictLib.Text <> "Standard") Then
                ' If the target folder already exists, nothing is renamed.
                If (Not FsoTg.FolderExists(TeoPictsFolderPath)) And (Len(EdFLibName.Text) > 0) Then
                    FsoTg.CreateFolder(TeoPictsFolderPath)
                    FolTg = FsoTg.GetFolder(DocPath & "\Teo pictures\" & DlgTeoSound.BvbTeoPictLib.Text)
                    LibPath = DocPath & "\Teo pictures\" & EdFLibName.Text
                    For Each FsoTp In FolTg.Files
                        ' -1 allows overwriting; only top-level files are copied, not subfolders.
                        FsoTg.CopyFile(FsoTp.Path, LibPath & "\" & FsoTp.Name, -1)
                    Next
                    LibPath = DocPath & "\Teo pictures\" & DlgTeoSound.BvbTeoPictLib.Text
                    If FsoTg.FolderExists(LibPath) Then
                        If Dir(LibPath & "\*.*") <> "" Then
                            ' Empties the old folder before deleting it.
                            Kill(LibPath & "\*.*")
                        End If
                        FolTg = FsoTg.GetFolder(LibPath)
                        FolTg.Delete(False)
                    End If
                    DlgTeoSound.BvbTeoPictLib.Text = EdFLibName.Text
                    DlgTeoSound.BvbLibRename.Enabled = True
                    DlgTeoSound.BvbLibDelete.Enabled = True
                End If

            End If ' else al in menu , bestaat al
        End If
        ' Hidden rather than closed, so the form and its modus stay available.
        Me.Hide()
    End Sub

End Class
