' Partial form code that draws the current selection and switches the editing tool panels to match
' the selected object. The per-page object tables are indexed as (SelPage - 1, slot), with slots 0
' to 99, and ObjIs holds each slot's type code. A MultiSel of 1 means the single object at ObjPtr
' is selected, and a value above 1 shows the count of flagged SelObj entries. ShowHideTools copies
' that object's bounds into X0Sel..Y1Sel, which RepaintSelection then draws into BackDrag before
' refreshing CanE. ShowInfo fills the status labels, and the Activated handler centres the form
' and calls ShowInfo before Repaint.
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Edit tools/info functions "

    Public Sub RepaintSelection()
        ' Everything is drawn off-screen into BackDrag; only the CanE.Refresh at the end puts it
        ' on screen.
        Dim CanvasE As Graphics = Graphics.FromImage(BackDrag)
        Dim SelIndex As Integer
        ' A black-and-white checkerboard pen keeps the outline visible on both light and dark
        ' backgrounds.
        Dim SelBrush As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black)
        Dim SelPen As New Pen(SelBrush)
        Dim WhiteBrush As New SolidBrush(Color.White)
        Dim BlackBrush As New SolidBrush(Color.Black)
        ' Starting from the clean BackNT image erases outlines and handles left by the previous
        ' call.
        CanvasE.DrawImage(BackNT, New Point(0, 0))
        ' When OffsetX is positive, GetPict is drawn with its top-left corner at the selection
        ' origin. InitEnlarge zeroes OffsetX, so this step is skipped after it runs.
        If OffsetX > 0 Then CanvasE.DrawImage(GetPict, New Point(X0Sel, Y0Sel))
        If MultiSel > 0 Then
            ' Width and height are reduced by 1 because DrawRectangle covers width + 1 pixels, so
            ' the outline stays between X0 and X1 - 1.
            For SelIndex = 0 To 99
                If SelObj(SelIndex) > 0 Then
                    CanvasE.DrawRectangle(SelPen, New Rectangle(ObjX0(SelPage - 1, SelIndex), ObjY0(SelPage - 1, SelIndex), ObjX1(SelPage - 1, SelIndex) - ObjX0(SelPage - 1, SelIndex) - 1, ObjY1(SelPage - 1, SelIndex) - ObjY0(SelPage - 1, SelIndex) - 1))
                End If
            Next SelIndex
            CanvasE.DrawRectangle(SelPen, New Rectangle(X0Sel, Y0Sel, X1Sel - X0Sel - 1, Y1Sel - Y0Sel - 1))
            ' Eight handles go at the corners and edge midpoints: a white square, then a black 5x5
            ' square offset by one pixel, which leaves a white rim. For X0Sel = 10 and X1Sel =
            ' 110, the middle white square starts at 57 and is 7 wide, and the black one covers
            ' 58..62, centred on 60.
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X1Sel - 7, Y1Sel - 7, 6, 6))
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X0Sel + 1, Y0Sel + 1, 6, 6))
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X1Sel - 7, Y0Sel + 1, 6, 6))
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X0Sel + 1, Y1Sel - 7, 6, 6))
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X1Sel - (X1Sel - X0Sel) \ 2 - 3, Y1Sel - 7, 7, 6))
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X1Sel - (X1Sel - X0Sel) \ 2 - 3, Y0Sel + 1, 7, 6))
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X1Sel - 7, Y1Sel - (Y1Sel - Y0Sel) \ 2 - 3, 6, 7))
            CanvasE.FillRectangle(WhiteBrush, New Rectangle(X0Sel + 1, Y1Sel - (Y1Sel - Y0Sel) \ 2 - 3, 6, 7))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X1Sel - 6, Y1Sel - 6, 5, 5))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X0Sel + 1, Y0Sel + 1, 5, 5))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X1Sel - 6, Y0Sel + 1, 5, 5))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X0Sel + 1, Y1Sel - 6, 5, 5))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X1Sel - (X1Sel - X0Sel) \ 2 - 2, Y1Sel - 6, 5, 5))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X1Sel - (X1Sel - X0Sel) \ 2 - 2, Y0Sel + 1, 5, 5))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X1Sel - 6, Y1Sel - (Y1Sel - Y0Sel) \ 2 - 2, 5, 5))
            CanvasE.FillRectangle(BlackBrush, New Rectangle(X0Sel + 1, Y1Sel - (Y1Sel - Y0Sel) \ 2 - 2, 5, 5))

            ' Only for a single selection, an object of type 14 and a type 15 object are outlined
            ' together: field 2 of a type 14 object's ObjDt holds the slot index of its partner.
            If MultiSel = 1 Then
                If ObjIs(SelPage - 1, ObjPtr) = 14 Then
                    ' Val returns 0 for a non-numeric field, so such data outlines slot 0.
                    SelIndex = CInt(Val(nthfield(ObjDt(SelPage - 1, ObjPtr), 2)))
                    CanvasE.DrawRectangle(SelPen, New Rectangle(ObjX0(SelPage - 1, SelIndex), ObjY0(SelPage - 1, SelIndex), ObjX1(SelPage - 1, SelIndex) - ObjX0(SelPage - 1, SelIndex), ObjY1(SelPage - 1, SelIndex) - ObjY0(SelPage - 1, SelIndex)))
                End If
                If ObjIs(SelPage - 1, ObjPtr) = 15 Then
                    For SelIndex = 0 To 99
                        If ObjIs(SelPage - 1, SelIndex) = 14 Then
                            If Val(nthfield(ObjDt(SelPage - 1, SelIndex), 2)) = ObjPtr Then
                                CanvasE.DrawRectangle(SelPen, New Rectangle(ObjX0(SelPage - 1, SelIndex), ObjY0(SelPage - 1, SelIndex), ObjX1(SelPage - 1, SelIndex) - ObjX0(SelPage - 1, SelIndex), ObjY1(SelPage - 1, SelIndex) - ObjY0(SelPage - 1, SelIndex)))
                                ' Setting SelIndex to 99 makes Next end the loop, so only the
                                ' first type 14 object pointing at ObjPtr is outlined.
                                SelIndex = 99
                            End If
                        End If
                    Next SelIndex
                End If
            End If

        End If
        ' GDI+ objects are created on every call, so they are disposed here to avoid leaking
        ' handles.
        SelPen.Dispose()
        SelBrush.Dispose()
        WhiteBrush.Dispose()
        BlackBrush.Dispose()
        CanvasE.Dispose()
        CanE.Refresh()
    End Sub

    ''' <summary>
    ''' Copies the selection into the x0..y1 working bounds and clears the drag offsets, so the next
    ''' RepaintSelection draws no GetPict overlay.
    ''' </summary>
    Public Sub InitEnlarge()

        x0 = X0Sel
        y0 = Y0Sel
        x1 = X1Sel
        y1 = Y1Sel
        Xtemp = 0
        Ytemp = 0
        OffsetX = 0
        OffsetY = 0

    End Sub

    ''' <summary>
    ''' Picks tool panels by the type code of the object at ObjPtr; with no single selection, every
    ''' panel is hidden.
    ''' </summary>
    Public Sub ShowHideTools()
        Dim i As Integer

        If MultiSel = 1 Then
            x0 = ObjX0(SelPage - 1, ObjPtr)
            y0 = ObjY0(SelPage - 1, ObjPtr)
            x1 = ObjX1(SelPage - 1, ObjPtr)
            y1 = ObjY1(SelPage - 1, ObjPtr)
            X0Sel = x0
            X1Sel = x1
            Y0Sel = y0
            Y1Sel = y1
            If ObjIs(SelPage - 1, ObjPtr) = 2 Then 'text
                HideVTools()
                HideImgTools()
                HideObjTools()
                If TextIsEdited = 2 Then
                    ShowObjTools(2)
                    ' The file name is built from the page and slot: page 2, slot 5 gives
                    ' "PMB105". LTrim removes the leading space that Str adds to a positive
                    ' number.
                    EdF.LoadFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                    EdF.SelectionStart = 0
                    EdF.SelectionLength = Len(EdF.Text)
                    ' The palette is 158 high when TextIsEdited is 2 and 188 otherwise.
                    DlgTextPalette.Height = 158
                Else
                    DlgTextPalette.Height = 188
                End If
                InitTextPalette(EdF, Left + PanEdit.Left + PanEdit.Width + 8, Top + EdF.Top + 32)
                SttHelp.Text = ""
                ShowObjTools(2)
            Else
                DlgTextPalette.Visible = False
                ' Type codes 4 to 8 share the vector tools.
                If ObjIs(SelPage - 1, ObjPtr) > 3 And ObjIs(SelPage - 1, ObjPtr) < 9 Then
                    If MultiSel = 1 Then
                        ' Types 4 and 8 get a selection box at least 10 pixels high and wide. A
                        ' height of 4 gives 5 - 2 = 3 extra pixels on each side, for 10 in total,
                        ' and a height of 9 gives 1 on each side.
                        If ObjIs(SelPage - 1, ObjPtr) = 4 Or ObjIs(SelPage - 1, ObjPtr) = 8 Then
                            i = Math.Abs(ObjY1(SelPage - 1, ObjPtr) - ObjY0(SelPage - 1, ObjPtr))
                            If i < 10 Then
                                Y0Sel -= 5 - i \ 2
                                Y1Sel += 5 - i \ 2
                            End If
                            i = Math.Abs(ObjX1(SelPage - 1, ObjPtr) - ObjX0(SelPage - 1, ObjPtr))
                            If i < 10 Then
                                X0Sel -= 5 - i \ 2
                                X1Sel += 5 - i \ 2
                            End If
                        End If
                    End If
                    For i = 0 To 3
                        ' Toolbar buttons 0 to 3 mirror types 4 to 7; type 8 leaves all four up.
                        vTB.Buttons(i).Pushed = (ObjIs(SelPage - 1, ObjPtr) - 4 = i)
                    Next i
                    vTB.Buttons(5).Pushed = False
                    vTB.Buttons(7).Pushed = False
                    VectDef = ObjDt(SelPage - 1, ObjPtr)
                    GetGlobalVectParameters(VectDef)
                    VectUpdateCanInFill()
                    VectUpdateCanOutFill()
                    ShowObjTools(2)
                    ShowVTools()
                    VectHidePoly()
                    VectShowOutPen()
                    HideImgTools()
                ElseIf ObjIs(SelPage - 1, ObjPtr) = 9 Then 'polyhedron
                    PolyDef = ObjDt(SelPage - 1, ObjPtr)
                    GetGlobalPolyParameters(PolyDef)
                    ShowObjTools(2)
                    ' Only button 5 stays pushed for type 9.
                    For i = 0 To 7
                        vTB.Buttons(i).Pushed = (i = 5)
                    Next i
                    ShowVTools()
                    VScrollVect.Value = 0
                    VectShowOutPen()
                    VectShowPoly()
                    HideImgTools()
                ElseIf ObjIs(SelPage - 1, ObjPtr) = 12 Then 'mtext
                    MtextDef = ObjDt(SelPage - 1, ObjPtr)
                    GetGlobalMtextParameters(MtextDef)
                    ShowObjTools(2)
                    For i = 0 To 7
                        vTB.Buttons(i).Pushed = (i = 7)
                    Next i
                    ShowVTools()
                    ChkBitmap.Visible = True
                    VectHidePoly()
                    VectHideOutPen()
                    EdfTextM.Focus()
                    HideImgTools()
                Else
                    HideVTools()
                    ' Types 10, 11, 14 and 15 get the object panel in mode 2. Type 1 gets the
                    ' image panel with mode 3, and any other code gets neither.
                    If ObjIs(SelPage - 1, ObjPtr) = 10 Or ObjIs(SelPage - 1, ObjPtr) = 11 Or _
                    ObjIs(SelPage - 1, ObjPtr) = 14 Or ObjIs(SelPage - 1, ObjPtr) = 15 Then ShowObjTools(2)
                    If ObjIs(SelPage - 1, ObjPtr) = 1 Then 'image
                        ShowImgTools()
                        ShowObjTools(3)
                    Else
                        HideVTools()
                    End If
                End If
            End If
        Else
            HideVTools()
            HideImgTools()
            DlgTextPalette.Visible = False
            HideObjTools()
            ' Several selected objects show only TBObj button 0 and PanObj.
            If MultiSel > 0 Then TBObj.Buttons(0).Visible = True : PanObj.Visible = True
        End If

    End Sub

    Public Sub ShowImgTools()

        ' Icon 17 is shown only when the image object's data is exactly "1"; any other value shows
        ' icon 18.
        If ObjDt(SelPage - 1, ObjPtr) = "1" Then TBImg.Buttons(6).ImageIndex = 17 Else TBImg.Buttons(6).ImageIndex = 18
        PanImg.Visible = True

    End Sub

    Public Sub HideImgTools()

        PanImg.Visible = False

    End Sub

    ''' <summary>
    ''' Scans all 100 slots of the current page. Total counts occupied slots, ObjTotal counts
    ''' occupied slots up to and including ObjPtr (the object's 1-based position), and TheSum counts
    ''' SelObj flags. With slots 0, 3 and 7 occupied and ObjPtr = 3, ObjTotal is 2 and Total is 3.
    ''' </summary>
    Public Sub ShowInfo()
        Dim i As Integer
        Dim Total As Integer
        Dim ObjTotal As Integer
        Dim TheSum As Integer
        i = 0
        Do
            If ObjIs(SelPage - 1, i) <> 0 Then
                Total += 1
                If i <= ObjPtr Then ObjTotal = ObjTotal + 1
            End If
            If SelObj(i) <> 0 Then TheSum += 1
            i = i + 1
        Loop Until i >= 100
        ' An empty page hides and blanks every status label.
        If Total = 0 Then
            LitArr.Visible = False
            RecInfo.Visible = False
            SttMov0.Visible = False
            SttMov1.Visible = False
            SttMov0.Text = ""
            SttMov1.Text = ""
        Else
            ' Each LangRef entry holds several fields, and field Sprooch + 1 is used as the label
            ' text. The help line changes only when nothing is selected and toolbar button 0 is
            ' pushed.
            If MultiSel = 0 And ToolBar1.Buttons(0).Pushed = True Then SttHelp.Text = nthfield(LangRef(125), Sprooch + 1)
            SttMov0.Visible = True
            SttMov1.Visible = True
            LitArr.Visible = True
            RecInfo.Visible = True
            If Total = 1 Then 'only one object
                SttMov0.Text = "1 " & nthfield(LangRef(95), Sprooch + 1) & "."
            Else
                SttMov0.Text = LTrim(Str(Total)) & " " & nthfield(LangRef(91), Sprooch + 1) & "."
            End If
            SttMov1.Text = ""
            'name of the object in SttMov
            If MultiSel = 1 Then
                ' Str keeps its leading space here, which separates the position from the
                ' preceding label text.
                SttMov0.Text = nthfield(LangRef(50), Sprooch + 1) & Str(ObjTotal) & nthfield(LangRef(59), Sprooch + 1) & LTrim(Str(Total)) & "."
                If ObjIs(SelPage - 1, ObjPtr) = 1 Then SttMov1.Text = "Bitmap" 'bitmap
                If ObjIs(SelPage - 1, ObjPtr) = 2 Then 'text
                    SttMov1.Text = nthfield(LangRef(93), Sprooch + 1)
                    DlgTextPalette.ShowTextInfo()
                End If
                If ObjIs(SelPage - 1, ObjPtr) = 3 Then SttMov1.Text = nthfield(LangRef(94), 1 + Sprooch)
                ' Type codes 4 to 9 all share the vector label.
                If ObjIs(SelPage - 1, ObjPtr) > 3 And ObjIs(SelPage - 1, ObjPtr) < 10 Then SttMov1.Text = nthfield(LangRef(50), 1 + Sprooch) 'vector
                If ObjIs(SelPage - 1, ObjPtr) = 10 Then SttMov1.Text = nthfield(LangRef(26), 1 + Sprooch)
                If ObjIs(SelPage - 1, ObjPtr) = 11 Then SttMov1.Text = nthfield(LangRef(134), 1 + Sprooch)
                If ObjIs(SelPage - 1, ObjPtr) = 14 Then SttMov1.Text = nthfield(LangRef(201), 1 + Sprooch)
                If ObjIs(SelPage - 1, ObjPtr) = 15 Then SttMov1.Text = nthfield(LangRef(93), 1 + Sprooch) & " Teo"
            End If
            ' For several selected objects, this replaces the single-object wording with the total
            ' count and the count of selected slots.
            If MultiSel > 1 Then
                SttMov0.Text = LTrim(Str(Total)) & " " & nthfield(LangRef(91), Sprooch + 1)
                SttMov1.Text = LTrim(Str(TheSum)) & " " & nthfield(LangRef(60), Sprooch + 1)
            End If
        End If

    End Sub

#End Region

    Private Sub DlgEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Centres the form on the primary screen using integer division.
        Top = (Screen.PrimaryScreen.Bounds.Height - Height) \ 2
        Left = (Screen.PrimaryScreen.Bounds.Width - Width) \ 2
        Text = nthfield(LangRef(47), Sprooch + 1) & Str(SelPage) & nthfield(LangRef(59), Sprooch + 1) & GlobalTitle
        ShowInfo()

        Repaint() 'debe ir porque no funciona el resize

    End Sub

End Class
