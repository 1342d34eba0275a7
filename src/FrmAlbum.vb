' Shows one page of twelve album thumbnails at a time and lets the user drag them between slots.
' Choosing an album in FNames saves the current album's data, switches LastAlbum and loads the new
' one before AffichePages redraws. The scroll bar ScB picks which block of twelve is shown, so
' slot s at scroll value v maps to thumbnail file number s+24+12v. MouseDown selects a slot,
' records the source page and arms Timer1, whose tick starts the drag. MouseUp sets MouseWasUp,
' and DragDrop ignores any drop once that flag is set. Closing only hides the form, so the same
' instance and its state persist.
Partial Public Class FrmAlbum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Slot index (0 to 11) of the canvas pressed last, kept so the Timer1 tick knows which image
    ''' to drag.
    ''' </summary>
    Private TimerIndex As Integer

    Private Sub FNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FNames.SelectedIndexChanged
        ' Saving must come before LastAlbum changes, because both the save and load paths are
        ' built from LastAlbum.
        SaveOldAlbum()
        LastAlbum = FNames.Text
        LoadNewAlbum()
        ' Restores the chosen name in case loading changed the combo text.
        FNames.Text = LastAlbum
        AffichePages()
    End Sub
    Public Sub LoadNewAlbum()
        GetDataArrays(DocPath + "\MBAlbum\" + LastAlbum + "\", 24)
    End Sub
    Public Sub SaveOldAlbum()
        DataSave(DocPath + "\MBAlbum\" + LastAlbum + "\", 24)
    End Sub
    ''' <summary>
    ''' Maps a slot number to its selection panel. Any index outside 0 to 11 matches no branch, so
    ''' the function returns Nothing.
    ''' </summary>
    Public Function WhichRec(ByVal index As Integer) As Panel
        If index = 0 Then WhichRec = Rec0
        If index = 1 Then WhichRec = Rec1
        If index = 2 Then WhichRec = Rec2
        If index = 3 Then WhichRec = Rec3
        If index = 4 Then WhichRec = Rec4
        If index = 5 Then WhichRec = Rec5
        If index = 6 Then WhichRec = Rec6
        If index = 7 Then WhichRec = Rec7
        If index = 8 Then WhichRec = Rec8
        If index = 9 Then WhichRec = Rec9
        If index = 10 Then WhichRec = Rec10
        If index = 11 Then WhichRec = Rec11
    End Function
    Public Function WhichCan(ByVal index As Integer) As PictureBox
        If index = 0 Then WhichCan = CanA0
        If index = 1 Then WhichCan = CanA1
        If index = 2 Then WhichCan = CanA2
        If index = 3 Then WhichCan = CanA3
        If index = 4 Then WhichCan = CanA4
        If index = 5 Then WhichCan = CanA5
        If index = 6 Then WhichCan = CanA6
        If index = 7 Then WhichCan = CanA7
        If index = 8 Then WhichCan = CanA8
        If index = 9 Then WhichCan = CanA9
        If index = 10 Then WhichCan = CanA10
        If index = 11 Then WhichCan = CanA11
    End Function
    Public Function WhichLabel(ByVal index As Integer) As Label
        If index = 0 Then WhichLabel = StTPage0
        If index = 1 Then WhichLabel = StTPage1
        If index = 2 Then WhichLabel = StTPage2
        If index = 3 Then WhichLabel = StTPage3
        If index = 4 Then WhichLabel = StTPage4
        If index = 5 Then WhichLabel = StTPage5
        If index = 6 Then WhichLabel = StTPage6
        If index = 7 Then WhichLabel = StTPage7
        If index = 8 Then WhichLabel = StTPage8
        If index = 9 Then WhichLabel = StTPage9
        If index = 10 Then WhichLabel = StTPage10
        If index = 11 Then WhichLabel = StTPage11
    End Function
    Public Sub AffichePages()
        Dim Slot As Integer
        Dim gr As Graphics
        Dim fromim As Image
        ' While AlbumFirstOpened is True nothing is drawn.
        If AlbumFirstOpened = True Then Exit Sub
        For Slot = 0 To 11
            '* - 2 creer la bitmap de la dimension picBox
            Dim s As New Bitmap(CanA0.Width, CanA0.Height)
            WhichCan(Slot).Image = s
            gr = Graphics.FromImage(s)
            '* - 3 charger thumB dans bitmap
            fromim = Image.FromFile(DocPath + "\MBAlbum\" + LastAlbum + "\" + "ThumB" + LTrim(Str(Slot + 24 + 12 * (ScB.Value))) + ".BMP")
            gr.DrawImage(fromim, New Rectangle(0, 0, CanA0.Width, CanA0.Height))
            ' Disposing the loaded image releases the file that Image.FromFile keeps open.
            fromim.Dispose()
            ' This text keeps Str's leading space as a separator before the page number. Slot 0 at
            ' scroll value 2 is labelled page 25.
            WhichLabel(Slot).Text = nthfield(LangRef(21), Sprooch + 1) + Str(Slot + 1 + 12 * (ScB.Value))
        Next Slot
    End Sub
    Private Sub FrmAlbum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CanA0.AllowDrop = True
        CanA1.AllowDrop = True
        CanA2.AllowDrop = True
        CanA3.AllowDrop = True
        CanA4.AllowDrop = True
        CanA5.AllowDrop = True
        CanA6.AllowDrop = True
        CanA7.AllowDrop = True
        CanA8.AllowDrop = True
        CanA9.AllowDrop = True
        CanA10.AllowDrop = True
        CanA11.AllowDrop = True
    End Sub
    Private Sub FrmAlbum_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        AlbumWasShown = False
        ' Cancelling the close and hiding instead keeps the form object alive for later showing.
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub FrmAlbum_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Width = GrB1.Left + GrB1.Width + 16
        ' The height leaves room below GrB1 for the height of DlgAlbum.CkBNoCopy plus 59 pixels.
        Me.Height = GrB1.Top + GrB1.Height + DlgAlbum.CkBNoCopy.Height + 59
        Me.Left = 10
        Me.Top = 30
    End Sub

    Private Sub CanA0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanA8.MouseDown, CanA7.MouseDown, CanA6.MouseDown, CanA5.MouseDown, CanA4.MouseDown, CanA3.MouseDown, CanA2.MouseDown, CanA11.MouseDown, CanA10.MouseDown, CanA1.MouseDown, CanA0.MouseDown, CanA9.MouseDown
        Dim Thesender As Integer
        '* INTERNAL DRAG n' DROP
        Thesender = GetCanvasIndex(sender, "CanA", 11)
        ' The pressed slot is highlighted immediately, before any drag starts.
        Selector(Thesender)
        MouseWasUp = False
        TimerIndex = Thesender
        ' DragSourcePage is one above the thumbnail number. Slot 3 at scroll value 1 gives 40,
        ' while its thumbnail is ThumB39.
        DragSourcePage = Thesender + 25 + 12 * (ScB.Value)
        ' The drag itself begins on the next timer tick, not inside MouseDown.
        Timer1.Enabled = True
    End Sub
    Private Sub Selector(ByVal Index As Integer)
        Dim SelRec As Panel = WhichRec(Index)
        Dim SelCan As PictureBox = WhichCan(Index)
        ' A panel as wide as its canvas is unselected. It is grown by 2 pixels on every side so it
        ' shows around the canvas.
        If SelRec.Width = SelCan.Width Then
            SelRec.Top = SelCan.Top - 2
            SelRec.Left = SelCan.Left - 2
            SelRec.Width = SelCan.Width + 4
            SelRec.Height = SelCan.Height + 4
        End If
        Dim CanIndex As Integer
        For CanIndex = 0 To 11
            If CanIndex <> Index Then
                SelRec = WhichRec(CanIndex)
                SelCan = WhichCan(CanIndex)
                ' Every other panel that is still enlarged is shrunk back to its canvas bounds, so
                ' at most one slot appears selected.
                If SelRec.Width <> CanA0.Width Then
                    SelRec.Width = SelCan.Width
                    SelRec.Height = SelCan.Height
                    SelRec.Top = SelCan.Top
                    SelRec.Left = SelCan.Left
                End If
            End If
        Next
    End Sub
    Private Sub ScB_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScB.ValueChanged
        AffichePages()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Offered as a Bitmap: Mono registers a bare image under its type name only.
        WhichCan(TimerIndex).DoDragDrop(New DataObject(DataFormats.Bitmap, WhichCan(TimerIndex).Image), DragDropEffects.Copy)
        ' DoDragDrop returns only when the drag ends, so these lines run afterwards. Disabling the
        ' timer stops a second drag from starting.
        UndoFlag = False
        Timer1.Enabled = False
    End Sub
    Private Sub CanA0_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CanA9.DragEnter, CanA8.DragEnter, CanA7.DragEnter, CanA6.DragEnter, CanA5.DragEnter, CanA4.DragEnter, CanA3.DragEnter, CanA2.DragEnter, CanA11.DragEnter, CanA10.DragEnter, CanA1.DragEnter, CanA0.DragEnter
        ' Bitmaps, text and dropped files are all accepted as copies. Any other data shows the
        ' no-drop effect.
        If e.Data.GetDataPresent(DataFormats.Bitmap) _
          Or e.Data.GetDataPresent(DataFormats.Text) Or e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub CanA0_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles CanA9.DragDrop, CanA8.DragDrop, CanA7.DragDrop, CanA6.DragDrop, CanA5.DragDrop, CanA4.DragDrop, CanA3.DragDrop, CanA2.DragDrop, CanA11.DragDrop, CanA10.DragDrop, CanA1.DragDrop, CanA0.DragDrop
        Dim AlbumDestSubs As Integer
        If MouseWasUp = True Then Exit Sub
        Selector(GetCanvasIndex(sender, "CanA", 11))
        ' The computed value equals the target slot's thumbnail number. Slot 3 at scroll value 1
        ' gives 39.
        AlbumDestSubs = GetCanvasIndex(sender, "CanA", 11) + 25 + 12 * (ScB.Value) - 1
        ' Dropping back onto the source slot is skipped. For example, a drag from slot 3 at scroll
        ' value 1 has source page 40, which equals 39 + 1.
        If DragSourcePage <> AlbumDestSubs + 1 Then MainInDrop(AlbumDestSubs)
        AffichePages()
    End Sub
    Private Sub CanA0_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanA8.MouseUp, CanA7.MouseUp, CanA6.MouseUp, CanA5.MouseUp, CanA4.MouseUp, CanA3.MouseUp, CanA2.MouseUp, CanA11.MouseUp, CanA10.MouseUp, CanA1.MouseUp, CanA0.MouseUp, CanA9.MouseUp
        ' DragDrop checks this flag to ignore drops that arrive after the button was released.
        MouseWasUp = True
    End Sub
    Private Sub CanA7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanA7.Click

    End Sub

End Class
