' Event handlers for an editing form that works on pages holding up to 100 object slots each,
' where every per-object array is indexed by (SelPage - 1, slot) and ObjIs gives a slot's type
' code, with 0 meaning empty. ObjPtr is the current slot, SelObj holds per-slot selection flags,
' and X0Sel..Y1Sel hold the selection rectangle, using -1 for "no selection". The toolbar handlers
' use TextIsEdited as a mode flag: while a text edit is pending, a click only finishes that edit.
' Otherwise the click dispatches to a per-object tool. Object content lives in ItemsPath under
' "PMB" plus the number 100 * (SelPage - 1) + slot; the page background is stored as PMB0000.bmp.
Imports System.Math
Imports Scripting
Imports VB = Microsoft.VisualBasic

Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Moves the current object one occupied slot further up on the current page and then makes it
    ''' the only selected object.
    ''' </summary>
    Private Sub mnuForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForward.Click
        Dim j, k As Integer
        ' At slot 99 the object is already last, so only the reselection below runs.
        If ObjPtr < 99 Then
            ' Defaults to the adjacent slot, so k is ObjPtr + 1 when no later slot is occupied.
            ' Example: with ObjPtr 3, slots 4 and 5 empty and slot 6 occupied, k becomes 6.
            k = ObjPtr + 1
            For j = ObjPtr + 1 To 99
                If ObjIs(SelPage - 1, j) <> 0 Then
                    k = j
                    ' Setting j to 99 makes Next step past the bound, so only the first occupied
                    ' slot is taken.
                    j = 99
                End If
            Next
            Swap(k)
            ObjPtr = k
            ' The selection rectangle is read after the swap, so it reflects whatever now sits in
            ' slot k.
            X0Sel = ObjX0(SelPage - 1, ObjPtr)
            X1Sel = ObjX1(SelPage - 1, ObjPtr)
            Y0Sel = ObjY0(SelPage - 1, ObjPtr)
            Y1Sel = ObjY1(SelPage - 1, ObjPtr)
        End If
        For j = 0 To 99
            SelObj(j) = 0
        Next
        ' Storing the type code rather than 1 means an empty slot ends up unselected.
        SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
        Repaint()
    End Sub

    ''' <summary>
    ''' Walks the current object upward by calling Swap on each neighbouring pair from ObjPtr to 98
    ''' in turn, then treats slot 99 as the selected object.
    ''' </summary>
    Private Sub mnuFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFront.Click
        Dim i, j As Integer
        i = ObjPtr
        ' ObjPtr is advanced before every Swap call, so each call receives the pair (j, j + 1).
        ' When ObjPtr is already 99 the loop does not run.
        For j = i To 98
            ObjPtr = j
            Swap(ObjPtr + 1)
        Next
        For j = 0 To 99
            SelObj(j) = 0
        Next
        ObjPtr = 99
        X0Sel = ObjX0(SelPage - 1, ObjPtr)
        X1Sel = ObjX1(SelPage - 1, ObjPtr)
        Y0Sel = ObjY0(SelPage - 1, ObjPtr)
        Y1Sel = ObjY1(SelPage - 1, ObjPtr)
        SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
        Repaint()
    End Sub

    ''' <summary>
    ''' LitArr acts as a two-arrow stepper: 0 means step to the next object and 2 means step to the
    ''' previous one. Each branch resets the value to 1, which raises ValueChanged again but matches
    ''' neither branch.
    ''' </summary>
    Private Sub LitArr_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LitArr.ValueChanged
        Dim k, t As Integer
        If LitArr.Value = 0 Then
            LitArr.Value = 1
            ' The forward step only searches when the current slot is actually selected; otherwise
            ' the current slot itself gets selected below.
            If SelObj(ObjPtr) <> 0 Then
                t = ObjPtr + 1
                k = t
                Do While k <= 99
                    If ObjIs(SelPage - 1, k) <> 0 Then
                        ObjPtr = k
                        ' Setting k to 99 stops the loop after the increment, so the first
                        ' occupied slot above the start wins.
                        k = 99
                    End If
                    k = k + 1
                Loop
                ' ObjPtr is still unchanged when nothing was found above it, so the search wraps
                ' to slot 0. Example: with ObjPtr 97 and objects only in slots 2 and 50, ObjPtr
                ' becomes 2. If the page is empty, ObjPtr stays -1 and nothing is selected.
                If 1 + ObjPtr = t Then
                    ObjPtr = -1
                    k = 0
                    Do While k <= 99
                        If ObjIs(SelPage - 1, k) <> 0 Then
                            ObjPtr = k
                            k = 99
                        End If
                        k = k + 1
                    Loop
                End If
            End If
            If ObjPtr > -1 Then
                ' Holding Shift keeps the earlier selection and adds the new object to it.
                If (Control.ModifierKeys <> Keys.Shift) Then
                    k = 0
                    Do While k <= 99
                        SelObj(k) = 0
                        k += 1
                    Loop
                End If
                SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
                CalcMultiSel()
            End If

            k = 0
            Do While k <= 9
                ' Only button 0, the selection tool, is left pushed.
                ToolBar1.Buttons(k).Pushed = (k = 0)
                k = k + 1
            Loop
            ShowHideTools()   ' Fixeer alle knoppen van onderste Toolbar
            If MultiSel > 0 Then
                RecalcXYSel()  ' Herbereken coordinaten van selectie
            Else
                ' Without any selection, the rectangle falls back to the -1 sentinel.
                X0Sel = -1
                X1Sel = -1
                Y0Sel = -1
                Y1Sel = -1
            End If
            ShowInfo()

            ' Resetting OffsetX and OffsetY to -1 clears any drag offset that was in progress.
            OffsetX = -1
            OffsetY = -1
            Repaint()

        End If

        If LitArr.Value = 2 Then
            LitArr.Value = 1
            ' The backward step searches downward from ObjPtr - 1 and, unlike the forward step,
            ' does not require the current slot to be selected.
            t = ObjPtr - 1
            k = t
            Do While k >= 0
                If ObjIs(SelPage - 1, k) <> 0 Then
                    ObjPtr = k
                    k = 0
                End If
                k = k - 1
            Loop
            ' ObjPtr unchanged means nothing lower was found, so the search wraps from slot 99. On
            ' an empty page ObjPtr stays at 100, and the check below then skips selection.
            If ObjPtr - 1 = t Then
                ObjPtr = 100
                k = 99
                Do While k >= 0
                    If ObjIs(SelPage - 1, k) <> 0 Then
                        ObjPtr = k
                        k = 0
                    End If
                    k = k - 1
                Loop
            End If
            If ObjPtr < 100 Then
                If (Control.ModifierKeys <> Keys.Shift) Then
                    k = 0
                    Do While k <= 99
                        SelObj(k) = 0
                        k += 1
                    Loop
                End If
                SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
                CalcMultiSel()
            End If

            k = 0
            Do While k <= 9
                ToolBar1.Buttons(k).Pushed = (k = 0)
                k = k + 1
            Loop
            ShowHideTools()   ' Fixeer alle knoppen van onderste Toolbar
            If MultiSel > 0 Then
                RecalcXYSel()  ' Herbereken coordinaten van selectie
            Else
                X0Sel = -1
                X1Sel = -1
                Y0Sel = -1
                Y1Sel = -1
            End If
            ShowInfo()

            OffsetX = -1
            OffsetY = -1
            Repaint()

        End If
    End Sub

    ''' <summary>
    ''' Sets the type code and data of the current slot from the pushed button on the vTB toolbar.
    ''' Button 7 gives type 12 with MtextDef, and button 5 gives type 9 with PolyDef. Buttons 0 to 3
    ''' give types 4 to 7 with VectDef; if several of these are pushed, the last one checked wins.
    ''' </summary>
    Sub DefineObject()
        If vTB.Buttons(7).Pushed Then
            ObjDt(SelPage - 1, ObjPtr) = MtextDef
            ObjIs(SelPage - 1, ObjPtr) = 12
        Else
            If vTB.Buttons(5).Pushed Then
                ObjDt(SelPage - 1, ObjPtr) = PolyDef
                ObjIs(SelPage - 1, ObjPtr) = 9
            Else
                If vTB.Buttons(0).Pushed Then
                    ObjIs(SelPage - 1, ObjPtr) = 4
                    ' This test reads the slot's previous data, before VectDef overwrites it, so
                    ' the order matters. Data that evaluates to 8 turns type 4 into type 8.
                    If Val(ObjDt(SelPage - 1, ObjPtr)) = 8 Then ObjIs(SelPage - 1, ObjPtr) = 8
                End If
                If vTB.Buttons(1).Pushed Then ObjIs(SelPage - 1, ObjPtr) = 5
                If vTB.Buttons(2).Pushed Then ObjIs(SelPage - 1, ObjPtr) = 6
                If vTB.Buttons(3).Pushed Then ObjIs(SelPage - 1, ObjPtr) = 7
                ' VectDef is stored even when none of buttons 0 to 3 is pushed, in which case the
                ' type code keeps its old value.
                ObjDt(SelPage - 1, ObjPtr) = VectDef
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes both fill previews and then docks the vector panel 8 pixels to the right of
    ''' PanEdit, at a fixed top of 56.
    ''' </summary>
    Private Sub ShowVTools()
        VectUpdateCanInFill()
        VectUpdateCanOutFill()
        PanVect.Top = 56
        PanVect.Left = PanEdit.Left + PanEdit.Width + 8
        PanVect.Visible = True
    End Sub

    Private Sub HideVTools()
        PanVect.Visible = False
    End Sub

    ''' <summary>
    ''' Menu captions are looked up again on every popup, taking field Sprooch + 1 of each LangRef
    ''' entry, so they follow the current language setting.
    ''' </summary>
    Private Sub MnuHidden_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHidden.Popup
        mnuLoadPict.Text = nthfield(LangRef(111), Sprooch + 1)
        mnuUndo.Text = nthfield(LangRef(12), Sprooch + 1)
        mnuCut.Text = nthfield(LangRef(13), Sprooch + 1)
        mnuCopy.Text = nthfield(LangRef(14), Sprooch + 1)
        mnuPaste.Text = nthfield(LangRef(15), Sprooch + 1)
        mnuClear.Text = nthfield(LangRef(16), Sprooch + 1)
        mnuSelectAll.Text = nthfield(LangRef(83), Sprooch + 1)
        mnuDeselect.Text = nthfield(LangRef(104), Sprooch + 1)
        mnuUndo.Enabled = UndoFlag
    End Sub

    ''' <summary>
    ''' Lets the user pick a background pattern in a black-to-white palette dialog, saves the
    ''' pattern as PMB0000.bmp and redraws every page with it.
    ''' </summary>
    Private Sub BckNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BckNew.Click
        Dim j As Integer
        HideVTools()
        DlgFillInPalette.Palette = 14
        DlgFillInPalette.c1 = Color.FromArgb(0, 0, 0)
        DlgFillInPalette.c2 = Color.FromArgb(255, 255, 255)
        ' GlobalLeft and GlobalTop are set just before the dialog is shown, placing it beside
        ' DlgEdit.
        GlobalLeft = DlgEdit.Left + DlgEdit.Width + 14
        GlobalTop = DlgEdit.Top - 14
        DlgFillInPalette.ShowDialog()
        BackgroundPattern = DlgFillInPalette.BckgrdPat
        BackgroundPattern.Save(ItemsPath & "PMB0000.bmp")
        DrawBackground = True
        ' Pages are indexed from 0 to MaxPage - 1 here, while SelPage elsewhere is 1-based.
        For j = 0 To MaxPage - 1
            Draw2Pict(j)
        Next
        ' Clearing the text-edit state and pushing only the selection tool returns the form to its
        ' neutral mode.
        TextIsEdited = 0
        For j = 0 To 9
            ToolBar1.Buttons(j).Pushed = (j = 0)
        Next
        Repaint()
    End Sub

    ''' <summary>
    ''' Reverses BckNew_Click: it deletes the saved background file and redraws every page without a
    ''' background.
    ''' </summary>
    Private Sub BckErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BckErase.Click
        Dim j As Integer
        DrawBackground = False
        DeletePath(ItemsPath & "PMB0000.bmp")
        For j = 0 To MaxPage - 1
            Draw2Pict(j)
        Next
        TextIsEdited = 0
        For j = 0 To 9
            ToolBar1.Buttons(j).Pushed = (j = 0)
        Next
        Repaint()
    End Sub

    ''' <summary>
    ''' The main toolbar behaves like a radio group: the clicked button becomes the only pushed one.
    ''' The click then either finishes a pending text edit or runs that button's tool on the current
    ''' single selection.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim j, IdPage As Integer
        Dim PicInp1 As Image
        Dim fs As New FileSystemObject
        Dim nIndex As Integer = ToolBar1.Buttons.IndexOf(e.Button)
        For j = 0 To 9
            ToolBar1.Buttons(j).Pushed = (j = nIndex)
        Next
        ' Button 8 clicked while TextIsEdited is 2 first captures the unprocessed text into EdF.
        ' Because it then sets TextIsEdited to 1, the FixText call below runs during this same
        ' click.
        If (nIndex = 8) And (TextIsEdited = 2) Then
            ' Vang onverwerkte tekst op
            VectDefVanaf = VectDef 'm (Tekst moet blijven "ingedrukt")
            GetGlobalVectParameters(VectDef)
            VectUpdateCanInFill()
            DefStart = SetsProperties(ModProperties, DefStart, VectDef, VectDefVanaf, ModSet)

            InitEdF()
            If TextBurst Then
                EdF.SelectAll()
                EdF.SelectionFont = SttTekst.Font
                EdF.SelectionColor = SttTekst.ForeColor
                EdF.SelectionBackColor = Color.FromArgb(255, 255, 255)
            Else
                EdF.SelectAll()
                EdF.SelectionFont = MainForm.EdFM.Font
                EdF.SelectionColor = InColor
                EdF.SelectionBackColor = InColorPal
                EdF.Copy()
            End If
            AddTag = True

            TextIsEdited = 1
        End If

        ' States 1 and 3 mean an edit is pending, so any button only finalises the text and no
        ' tool runs.
        If (TextIsEdited = 1) Or (TextIsEdited = 3) Then
            FixText()
        Else
            WasSelected = False
            HideObjTools()
            UndoFlag = False
            If nIndex = 1 Then   'Fixeer tekst
                ' Text editing needs exactly one selected object of type 2 or 15.
                If MultiSel = 1 And ((ObjIs(SelPage - 1, ObjPtr) = 2) Or (ObjIs(SelPage - 1, ObjPtr) = 15)) Then
                    x0 = ObjX0(SelPage - 1, ObjPtr)
                    y0 = ObjY0(SelPage - 1, ObjPtr)
                    x1 = ObjX1(SelPage - 1, ObjPtr)
                    y1 = ObjY1(SelPage - 1, ObjPtr)
                    ' The object's right and bottom edges are clamped to one pixel inside the
                    ' printable area, and the clamped values are written back to the object.
                    If x1 > MaxPrWidth Then
                        x1 = MaxPrWidth - 1
                        ObjX1(SelPage - 1, ObjPtr) = x1
                    End If
                    If y1 > MaxPrHeight Then
                        y1 = MaxPrHeight - 1
                        ObjY1(SelPage - 1, ObjPtr) = y1
                    End If
                    OffsetX = -1
                    EdF.Enabled = True
                    EdF.Width = x1 - x0
                    EdF.Height = y1 - y0
                    ' EdF is laid over the canvas at the object's rectangle, so the user edits the
                    ' text in place.
                    EdF.Left = CanE.Left + x0
                    EdF.Top = CanE.Top + y0
                    TextIsEdited = 3
                    CanE.Enabled = False
                    If ObjIs(SelPage - 1, ObjPtr) = 15 Then
                        EdF.BackColor = Color.FromArgb(255, 255, 110)
                    Else
                        EdF.BackColor = Color.FromArgb(255, 255, 255)
                    End If
                    ' Str puts a leading space before non-negative numbers, and LTrim removes it.
                    ' Example: slot 7 on page 3 loads file "PMB207".
                    EdF.LoadFile(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (SelPage - 1))))
                    ' The confirm button is never narrower than 80 pixels; under a narrow editor
                    ' it is centred. Example: with EdF 50 wide, the button starts 15 pixels left
                    ' of EdF.
                    If EdF.Width < 80 Then
                        BvBFixText.Width = 80
                        BvBFixText.Left = EdF.Left - (80 - EdF.Width) \ 2
                    Else
                        BvBFixText.Width = EdF.Width
                        BvBFixText.Left = EdF.Left
                    End If
                    BvBFixText.Top = EdF.Top + EdF.Height
                    BvBFixText.Text = nthfield(LangRef(73), Sprooch + 1)
                    BvBFixText.Visible = True
                    EdF.Visible = True
                    ' The other toolbars, the canvas and the stepper are disabled so that nothing
                    ' but the text editor can be used until the edit is fixed.
                    Pub1.Enabled = False
                    ToolBar1.Enabled = False
                    TBObj.Enabled = False
                    LitArr.Enabled = False
                    DlgTextPalette.Height = 188
                    InitTextPalette(EdF, Me.Left + PanEdit.Left + PanEdit.Width + 8, Me.Top + EdF.Top + 32)
                    SttHelp.Text = ""
                    EdF.Focus()
                Else
                    HideVTools()
                    SttHelp.Text = nthfield(LangRef(92), Sprooch + 1)
                End If
            End If

            If nIndex = 0 Then  'Selectie bepalen
                HideVTools()
                ObjPtr = 0
                If MultiSel = 1 Then SttHelp.Text = nthfield(LangRef(125), Sprooch + 1)
                TextIsEdited = 0
            End If

            If nIndex = 2 Then  'Inlezen/editeren figuur
                If MultiSel = 1 And ObjIs(SelPage - 1, ObjPtr) = 1 Then
                    ' A bitmap object of type 1 reopens its stored image file, using the slot's
                    ' own suffix, in the bitmap dialog.
                    PicInp1 = Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                    DlgBitmap.BitmapIsEmpty = False
                    InitDlgBitmap(PicInp1)
                    What2Do = 0
                    Call DeSelectAll()
                Else
                    HideVTools()
                    SttHelp.Text = nthfield(LangRef(92), Sprooch + 1)
                End If
            End If

            If nIndex = 3 Then  'Teken figuur
                ' Pushing vTB button 2 picks the default drawing shape before the vector panel is
                ' shown.
                For j = 0 To 7
                    vTB.Buttons(j).Pushed = (j = 2)
                Next
                GetGlobalVectParameters(VectDef)
                VectHidePoly()
                VectShowOutPen()
                ShowVTools()

                SttHelp.Text = nthfield(LangRef(92), Sprooch + 1)
                TextIsEdited = 0
            End If

            If nIndex = 4 Then  'Kies movie
                If MultiSel = 1 And ObjIs(SelPage - 1, ObjPtr) = 3 Then
                    x0 = ObjX0(SelPage - 1, ObjPtr)
                    y0 = ObjY0(SelPage - 1, ObjPtr)
                    x1 = ObjX1(SelPage - 1, ObjPtr)
                    y1 = ObjY1(SelPage - 1, ObjPtr)
                    MainForm.OpenFileDlg.Filter = "Movies (*.avi)|*.avi"
                    MainForm.OpenFileDlg.ShowDialog()
                    ' The old file is replaced only when the user picked a file that exists.
                    ' Deleting with the old suffix first keeps a stale file of another type from
                    ' being left behind.
                    If (MainForm.OpenFileDlg.FileName <> "") And FileDoesExist(MainForm.OpenFileDlg.FileName) Then
                        DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                        ' The copy is always stored with the ".avi" suffix and overwrites any
                        ' existing file; the original file name is kept in ObjDt.
                        fs.CopyFile(MainForm.OpenFileDlg.FileName, ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".avi", True)
                        Suffix(SelPage - 1, ObjPtr) = ".avi"
                        ObjDt(SelPage - 1, ObjPtr) = GetNameWithoutPath(MainForm.OpenFileDlg.FileName)
                    End If
                    RepaintBody()
                Else
                    HideVTools()
                    SttHelp.Text = nthfield(LangRef(92), Sprooch + 1)
                End If
            End If

            If nIndex = 5 Then  'Opnemen geluid
                If MultiSel = 1 And ObjIs(SelPage - 1, ObjPtr) = 10 Then
                    x0 = ObjX0(SelPage - 1, ObjPtr)
                    y0 = ObjY0(SelPage - 1, ObjPtr)
                    x1 = ObjX1(SelPage - 1, ObjPtr)
                    y1 = ObjY1(SelPage - 1, ObjPtr)
                    DlgRecordSnd.PboxListen.Left = 8
                    DlgRecordSnd.ShowDialog()
                    RepaintBody()
                Else
                    HideVTools()
                    SttHelp.Text = nthfield(LangRef(92), Sprooch + 1)
                End If
                TextIsEdited = 0
            End If

            If nIndex = 6 Then  'Voeg teodels toe
                ' Both branches open the sound dialog in place of DlgEdit. Without a selected
                ' type-14 object, the dialog first moves to a next sound and refreshes its list.
                If MultiSel = 1 And ObjIs(SelPage - 1, ObjPtr) = 14 Then
                    x0 = ObjX0(SelPage - 1, ObjPtr)
                    y0 = ObjY0(SelPage - 1, ObjPtr)
                    x1 = ObjX1(SelPage - 1, ObjPtr)
                    y1 = ObjY1(SelPage - 1, ObjPtr)
                    DlgEdit.Hide()
                    DlgTeoSound.InitSounds()
                    DlgTeoSound.RecalcScbMax()
                    DlgTeoSound.Show()
                    What2Do = 0
                    Call DeSelectAll()
                Else
                    DlgEdit.Hide()
                    DlgTeoSound.InitSounds()
                    DlgTeoSound.NextSound()
                    DlgTeoSound.UpdateSnds()
                    DlgTeoSound.RecalcScbMax()
                    DlgTeoSound.Show()
                    What2Do = 0
                    Call DeSelectAll()
                End If
                TextIsEdited = 0
            End If

            If nIndex = 7 Then  'Maak icoon hyperlink
                If MultiSel = 1 And ObjIs(SelPage - 1, ObjPtr) = 11 Then
                    x0 = ObjX0(SelPage - 1, ObjPtr)
                    y0 = ObjY0(SelPage - 1, ObjPtr)
                    x1 = ObjX1(SelPage - 1, ObjPtr)
                    y1 = ObjY1(SelPage - 1, ObjPtr)
                    ' The link text is preloaded from the object's data, so the dialog shows the
                    ' current target.
                    DlgiLink.EdfLink.Text = ObjDt(SelPage - 1, ObjPtr)
                    DlgiLink.ShowDialog()
                Else
                    HideVTools()
                    SttHelp.Text = nthfield(LangRef(92), Sprooch + 1)
                End If
                TextIsEdited = 0
            End If

            If nIndex = 8 Then  'Voeg kop- en voetnota toe
                CMnuHdFt.Show(ToolBar1, New Point(10, ToolBar1.Top + 215))
            End If

            If nIndex = 9 Then  'Voeg achtergrond toe
                CMnuBckGrd.Show(ToolBar1, New Point(10, ToolBar1.Top + 240))
            End If

            ' The text palette stays visible only while an in-place text edit is active.
            If TextIsEdited <> 3 Then DlgTextPalette.Visible = False

            HideImgTools()
            ' After every tool, including one that has just opened the text editor, the selection
            ' rectangle, MultiSel and the drag origin are reset.
            X0Sel = -1
            Y0Sel = -1
            X1Sel = -1
            Y1Sel = -1
            MultiSel = 0
            x0 = -1
            y0 = -1
            What2Do = 0
            Repaint()
            ShowInfo()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the form background clears the selection only when no text edit is pending.
    ''' </summary>
    Private Sub FrmEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If TextIsEdited = 0 Then Call DeSelectAll()
    End Sub

    ''' <summary>
    ''' Handles the object toolbar. A button acts only while it is visible, and it is unpushed again
    ''' at the end, so it behaves like a momentary button.
    ''' </summary>
    Private Sub TBObj_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBObj.ButtonClick
        Dim j As Integer
        Dim PicInp1 As Image
        Dim nIndex As Integer = TBObj.Buttons.IndexOf(e.Button)
        For j = 0 To 2
            TBObj.Buttons(j).Pushed = (j = nIndex)
        Next
        If (nIndex = 0) And TBObj.Buttons(0).Visible Then
            Call DlgAlign.ShowDialog() : Repaint()
            OffsetX = -1
            OffsetY = -1
        End If
        If (nIndex = 1) And TBObj.Buttons(1).Visible Then
            mnuSwap.Show(TBObj, New Point(6, TBObj.Top + 30))
        End If
        If (nIndex = 2) And TBObj.Buttons(2).Visible Then  'Resize object
            ' Resizing uses the lowest-numbered selected slot. If none is selected, ObjPtr keeps
            ' its value.
            For j = 0 To 99
                If SelObj(j) > 0 Then
                    ObjPtr = j
                    j = 99
                End If
            Next
            ' The stored image is read only for its native size and is disposed at once, which
            ' releases the lock that Image.FromFile holds on the file.
            PicInp1 = Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
            CharWidth = PicInp1.Width
            CharHeight = PicInp1.Height
            ' The native size is enlarged by 5 percent, which becomes the 100% reference. Example:
            ' a 200-pixel-wide image gives 210, so a 105-pixel selection shows as 50%.
            CharWidth = 1.05 * CharWidth
            CharHeight = 1.05 * CharHeight
            PicInp1.Dispose()
            DlgScale.EdfScaleX.Text = Str(Int(100 * (X1Sel - X0Sel) / CharWidth))
            DlgScale.EdfScaleY.Text = Str(Int(100 * (Y1Sel - Y0Sel) / CharHeight))
            ' The maximum scale is the canvas size, less a 4-pixel margin and, for the height,
            ' also HFht, divided by the reference size.
            DlgScale.SttScaleX.Text = Str(Int(100 * (DlgEdit.CanE.Width - 4) / CharWidth)) & "% max."
            DlgScale.SttScaleY.Text = Str(Int(100 * (DlgEdit.CanE.Height - HFht - 4) / CharHeight)) & "% max."
            DlgScale.ShowDialog() : Repaint()
            OffsetX = -1
            OffsetY = -1
        End If
        TBObj.Buttons(nIndex).Pushed = False
    End Sub

End Class
