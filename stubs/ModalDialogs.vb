' Stand-in for the Windows host's end of a modal dialog. On Windows, a dialog shown with
' ShowDialog that hides itself (all of WinMB's dialogs close by Me.Hide()) ends the dialog and
' enables the other windows again. Mono's ShowDialog disables the other windows but enables them
' again only when the dialog is closed with a DialogResult, so after a hidden dialog they stay
' disabled. Once installed, this enables them again when no modal dialog is shown any more.
Imports System.Windows.Forms

Public Module ModalDialogs
    Private Installed As Boolean

    Public Sub Install()
        If Installed Then Return
        Installed = True
        AddHandler Application.Idle, AddressOf EnableWindowsAfterDialog
    End Sub

    Private Sub EnableWindowsAfterDialog(ByVal sender As Object, ByVal e As EventArgs)
        For Each Shown As Form In Application.OpenForms
            If Shown.Modal AndAlso Shown.Visible Then Return
        Next
        For Each Window As Form In Application.OpenForms
            If Not Window.Enabled Then Window.Enabled = True
        Next
    End Sub
End Module
