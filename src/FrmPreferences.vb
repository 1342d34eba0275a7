''' <summary>
''' Preferences dialog that stores the chosen language index in Sprooch and a size value in HFht
''' when OK is pressed, then calls ChangeLanguage and hides itself.
''' </summary>
Public Class FrmPreferences

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' If no language button is checked, Sprooch keeps its earlier value.
        If RoBLang0.Checked Then
            Sprooch = 0
        End If
        If RoBLang1.Checked Then
            Sprooch = 1
        End If
        If RoBLang2.Checked Then
            Sprooch = 2
        End If
        If RoBLang3.Checked Then
            Sprooch = 3
        End If
        ' HFht is 9 unless RoBTaille0 is checked, which makes it 0.
        HFht = 9
        If RoBTaille0.Checked Then
            HFht = 0
        End If
        ChangeLanguage()
        Me.Hide()

    End Sub

    Private Sub FrmPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Integer division centres the form on the primary screen.
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
    End Sub
End Class
