Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub StartMakesTheWorkFoldersAndShowsPageOne()
        ProgramHost.Start()
        Dim Docs As String = Path.Combine(Home, "MiniBook files")
        ' Slash-separated names are joined by Path.Combine and still reach the nested folders.
        For Each Folder As String In {"MBtemp", "MiniClip", "MiniUndo", "MBAlbum/Default", "Teo pictures/Standard"}
            Assert.True(Directory.Exists(Path.Combine(Docs, Folder)), Folder)
        Next
        ' The 28 pictures are the ones whose scroll range the Teo library test checks.
        Assert.Equal(28, Directory.GetFiles(Path.Combine(Docs, "Teo pictures/Standard"), "TP*").Length)
        Assert.True(File.Exists(Path.Combine(Docs, "MBtemp/PMB0001")))
        ' The same number of thumbnails is in the temp folder and in the default album.
        Assert.Equal(24, Directory.GetFiles(Path.Combine(Docs, "MBtemp"), "ThumB*").Length)
        Assert.Equal(24, Directory.GetFiles(Path.Combine(Docs, "MBAlbum/Default"), "ThumB*").Length)
        Ui(Sub()
               ' After InitMain only page 1 is shown, on the right canvas; the left canvas is
               ' hidden and its label empty.
               ModuleInit.InitMain()
               Assert.Equal(1, Module1.Seite)
               Assert.False(MainForm.CanM0.Visible)
               Assert.True(MainForm.CanM1.Visible)
               Assert.Equal("", MainForm.StTSeit0.Text)
               Assert.EndsWith(" 1", MainForm.StTSeit1.Text)
               Assert.NotNull(MainForm.CanM1.Image)
           End Sub)
    End Sub

    <Fact>
    Public Sub RightAndLeftMoveBySpreads()
        Ui(Sub()
               ModuleInit.InitMain()
               ' Right moves by spreads, 1 → 2 → 4, and from page 2 on both canvases show,
               ' labelled 2 and 3.
               MainForm.BvbRight.PerformClick()
               Assert.Equal(2, Module1.Seite)
               Assert.True(MainForm.CanM0.Visible And MainForm.CanM1.Visible)
               Assert.EndsWith(" 2", MainForm.StTSeit0.Text)
               Assert.EndsWith(" 3", MainForm.StTSeit1.Text)
               MainForm.BvbRight.PerformClick()
               Assert.Equal(4, Module1.Seite)
               MainForm.BvbLeft.PerformClick()
               Assert.Equal(2, Module1.Seite)
               ' Left from 2 returns to the single first page, where the Left button is hidden.
               MainForm.BvbLeft.PerformClick()
               Assert.Equal(1, Module1.Seite)
               Assert.False(MainForm.BvbLeft.Visible)
               Assert.False(MainForm.CanM0.Visible)
           End Sub)
    End Sub

    <Fact>
    Public Sub RightStopsAtTheLastPage()
        Ui(Sub()
               ModuleInit.InitMain()
               ' The loop ends only when Right is hidden, which happens at MaxPage.
               Do While MainForm.BvbRight.Visible
                   MainForm.BvbRight.PerformClick()
               Loop
               Assert.Equal(Module1.MaxPage, Module1.Seite)
               ' The last page is shown alone on the left, so the right canvas is hidden and its
               ' label empty.
               Assert.False(MainForm.CanM1.Visible)
               Assert.Equal("", MainForm.StTSeit1.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub MainWindowWorksAgainAfterADialogHidesItself()
        ' ShowDialog blocks, so it is started without waiting, and the test checks that the main
        ' window is disabled while the dialog shows.
        Dim Step_ As IAsyncResult = UiBegin(Sub() DlgAlert.ShowDialog())
        WaitUntil(Function() Ui(Function() DlgAlert.Visible))
        Assert.False(Ui(Function() MainForm.Enabled))
        ' Button1 hides the alert, and UiEnd waits for ShowDialog to return before the main window
        ' is used again.
        Ui(Sub() DlgAlert.Button1.PerformClick())
        UiEnd(Step_)
        Ui(Sub()
               ModuleInit.InitMain()
               MainForm.BvbRight.PerformClick()
               Assert.Equal(2, Module1.Seite)
           End Sub)
    End Sub

    ' The forms keep the sizes the code gives them (MONO_MWF_SCALING=disable, as Windows scales
    ' nothing for the forms' 5 x 13 font): the pages fit the main window, the editor's page is
    ' the book's from its first opening, the print and recording dialogs show their buttons whole.
    <Fact>
    Public Sub FormsKeepTheSizesTheCodeGivesThem()
        Ui(Sub()
               ModuleInit.InitMain()
               ' Width is the print width plus 2, the same width the editor's canvas must get on
               ' its first opening.
               Assert.Equal(Module1.MaxPrWidth + 2, MainForm.CanM1.Width)
               Assert.True(MainForm.RectangleToScreen(MainForm.ClientRectangle).Contains(MainForm.CanM1.RectangleToScreen(MainForm.CanM1.ClientRectangle)))
               MainForm.mnuTravail.PerformClick()
               Assert.Equal(Module1.MaxPrWidth + 2, DlgEdit.CanE.Width)
               DlgEdit.Hide()
               MainForm.Show()
               For Each Dialog As Form In {DlgDruckenF0, DlgRecordSnd}
                   ' Each dialog is shown and its events processed before its buttons are
                   ' measured, then hidden again.
                   Dialog.Show()
                   Application.DoEvents()
                   Assert.True(Dialog.Controls.OfType(Of Button)().All(Function(b) b.Bottom <= Dialog.ClientSize.Height), Dialog.Name)
                   Dialog.Hide()
               Next
           End Sub)
    End Sub
End Class
