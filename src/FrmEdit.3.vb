' Runs the page editor's canvas: it leaves the editor, clears the selection, turns left mouse
' presses into a pending action, and paints the current page into an off-screen bitmap. The
' methods share one set of form-level state. X0Sel, Y0Sel, X1Sel and Y1Sel hold the selection
' rectangle, SelObj holds 100 selection slots, MultiSel counts them, and ObjIs with ObjX0…ObjY1
' describe each object by page index and slot. CanE_MouseDown stores its decision in What2Do and
' its start point in x0, y0, StartX and StartY. It relies on DeSelectAll's -1 sentinels to know
' that no drag is pending. RepaintBody draws slots in ascending order, and the hit test scans them
' in descending order, so the object drawn on top is the one picked.
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Leaves the editor by hiding the tool panels, reopening the album if it was showing, saving
    ''' the items and redrawing the page pictures. It then gives the target view this form's bounds
    ''' so that view opens in the same screen rectangle, and finally hides the editor.
    ''' </summary>
    Private Sub Pub1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pub1.Click
        Dim nb, i As Integer

        HideVTools()
        HideImgTools()
        DlgTextPalette.Visible = False
        If AlbumWasShown Then
            InitAlbum(0)
            DlgAlbum.Show()
        End If
        DataSave(ItemsPath, 0)
        ' A header or footer change touches every page, so all pages are redrawn. Otherwise only
        ' the page being edited is redrawn.
        If HeaderFooterChanged Then
            nb = MaxPage
            ' Draw2Pict takes a zero-based page index, so pages 1..MaxPage become 0..MaxPage-1.
            ' When MaxPage is 0 the loop does not run and no page is redrawn.
            For i = 1 To nb
                Draw2Pict(i - 1)
            Next i
        Else
            ' SelPage is one-based. For example, SelPage 3 redraws index 2.
            Draw2Pict(SelPage - 1)
        End If

        'Main
        If WhichWindow = 0 Then
            MainForm.Top = Me.Top
            MainForm.Left = Me.Left
            MainForm.Width = Me.Width
            MainForm.Height = Me.Height
            MainForm.MainAffichePages()
            MainForm.Show()
        End If


        'Minibook
        If WhichWindow = 1 Then
            ' WhatMiniBook picks the form within a family. The numbers are not in the forms' name
            ' order: 1 opens the F2 form and 2 opens the F1 form, and the same holds in all three
            ' families.
            If WhatMiniBook = 0 Then
                F0GlobalVue.Top = Me.Top
                F0GlobalVue.Left = Me.Left
                F0GlobalVue.Width = Me.Width
                F0GlobalVue.Height = Me.Height
                F0GlobalVue.AffichePages()
                F0GlobalVue.Show()
            End If
            If WhatMiniBook = 1 Then
                F2GlobalVue.Top = Me.Top
                F2GlobalVue.Left = Me.Left
                F2GlobalVue.Width = Me.Width
                F2GlobalVue.Height = Me.Height
                F2GlobalVue.AffichePages()
                F2GlobalVue.Show()
            End If
            If WhatMiniBook = 2 Then
                F1GlobalVue.Top = Me.Top
                F1GlobalVue.Left = Me.Left
                F1GlobalVue.Width = Me.Width
                F1GlobalVue.Height = Me.Height
                F1GlobalVue.AffichePages()
                F1GlobalVue.Show()
            End If

            If WhatMiniBook = 3 Then
                F3GlobalVue.Top = Me.Top
                F3GlobalVue.Left = Me.Left
                F3GlobalVue.Width = Me.Width
                F3GlobalVue.Height = Me.Height
                F3GlobalVue.AffichePages()
                F3GlobalVue.Show()
            End If
            If WhatMiniBook = 4 Then
                F4GlobalVue.Top = Me.Top
                F4GlobalVue.Left = Me.Left
                F4GlobalVue.Width = Me.Width
                F4GlobalVue.Height = Me.Height
                F4GlobalVue.AffichePages()
                F4GlobalVue.Show()
            End If
        End If

        'Printview
        If WhichWindow = 2 Then
            If WhatMiniBook = 0 Then
                F0PrintVue.Top = Me.Top
                F0PrintVue.Left = Me.Left
                F0PrintVue.Width = Me.Width
                F0PrintVue.Height = Me.Height
                F0PrintVue.AffichePages()
                F0PrintVue.Show()
            End If
            If WhatMiniBook = 1 Then
                F2PrintVue.Top = Me.Top
                F2PrintVue.Left = Me.Left
                F2PrintVue.Width = Me.Width
                F2PrintVue.Height = Me.Height
                F2PrintVue.AffichePages()
                F2PrintVue.Show()
            End If
            If WhatMiniBook = 2 Then
                F1PrintVue.Top = Me.Top
                F1PrintVue.Left = Me.Left
                F1PrintVue.Width = Me.Width
                F1PrintVue.Height = Me.Height
                F1PrintVue.AffichePages()
                F1PrintVue.Show()
            End If
            If WhatMiniBook = 3 Then
                F3PrintVue.Top = Me.Top
                F3PrintVue.Left = Me.Left
                F3PrintVue.Width = Me.Width
                F3PrintVue.Height = Me.Height
                F3PrintVue.AffichePages()
                F3PrintVue.Show()
            End If
            If WhatMiniBook = 4 Then
                F4PrintVue.Top = Me.Top
                F4PrintVue.Left = Me.Left
                F4PrintVue.Width = Me.Width
                F4PrintVue.Height = Me.Height
                F4PrintVue.AffichePages()
                F4PrintVue.Show()
            End If
        End If

        'A4vue
        If WhichWindow = 3 Then
            If WhatMiniBook = 0 Then
                F0A4Vue.Top = Me.Top
                F0A4Vue.Left = Me.Left
                F0A4Vue.Width = Me.Width
                F0A4Vue.Height = Me.Height
                F0A4Vue.AffichePages()
                F0A4Vue.Show()
            End If
            If WhatMiniBook = 1 Then
                F2A4Vue.Top = Me.Top
                F2A4Vue.Left = Me.Left
                F2A4Vue.Width = Me.Width
                F2A4Vue.Height = Me.Height
                F2A4Vue.AffichePages()
                F2A4Vue.Show()
            End If
            If WhatMiniBook = 2 Then
                F1A4Vue.Top = Me.Top
                F1A4Vue.Left = Me.Left
                F1A4Vue.Width = Me.Width
                F1A4Vue.Height = Me.Height
                F1A4Vue.AffichePages()
                F1A4Vue.Show()
            End If
            If WhatMiniBook = 3 Then
                F3A4Vue.Top = Me.Top
                F3A4Vue.Left = Me.Left
                F3A4Vue.Width = Me.Width
                F3A4Vue.Height = Me.Height
                F3A4Vue.AffichePages()
                F3A4Vue.Show()
            End If
            If WhatMiniBook = 4 Then
                F4A4Vue.Top = Me.Top
                F4A4Vue.Left = Me.Left
                F4A4Vue.Width = Me.Width
                F4A4Vue.Height = Me.Height
                F4A4Vue.AffichePages()
                F4A4Vue.Show()
            End If
        End If

        ' Resets the drag flags so a later editing session does not inherit a half-finished mouse
        ' gesture.
        MouseWasUp = False
        DragSourcePage = 0
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Clears the whole selection state. The -1 values mean "nothing selected". An x0 or y0 below
    ''' zero is the signal the drawing-tool branches in CanE_MouseDown wait for before starting a
    ''' new shape. OffsetX and OffsetY at -1 mean no move grab is in progress.
    ''' </summary>
    Public Sub DeSelectAll()
        X0Sel = -1
        Y0Sel = -1
        X1Sel = -1
        Y1Sel = -1
        x0 = -1
        y0 = -1
        OffsetX = -1
        OffsetY = -1
        DlgTextPalette.Visible = False
        HideVTools()
        HideImgTools()
        HideObjTools()
        MultiSel = 0
        Dim i As Integer
        For i = 0 To 99
            SelObj(i) = 0
        Next i
        For i = 0 To 9
            ' (i = 0) is True only for button 0, so the selection tool ends up as the only pushed
            ' button among the first ten.
            ToolBar1.Buttons(i).Pushed = (i = 0)
        Next i
        Repaint()
        ShowInfo()
    End Sub

    ''' <summary>
    ''' Handles left-button presses only, and the tests run in a fixed order. Text-edit state comes
    ''' first, then the resize handles of the current selection, then a press inside the selection
    ''' (move), then the hit test under the selection tool, then the drawing tools. When nothing
    ''' matches, the selection is cleared. Each branch exits as soon as it records its action.
    ''' </summary>
    Private Sub CanE_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanE.MouseDown

        Dim i, j As Integer
        Dim myTop As Integer

        If e.Button = MouseButtons.Left Then

            Dim X As Integer, Y As Integer

            X = e.X
            Y = e.Y

            UndoFlag = False

            WasDragged = -1
            ' Converts the press into canvas coordinates. For example, Y = 130 with CanTop = 30
            ' gives myTop = 100.
            myTop = Y - CanTop
            downx = X
            downy = myTop
            StartX = X
            StartY = myTop
            OldX = StartX
            OldY = StartY

            ' TextIsEdited values 1 and 3 ignore presses entirely. Value 2 means a text object is
            ' selected.
            If TextIsEdited = 1 Or TextIsEdited = 3 Then Exit Sub
            If TextIsEdited = 2 Then
                ' The hit area reaches 5 pixels beyond the left and top edges only. A press
                ' outside it without Shift ends text editing and returns to the selection tool.
                If Not ((X > X0Sel - 5 And X < X1Sel And myTop > Y0Sel - 5) And myTop < Y1Sel) And Not (Control.ModifierKeys = Keys.Shift) Then
                    ToolBar1.Buttons(1).Pushed = False
                    ToolBar1.Buttons(0).Pushed = True
                    DlgTextPalette.Visible = False
                    TextIsEdited = 0
                    What2Do = 0
                    DeSelectAll()
                    Exit Sub
                End If
            End If

            ' Handles exist only when something is selected. Each one is a 5-pixel band just
            ' inside an edge, or a 5-pixel window on an edge midpoint. StartX and StartY are set
            ' to the opposite corner, which stays fixed while resizing.
            If MultiSel > 0 Then
                ' Bottom-right corner: the anchor is top-left (X0Sel, Y0Sel) and the action is
                ' What2Do 4.
                If ((X > X1Sel - 5 And X < X1Sel) And (myTop > Y1Sel - 5)) And myTop < Y1Sel Then
                    InitEnlarge()
                    StartX = X0Sel
                    StartY = Y0Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 4
                    Exit Sub
                End If

                ' Right-edge midpoint. With Y0Sel 100 and Y1Sel 161, (61)\2 = 30 by integer
                ' division, so the midpoint is 130 and myTop must be 129..132.
                If ((X > X1Sel - 5 And X < X1Sel) And (myTop > Y0Sel + (Y1Sel - Y0Sel) \ 2 - 2)) And myTop < Y0Sel + (Y1Sel - Y0Sel) \ 2 + 3 Then
                    InitEnlarge()
                    StartX = X0Sel
                    StartY = Y0Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 5
                    Exit Sub
                End If

                ' Bottom-edge midpoint: the anchor stays top-left and the action is What2Do 6.
                If ((X > X0Sel + (X1Sel - X0Sel) \ 2 - 2 And X < X0Sel + (X1Sel - X0Sel) \ 2 + 3) And myTop > Y1Sel - 5) And myTop < Y1Sel Then
                    InitEnlarge()
                    StartX = X0Sel
                    StartY = Y0Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 6
                    Exit Sub
                End If

                ' Top-right corner: the anchor is the bottom-left (X0Sel, Y1Sel) and the action is
                ' What2Do 16.
                If ((X > X1Sel - 5 And X < X1Sel) And (myTop > Y0Sel And myTop < Y0Sel + 5)) Then
                    InitEnlarge()
                    StartX = X0Sel
                    StartY = Y1Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 16
                    Exit Sub
                End If

                ' Bottom-left corner: the anchor is the top-right (X1Sel, Y0Sel) and the action is
                ' What2Do 17.
                If ((X > X0Sel And X < X0Sel + 5) And myTop > Y1Sel - 5) And myTop < Y1Sel Then
                    InitEnlarge()
                    StartX = X1Sel
                    StartY = Y0Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 17
                    Exit Sub
                End If

                ' Top-left corner: the anchor is the bottom-right (X1Sel, Y1Sel) and the action is
                ' What2Do 18.
                If ((X > X0Sel And X < X0Sel + 5) And (myTop > Y0Sel And myTop < Y0Sel + 5)) Then
                    InitEnlarge()
                    StartX = X1Sel
                    StartY = Y1Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 18
                    Exit Sub
                End If

                ' Left-edge midpoint: the anchor is X1Sel and the action is What2Do 14.
                If ((X > X0Sel And X < X0Sel + 5) And (myTop > Y0Sel + (Y1Sel - Y0Sel) \ 2 - 2)) And myTop < Y0Sel + (Y1Sel - Y0Sel) \ 2 + 3 Then
                    InitEnlarge()
                    StartX = X1Sel
                    StartY = Y0Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 14
                    Exit Sub
                End If

                ' Top-edge midpoint: the anchor is Y1Sel and the action is What2Do 15.
                If ((X > X0Sel + (X1Sel - X0Sel) \ 2 - 2 And X < X0Sel + (X1Sel - X0Sel) \ 2 + 3) And (myTop > Y0Sel And myTop < Y0Sel + 5)) Then
                    InitEnlarge()
                    StartX = X0Sel
                    StartY = Y1Sel
                    OldX = StartX
                    OldY = StartY
                    What2Do = 15
                    Exit Sub
                End If

            End If

            ' The handle bands lie inside the selection rectangle, so they must be tested before
            ' this move test, or a press on a handle would start a move. OffsetX and OffsetY keep
            ' the grab point inside the selection. For example, X0Sel 50 and X 70 give OffsetX 20.
            If (X > X0Sel And X < X1Sel) And (myTop > Y0Sel And myTop < Y1Sel) Then
                WasSelected = True
                PrepareMove()
                OffsetX = X - X0Sel
                OffsetY = myTop - Y0Sel
                WasDragged = 0
                Exit Sub
            End If

            OffsetX = -1
            OffsetY = -1

            ' The scan runs from slot 99 down to 0. RepaintBody paints ascending slots over
            ' earlier ones, so the first hit here is the object visible on top.
            If ToolBar1.Buttons(0).Pushed = True Then
                For i = 99 To 0 Step -1

                    If ObjIs(SelPage - 1, i) > 0 Then
                        If X > ObjX0(SelPage - 1, i) And X < ObjX1(SelPage - 1, i) And myTop > ObjY0(SelPage - 1, i) And myTop < ObjY1(SelPage - 1, i) Then

                            ' With Shift held, the object's slot is toggled. A selected slot
                            ' stores the object's ObjIs type, and 0 means not selected. The count
                            ' and bounds are then rebuilt. If the selection becomes empty, the
                            ' bounds go back to the -1 sentinels.
                            If Control.ModifierKeys = Keys.Shift Then
                                'SHIFT KEY IS PRESSED
                                If SelObj(i) > 0 Then
                                    SelObj(i) = 0
                                    ObjPtr = 0
                                Else
                                    SelObj(i) = ObjIs(SelPage - 1, i)
                                    ObjPtr = i
                                End If

                                CalcMultiSel()
                                If MultiSel > 0 Then
                                    RecalcXYSel()
                                Else
                                    X0Sel = -1
                                    Y0Sel = -1
                                    X1Sel = -1
                                    Y1Sel = -1
                                End If
                                If MultiSel = 1 Then WasSelected = False
                            Else
                                'SHIFT KEY IS NOT PRESSED
                                WasSelected = False
                                ObjPtr = i
                                For j = 0 To 99
                                    SelObj(j) = 0
                                Next j
                                SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
                                X0Sel = ObjX0(SelPage - 1, ObjPtr)
                                Y0Sel = ObjY0(SelPage - 1, ObjPtr)
                                X1Sel = ObjX1(SelPage - 1, ObjPtr)
                                Y1Sel = ObjY1(SelPage - 1, ObjPtr)
                                MultiSel = 1
                                If (ObjIs((SelPage - 1), ObjPtr) = 2) Or (ObjIs((SelPage - 1), ObjPtr) = 15) Then
                                    TextIsEdited = 2
                                End If
                            End If

                            ShowHideTools()
                            ShowInfo()
                            ' Action 11 starts from the press point, with x1 and y1 equal to x0
                            ' and y0, so the tracked rectangle begins with zero size.
                            What2Do = 11
                            Xtemp = 0
                            Ytemp = 0
                            x0 = X
                            y0 = myTop
                            x1 = x0
                            y1 = y0
                            RepaintSelection()
                            Exit Sub
                        End If
                    End If
                Next i

                ' A press on empty canvas clears the selection unless Shift is held. It still
                ' starts action 11 from the press point, the same as a hit.
                If Not (Control.ModifierKeys = Keys.Shift) Then
                    DeSelectAll()
                End If
                What2Do = 11
                Xtemp = 0
                Ytemp = 0
                x0 = X
                y0 = myTop
                x1 = x0
                y1 = y0
                RepaintSelection()

                Exit Sub
            End If


            'TOOLS
            If ToolBar1.Buttons(1).Pushed = True Then
                ' Each drawing tool starts only when x0 or y0 is negative. The button-to-action
                ' map is 1→1, 3→8, 2→9, 4→10, 5→7 and 7→12. The buttons are tested in that order,
                ' so if several are pushed the first listed wins.
                If x0 < 0 Or y0 < 0 Then
                    What2Do = 1
                    Xtemp = 0
                    Ytemp = 0
                    x0 = X
                    y0 = myTop
                    x1 = x0
                    y1 = y0
                    Exit Sub
                End If
            End If

            If ToolBar1.Buttons(3).Pushed = True Then
                If x0 < 0 Or y0 < 0 Then
                    What2Do = 8
                    Xtemp = 0
                    Ytemp = 0
                    x0 = X
                    y0 = myTop
                    x1 = x0
                    y1 = y0
                    Exit Sub
                End If
            End If

            If ToolBar1.Buttons(2).Pushed = True Then
                If x0 < 0 Or y0 < 0 Then
                    What2Do = 9
                    Xtemp = 0
                    Ytemp = 0
                    x0 = X
                    y0 = myTop
                    x1 = x0
                    y1 = y0
                    Exit Sub
                End If
            End If

            If ToolBar1.Buttons(4).Pushed = True Then
                If x0 < 0 Or y0 < 0 Then
                    What2Do = 10
                    Xtemp = 0
                    Ytemp = 0
                    x0 = X
                    y0 = myTop
                    x1 = x0
                    y1 = y0
                    Exit Sub
                End If
            End If

            If ToolBar1.Buttons(5).Pushed = True Then
                If x0 < 0 Or y0 < 0 Then
                    What2Do = 7
                    Xtemp = 0
                    Ytemp = 0
                    x0 = X
                    y0 = myTop
                    x1 = x0
                    y1 = y0
                    Exit Sub
                End If
            End If

            If ToolBar1.Buttons(7).Pushed = True Then 'Zoom
                If x0 < 0 Or y0 < 0 Then
                    What2Do = 12
                    Xtemp = 0
                    Ytemp = 0
                    x0 = X
                    y0 = myTop
                    x1 = x0
                    y1 = y0
                    Exit Sub
                End If
            End If

            ' Reached when no branch took the press, including when a tool is pushed but x0 and y0
            ' are not negative. DeSelectAll also pushes the selection tool back.
            DeSelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Recounts the selected slots from SelObj rather than trusting MultiSel. When more than one
    ''' object is selected, the text palette and image tools are hidden.
    ''' </summary>
    Public Sub CalcMultiSel()

        Dim i As Integer

        MultiSel = 0
        For i = 0 To 99
            If SelObj(i) > 0 Then MultiSel = MultiSel + 1
        Next i
        If MultiSel > 1 Then
            DlgTextPalette.Visible = False
            HideImgTools()
        End If

    End Sub

    ''' <summary>
    ''' X0Sel and Y0Sel start at the canvas width and MaxPrHeight, and X1Sel and Y1Sel start at 0,
    ''' so the first selected object's edges replace these seeds. With nothing selected the seeds
    ''' remain, leaving X0Sel greater than X1Sel. The caller in CanE_MouseDown runs this only when
    ''' MultiSel &gt; 0.
    ''' </summary>
    Public Sub RecalcXYSel()

        Dim i As Integer

        X0Sel = CanE.Width
        X1Sel = 0
        Y0Sel = MaxPrHeight
        Y1Sel = 0

        For i = 0 To 99
            If SelObj(i) > 0 Then
                X0Sel = Mini(ObjX0(SelPage - 1, i), X0Sel)
                Y0Sel = Mini(ObjY0(SelPage - 1, i), Y0Sel)
                X1Sel = Maxi(ObjX1(SelPage - 1, i), X1Sel)
                Y1Sel = Maxi(ObjY1(SelPage - 1, i), Y1Sel)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Rebuilds the current page in BackNT. It fills white, optionally tiles the background, draws
    ''' every non-empty slot in ascending order so higher slots cover lower ones, adds the header
    ''' and footer, and finally copies the result into BackDrag.
    ''' </summary>
    Public Sub RepaintBody()

        Dim HGraph As Graphics, RecF As RectangleF
        Dim i As Integer, PtD As Point
        Dim T() As String, CanP As Bitmap
        Dim LabelFont As New Font("Arial", 8, FontStyle.Regular)

        HGraph = Graphics.FromImage(BackNT)

        HGraph.FillRectangle(Brushes.White, New Rectangle(0, 0, BackNT.Width, BackNT.Height))

        If DrawBackground Then
            LoadBackgroundPattern()
            Dim y As Integer, x As Integer
            ' The tiles step from 0 up to and including the bitmap size, and the last row or
            ' column is clipped at the edge. A 100-pixel pattern on a 250-pixel bitmap gives rows
            ' at 0, 100 and 200.
            For y = 0 To BackNT.Height Step BackgroundPattern.Height
                For x = 0 To BackNT.Width Step BackgroundPattern.Width
                    HGraph.DrawImage(BackgroundPattern, New Point(x, y))
                Next x
            Next y
        End If

        For i = 0 To 99
            With DataForm
                If ObjIs((SelPage - 1), i) <> 0 Then

                    ' Types 3, 10 and 11 are drawn as a fixed icon from DataForm. Their ObjDt text
                    ' sits 20 pixels lower, wrapped in a 150×200 box.
                    If ObjIs((SelPage - 1), i) = 3 Then
                        HGraph.DrawImage(.ImgMovie.Image, ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i))
                        HGraph.DrawString(ObjDt((SelPage - 1), i), LabelFont, Brushes.Black, New RectangleF(ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i) + 20, 150, 200))

                    Else
                        If ObjIs((SelPage - 1), i) = 10 Then
                            HGraph.DrawImage(DataForm.imgSound.Image, ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i))
                            HGraph.DrawString(ObjDt((SelPage - 1), i), LabelFont, Brushes.Black, New RectangleF(ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i) + 20, 150, 200))

                        Else
                            If ObjIs((SelPage - 1), i) = 11 Then
                                HGraph.DrawImage(DataForm.imgLink.Image, ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i))
                                HGraph.DrawString(ObjDt((SelPage - 1), i), LabelFont, Brushes.Black, New RectangleF(ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i) + 20, 150, 200))

                            Else
                                If ObjIs((SelPage - 1), i) = 14 Then
                                    ' The picture file name uses 100 times the page index plus the
                                    ' slot. For example, page index 1 and slot 5 give
                                    ' PMB105pict.bmp. LTrim drops the leading space that Str puts
                                    ' before positive numbers. The bitmap is disposed right after
                                    ' drawing, which releases the file lock a file-loaded Bitmap
                                    ' holds.
                                    ' As the Teo window's tiles: without a picture, ImgTeo's image 2.
                                    If FileDoesExist(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & "pict.bmp") Then
                                        CanP = New Bitmap(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)) & "pict.bmp")
                                    Else : CanP = DataForm.ImgTeo.Images(2)
                                    End If
                                    ' Turns white pixels transparent so the white fill or the
                                    ' background pattern shows around the picture. The picture is
                                    ' stretched to the object's rectangle.
                                    CanP.MakeTransparent(Color.White)
                                    HGraph.DrawImage(CanP, ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i), ObjX1(SelPage - 1, i) - ObjX0(SelPage - 1, i), ObjY1(SelPage - 1, i) - ObjY0(SelPage - 1, i))
                                    CanP.Dispose()
                                Else
                                    If ObjIs((SelPage - 1), i) = 15 Then
                                        ' Type 15 draws a box and then text read from a path built
                                        ' from the same PMB number. The text is inset 2 pixels
                                        ' from the box corner.
                                        DrawTeoBox(HGraph, ObjX0(SelPage - 1, i), ObjY0(SelPage - 1, i), ObjX1(SelPage - 1, i) - ObjX0(SelPage - 1, i), ObjY1(SelPage - 1, i) - ObjY0(SelPage - 1, i))
                                        'avenant: changes in the Path
                                        If SelPage - 1 > 23 Then
                                            DrawText(HGraph, DocPath & "\MBAlbum\" & DlgAlbum.FNames.Text & "\PMB" & LTrim(Str(100 * (SelPage - 1) + i)), ObjX0(SelPage - 1, i) + 2, ObjY0(SelPage - 1, i) + 2, ObjX1(SelPage - 1, i) - ObjX0(SelPage - 1, i), ObjY1(SelPage - 1, i) - ObjY0(SelPage - 1, i))
                                        Else
                                            DrawText(HGraph, ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + i)), ObjX0(SelPage - 1, i) + 2, ObjY0(SelPage - 1, i) + 2, ObjX1(SelPage - 1, i) - ObjX0(SelPage - 1, i), ObjY1(SelPage - 1, i) - ObjY0(SelPage - 1, i))
                                        End If
                                    Else
                                        Drawobject(HGraph, 0, 0, SelPage - 1, i)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        Next i

        ' The header and footer are drawn after all objects, so they lie on top of them.
        DrawHF(HGraph, 0, 0, SelPage - 1)
        HGraph.Dispose()
        LabelFont.Dispose()
        ' BackDrag receives a copy of the finished page, so once RepaintBody returns it matches
        ' BackNT.
        HGraph = Graphics.FromImage(BackDrag)

        HGraph.DrawImage(BackNT, New Point(0, 0))
        HGraph.Dispose()

    End Sub

End Class
