' Finishes a mouse gesture on the page canvas CanE when the left button is released. It acts on
' the mode in What2Do and on the drag rectangle x0,y0,x1,y1 gathered by earlier mouse events.
' Depending on the mode, it completes a rubber-band selection, moves the selected objects, opens
' the editor for a clicked selected object, creates a text, frame, bitmap, movie, sound or link
' object, or rescales the selection. Objects live in per-page arrays ObjIs, ObjX0 to ObjY1, ObjDt
' and Suffix, with slots 0 to 99, and SelObj marks the selected slots. Each object's content file
' is named from ItemsPath, "PMB" and 100*(page-1)+slot.
Imports Scripting.FileSystemObject
Imports System.Diagnostics.Process
Imports Scripting
Imports System.IO.Directory
Imports System.Reflection.Assembly
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.ComponentModel
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
    ''' <summary>
    ''' Only a left-button release does any work, but MouseIsMoved is cleared for every button.
    ''' </summary>
    Private Sub CanE_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CanE.MouseUp
        Dim SrcFSO As New Scripting.FileSystemObject
        Dim obx As Integer, temp As Integer, xsc As Single, xdsc As Integer, ysc As Single, ydsc As Integer
        MouseIsMoved = False
        If e.Button = MouseButtons.Left Then
            ' SrcFSO is created late-bound and is used only by the movie branches, for CopyFile.
            SrcFSO = CreateObject("Scripting.FileSystemObject")
            Timer1.Enabled = True
            SttHelp.Text = ""
            Dim tmpx As Integer, tmpy As Integer, I As Integer
            Dim pf As System.Drawing.Image, PrId As Integer, obz As String
            tmpx = e.X
            tmpy = e.Y
            ' y1 is reduced by CanTop once, before the rectangle is normalized and read by every
            ' branch below.
            y1 = y1 - CanTop
            ' For the selection and creation modes the rectangle is put in order, so a drag from
            ' (80,60) to (20,10) becomes (20,10)-(80,60). When vTB button 0 is pushed this is
            ' skipped, and the frame branch then reads the drag direction.
            If What2Do = 1 Or What2Do = 7 Or What2Do = 8 Or What2Do = 9 Or What2Do = 10 Or What2Do = 11 Then
                If vTB.Buttons(0).Pushed = False Then
                    If x1 < x0 Then temp = x0 : x0 = x1 : x1 = temp
                    If y1 < y0 Then temp = y0 : y0 = y1 : y1 = temp
                End If
            End If
            If What2Do = 11 Then
                If Math.Abs(tmpx - downx) > 5 Then
                    ' Only the slot at ObjPtr is unmarked. The scan then runs from slot 99 down to
                    ' 0 and marks each object lying strictly inside the rectangle. Because the
                    ' scan descends, ObjPtr ends on the lowest marked slot, or stays 0 if no
                    ' object fits.
                    SelObj(ObjPtr) = 0 : ObjPtr = 0 : obx = 99
                    Do While obx >= 0
                        If ObjIs(SelPage - 1, obx) > 0 Then
                            If ObjX0(SelPage - 1, obx) > x0 And ObjX1(SelPage - 1, obx) < x1 And ObjY0(SelPage - 1, obx) > y0 And ObjY1(SelPage - 1, obx) < y1 Then SelObj(obx) = ObjIs(SelPage - 1, obx) : ObjPtr = obx
                        End If : obx = obx - 1
                    Loop
                    CalcMultiSel()

                    ' With nothing selected, all four selection-box edges become -1; the
                    ' single-line Else covers all four assignments.
                    If MultiSel > 0 Then RecalcXYSel() Else X0Sel = -1 : Y0Sel = -1 : X1Sel = -1 : Y1Sel = -1

                    If MultiSel = 1 Then
                        WasSelected = False
                        ' A lone selected object of type 2 or 15 gets TextIsEdited = 2.
                        If ObjIs(SelPage - 1, ObjPtr) = 2 Or ObjIs(SelPage - 1, ObjPtr) = 15 Then TextIsEdited = 2
                    End If
                    ShowHideTools()
                End If
                ' The mode ends whether or not the drag went past 5 pixels, so a short click in
                ' this mode only leaves it.
                What2Do = 0
                WasDragged = 0
            End If
            ' A finished drag in any mode below 14, other than modes 4 to 6 handled by the scaling
            ' branch, moves the selection.
            If WasDragged = 1 And What2Do < 14 And What2Do <> 4 And What2Do <> 5 And What2Do <> 6 Then
                WasDragged = 0
                If WasSelected = True Then
                    ' x1 and y1 become the new top-left of the selection. Each is the pointer
                    ' minus the grab offset, passed to XYCalc with limits 1 to CanE.Width-Xtemp-1
                    ' and HFht+1 to CanE.Height-HFht-Ytemp-1.
                    x1 = XYCalc(tmpx - OffsetX, 1, CanE.Width - Xtemp - 1)
                    y1 = XYCalc(tmpy - OffsetY, HFht + 1, CanE.Height - HFht - Ytemp - 1)
                    ' Example: X0Sel=100 and a new x1=130 give xdsc=30, which is added to both x
                    ' edges of every selected object.
                    xdsc = x1 - X0Sel : ydsc = y1 - Y0Sel
                    obx = 0
                    Do While obx <= 99
                        If SelObj(obx) > 0 Then
                            ' The vertical edges also subtract CanTop, matching the earlier
                            ' adjustment of y1.
                            ObjX0(SelPage - 1, obx) += xdsc : ObjY0(SelPage - 1, obx) += ydsc - CanTop
                            ObjX1(SelPage - 1, obx) += xdsc : ObjY1(SelPage - 1, obx) += ydsc - CanTop
                            ' The selection box is rewritten with the same values for each
                            ' selected object, so it stays Xtemp by Ytemp.
                            X0Sel = x1 : Y0Sel = y1 - CanTop : X1Sel = x1 + Xtemp : Y1Sel = Y0Sel + Ytemp
                        End If : obx += 1
                    Loop
                    ' OffsetX and OffsetY go back to -1, as after every finished move or scale.
                    OffsetX = -1 : OffsetY = -1
                    RepaintBody()
                End If

            Else

                If MultiSel = 1 Then
                    If WasSelected = True And What2Do < 14 And What2Do <> 4 And What2Do <> 5 And What2Do <> 6 Then
                        ' Clicking an already selected single object opens its editor. The loop
                        ' finds the first marked slot and leaves by setting obx to 99 before the
                        ' increment.
                        WasSelected = False : obx = 0
                        Do While obx <= 99
                            If SelObj(obx) > 0 Then ObjPtr = obx : obx = 99
                            obx += 1
                        Loop
                        If ObjIs(SelPage - 1, ObjPtr) = 2 Or ObjIs(SelPage - 1, ObjPtr) = 15 Then
                            x0 = ObjX0(SelPage - 1, ObjPtr) : y0 = ObjY0(SelPage - 1, ObjPtr) : x1 = ObjX1(SelPage - 1, ObjPtr) : y1 = ObjY1(SelPage - 1, ObjPtr)
                            ' Edges past the printable size are clipped and written back; for
                            ' example, x1=900 with MaxPrWidth=800 becomes 799.
                            If x1 > MaxPrWidth Then x1 = MaxPrWidth - 1 : ObjX1(SelPage - 1, ObjPtr) = x1
                            If y1 > MaxPrHeight Then y1 = MaxPrHeight - 1 : ObjY1(SelPage - 1, ObjPtr) = y1
                            OffsetX = -1
                            EdF.Enabled = True
                            ' The editor covers the object's box but is never smaller than 50 by
                            ' 40.
                            EdF.Width = x1 - x0
                            If EdF.Width < 50 Then EdF.Width = 50
                            EdF.Height = y1 - y0
                            If EdF.Height < 40 Then EdF.Height = 40
                            EdF.Left = CanE.Left + x0
                            EdF.Top = CanE.Top + y0
                            TextIsEdited = 1  ' this will force the deletion of the links
                            CanE.Enabled = False
                            If ObjIs(SelPage - 1, ObjPtr) = 15 Then
                                EdF.BackColor = System.Drawing.Color.FromArgb(255, 255, 110)
                            Else : EdF.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
                            End If
                            ' Example name: page 3, slot 7 gives 100*2+7=207. Str returns " 207"
                            ' with a leading blank, which LTrim removes, so the text is loaded
                            ' from PMB207 with no suffix.
                            EdF.LoadFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                            ' The button under the editor is at least 80 wide. An editor 50 wide
                            ' gets an 80-wide button shifted left by (80-50)\2=15, so the button
                            ' stays centred.
                            If EdF.Width < 80 Then BvBFixText.Width = 80 : BvBFixText.Left = EdF.Left - (80 - EdF.Width) \ 2 Else BvBFixText.Width = EdF.Width : BvBFixText.Left = EdF.Left
                            BvBFixText.Top = EdF.Top + EdF.Height : BvBFixText.Text = nthfield(LangRef(73), Sprooch + 1)
                            ' While the editor is open, the canvas, Pub1, ToolBar1 buttons 0 to 9,
                            ' TBObj buttons 0 to 2 and LitArr are disabled; nothing in this
                            ' handler enables them again.
                            Pub1.Enabled = False : ToolBar1.Enabled = False
                            For I = 0 To 9 : ToolBar1.Buttons(I).Enabled = False : Next
                            TBObj.Enabled = False : For I = 0 To 2 : TBObj.Buttons(I).Enabled = False : Next
                            LitArr.Enabled = False
                            DlgTextPalette.Height = 188
                            BvBFixText.Visible = True
                            EdF.Visible = True
                            ' The palette opens 8 pixels right of PanEdit, level with the editor's
                            ' top plus 32.
                            InitTextPalette(EdF, Me.Left + PanEdit.Left + PanEdit.Width + 8, Me.Top + EdF.Top + 32)
                            SttHelp.Text = ""
                            EdF.Focus()
                        End If

                        If ObjIs(SelPage - 1, ObjPtr) = 1 Then ' IMAGES
                            DlgBitmap.BitmapIsEmpty = False
                            ' The image is loaded with the slot's stored suffix and passed to
                            ' InitDlgBitmap, with BitmapIsEmpty False; the selection is then
                            ' dropped.
                            pf = System.Drawing.Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                            InitDlgBitmap(pf) : OffsetX = -1 : OffsetY = -1 : What2Do = 0 : DeSelectAll()
                        End If

                        If ObjIs(SelPage - 1, ObjPtr) = 3 Then  ' AVI files
                            x0 = ObjX0(SelPage - 1, ObjPtr) : y0 = ObjY0(SelPage - 1, ObjPtr) : x1 = ObjX1(SelPage - 1, ObjPtr) : y1 = ObjY1(SelPage - 1, ObjPtr)
                            MainForm.OpenFileDlg.Filter = "Movies (*.avi)|*.avi"
                            If MainForm.OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                If MainForm.OpenFileDlg.FileName <> "" And FileDoesExist(MainForm.OpenFileDlg.FileName) Then
                                    ' An existing chosen file replaces the content. The old file
                                    ' with the old suffix is deleted, the new one is copied in as
                                    ' .avi with overwrite on (-1 <> 0 is True), and ObjDt keeps
                                    ' the bare file name. Cancelling leaves the object as it was.
                                    DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                                    SrcFSO.CopyFile(MainForm.OpenFileDlg.FileName, ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".avi", -1 <> 0)
                                    Suffix(SelPage - 1, ObjPtr) = ".avi" : ObjDt(SelPage - 1, ObjPtr) = GetNameWithoutPath(MainForm.OpenFileDlg.FileName)
                                End If
                            End If
                            RepaintBody()
                        End If

                        If ObjIs(SelPage - 1, ObjPtr) = 11 Then  'hyperlink
                            x0 = ObjX0(SelPage - 1, ObjPtr) : y0 = ObjY0(SelPage - 1, ObjPtr) : x1 = ObjX1(SelPage - 1, ObjPtr) : y1 = ObjY1(SelPage - 1, ObjPtr)
                            ' The link dialog is prefilled with the link stored in ObjDt.
                            DlgiLink.EdfLink.Text = ObjDt(SelPage - 1, ObjPtr) : DlgiLink.ShowDialog() : RepaintBody()
                        End If

                        If ObjIs(SelPage - 1, ObjPtr) = 10 Then
                            x0 = ObjX0(SelPage - 1, ObjPtr) : y0 = ObjY0(SelPage - 1, ObjPtr) : x1 = ObjX1(SelPage - 1, ObjPtr) : y1 = ObjY1(SelPage - 1, ObjPtr)
                            ' When editing, the recording dialog gets PboxListen at Left 8; when a
                            ' sound is created below, it gets 500.
                            DlgRecordSnd.PboxListen.Left = 8 : DlgRecordSnd.ShowDialog() : RepaintBody()
                        End If
                    End If
                End If
            End If

            If What2Do = 1 Then 'Text object
                ' A drag under 30 wide and also under 20 tall counts as a click and becomes a box
                ' filling most of the canvas: x from 2 to CanE.Width-8, y from 5 to
                ' CanE.Height-5-2*HFht. A long thin drag is kept.
                If x1 - x0 < 30 And y1 - y0 < 20 Then
                    x0 = 2 : y0 = 5 : x1 = x0 + CanE.Width - 10 : y1 = y0 + CanE.Height - 10 - 2 * HFht
                End If
                ObjPtr = PtrToNextFreeObject(SelPage - 1)
                ' The stored box sits 3 pixels right of where the editor is placed.
                ObjX0(SelPage - 1, ObjPtr) = x0 + 3 : ObjY0(SelPage - 1, ObjPtr) = y0
                ObjX1(SelPage - 1, ObjPtr) = x1 + 3 : ObjY1(SelPage - 1, ObjPtr) = y1
                ObjIs(SelPage - 1, ObjPtr) = 2
                EdF.Enabled = True
                ' Unlike the editing path, no minimum size is applied to a new editor.
                EdF.Width = x1 - x0
                EdF.Height = y1 - y0
                EdF.Left = CanE.Left + x0
                EdF.Top = CanE.Top + y0
                TextIsEdited = 3  ' this will force the checking of the created links
                CanE.Enabled = False
                ' The editor starts empty, and What2Do is not reset in this branch.
                EdF.Text = ""
                If EdF.Width < 80 Then BvBFixText.Width = 80 : BvBFixText.Left = EdF.Left - (80 - EdF.Width) \ 2 Else BvBFixText.Width = EdF.Width : BvBFixText.Left = EdF.Left
                BvBFixText.Top = EdF.Top + EdF.Height : BvBFixText.Text = nthfield(LangRef(73), Sprooch + 1)
                Pub1.Enabled = False : ToolBar1.Enabled = False
                For I = 0 To 9 : ToolBar1.Buttons(I).Enabled = False : Next
                TBObj.Enabled = False : For I = 0 To 2 : TBObj.Buttons(I).Enabled = False : Next
                LitArr.Enabled = False
                DlgTextPalette.Height = 188
                InitTextPalette(EdF, Me.Left + PanEdit.Left + PanEdit.Width + 8, Me.Top + EdF.Top + 32)
                BvBFixText.Visible = True
                EdF.Visible = True
                SttHelp.Text = ""
                EdF.Focus()
            End If

            If What2Do = 8 Then 'Frame Object
                ObjPtr = PtrToNextFreeObject(SelPage - 1)
                ObjX0(SelPage - 1, ObjPtr) = x0 : ObjY0(SelPage - 1, ObjPtr) = y0
                ' The stored right and bottom edges lie one pixel inside the dragged corner.
                ObjX1(SelPage - 1, ObjPtr) = x1 - 1 : ObjY1(SelPage - 1, ObjPtr) = y1 - 1
                If vTB.Buttons(0).Pushed = True Then
                    ' With vTB button 0 pushed the rectangle was left unordered, so direction
                    ' survives. ObjDt is "4" when both coordinates grow or both shrink, e.g.
                    ' (10,10) to (50,40), and "8" otherwise, e.g. (50,10) to (10,40). And binds
                    ' tighter than Or.
                    If x0 < x1 And y0 < y1 Or x0 > x1 And y0 > y1 Then ObjDt(SelPage - 1, ObjPtr) = "4" Else ObjDt(SelPage - 1, ObjPtr) = "8"
                    ' The stored and local coordinates are then swapped into order.
                    If x1 < x0 Then ObjX0(SelPage - 1, ObjPtr) = x1 : ObjX1(SelPage - 1, ObjPtr) = x0 : x1 = ObjX1(SelPage - 1, ObjPtr) : x0 = ObjX0(SelPage - 1, ObjPtr)
                    If y1 < y0 Then ObjY0(SelPage - 1, ObjPtr) = y1 : ObjY1(SelPage - 1, ObjPtr) = y0 : y1 = ObjY1(SelPage - 1, ObjPtr) : y0 = ObjY0(SelPage - 1, ObjPtr)
                End If
                ' A frame is defined only if both sides are over 9 pixels or BvBArrValue(0) (the
                ' line button) is set. The flag is cleared afterwards either way.
                If (x1 - x0 > 9 And y1 - y0 > 9) Or BvBArrValue(0) Then DefineObject()
                BvBArrValue(0) = False
                ' The toolbar goes back to having only button 0 pushed.
                For I = 0 To 9 : ToolBar1.Buttons(I).Pushed = IIf(I = 0, True, False) : Next
                What2Do = 0 : DeSelectAll() : RepaintBody()
            End If

            If What2Do = 9 Then 'Bitmap object
                ' A tiny drag gives a page-sized picture inset by 4 pixels, keeping clear of the
                ' HFht bands. So does a drag with no width or height, which Bitmap cannot take.
                If (x1 - x0 < 20 And y1 - y0 < 10) Or x1 <= x0 Or y1 <= y0 Then
                    x0 = 4 : y0 = HFht + 4 : x1 = CanE.Width - 8 : y1 = CanE.Height - HFht - 8
                End If
                ObjPtr = PtrToNextFreeObject(SelPage - 1)

                ObjX0(SelPage - 1, ObjPtr) = x0 : ObjY0(SelPage - 1, ObjPtr) = y0
                ObjX1(SelPage - 1, ObjPtr) = x1 : ObjY1(SelPage - 1, ObjPtr) = y1
                ObjIs(SelPage - 1, ObjPtr) = 1
                DlgBitmap.BitmapIsEmpty = True
                ' A white bitmap the size of the box is saved as PMB<n>.bmp and opened in the
                ' bitmap dialog. The default box gives (CanE.Width-12) by (CanE.Height-2*HFht-12)
                ' pixels.
                Dim _BitmapGraphics As Graphics, _PictureBox As New System.Windows.Forms.PictureBox
                Dim _Bitmap As New System.Drawing.Bitmap(x1 - x0, y1 - y0)
                _PictureBox.Image = _Bitmap
                _BitmapGraphics = Graphics.FromImage(_Bitmap)
                _BitmapGraphics.Clear(System.Drawing.Color.White)
                _BitmapGraphics.Dispose()
                _PictureBox.Image.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
                Suffix(SelPage - 1, ObjPtr) = ".bmp"
                InitDlgBitmap(_PictureBox.Image)
                ' The PictureBox is disposed only after InitDlgBitmap has received its image.
                _PictureBox.Dispose()
                For I = 0 To 9 : ToolBar1.Buttons(I).Pushed = IIf(I = 0, True, False) : Next
                What2Do = 0 : DeSelectAll()
            End If

            If What2Do = 10 Then  ' AVI files
                ' The slot gets its box before the file dialog, but ObjIs becomes 3 only when an
                ' existing file is chosen.
                ObjPtr = PtrToNextFreeObject(SelPage - 1)
                ObjX0(SelPage - 1, ObjPtr) = x0 : ObjY0(SelPage - 1, ObjPtr) = y0
                ObjX1(SelPage - 1, ObjPtr) = x1 : ObjY1(SelPage - 1, ObjPtr) = y1
                MainForm.OpenFileDlg.Filter = "Movies (*.avi)|*.avi"
                If MainForm.OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If MainForm.OpenFileDlg.FileName <> "" And FileDoesExist(MainForm.OpenFileDlg.FileName) Then
                        ObjIs(SelPage - 1, ObjPtr) = 3
                        ' The delete uses whatever suffix the slot already holds; the copy then
                        ' writes .avi.
                        DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                        SrcFSO.CopyFile(MainForm.OpenFileDlg.FileName, ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".avi", -1 <> 0)
                        Suffix(SelPage - 1, ObjPtr) = ".avi" : ObjDt(SelPage - 1, ObjPtr) = GetNameWithoutPath(MainForm.OpenFileDlg.FileName)

                    End If
                End If
                What2Do = 0 : DeSelectAll()
            End If

            If What2Do = 7 Then ' sound 
                ObjPtr = PtrToNextFreeObject(SelPage - 1)
                ObjX0(SelPage - 1, ObjPtr) = x0 : ObjY0(SelPage - 1, ObjPtr) = y0
                ObjX1(SelPage - 1, ObjPtr) = x1 : ObjY1(SelPage - 1, ObjPtr) = y1
                ' The slot gets its box, then the recording dialog opens; ObjIs is not set in this
                ' handler.
                DlgRecordSnd.PboxListen.Left = 500 : DlgRecordSnd.ShowDialog()
                For I = 0 To 9 : ToolBar1.Buttons(I).Pushed = IIf(I = 0, True, False) : Next
                What2Do = 0
                DeSelectAll()
            End If

            If What2Do = 12 Then ' local hyperlink
                ObjPtr = PtrToNextFreeObject(SelPage - 1)
                ObjX0(SelPage - 1, ObjPtr) = x0 : ObjY0(SelPage - 1, ObjPtr) = y0
                ObjX1(SelPage - 1, ObjPtr) = x1 : ObjY1(SelPage - 1, ObjPtr) = y1
                ' The link dialog opens empty, and ObjIs is not set here.
                DlgiLink.EdfLink.Text = "" : DlgiLink.ShowDialog()
                What2Do = 0 : DeSelectAll()
            End If

            ' And binds tighter than Or, so this branch covers modes 4 to 6 and 14 to 18.
            If What2Do > 3 And What2Do < 7 Or What2Do > 13 And What2Do < 19 Then ' menu-command height/width/flip
                ' xsc and ysc are the new box size over the old selection size. Example: a
                ' selection from 100 to 300 with a new width of 100 gives xsc=0.5, so an object at
                ' 200..240 moves to 100+0.5*100=150 and becomes 20 wide, ending at 170.
                xsc = (x1 - x0) / (X1Sel - X0Sel)
                ysc = (y1 - y0) / (Y1Sel - Y0Sel)
                obx = 0
                Do While obx <= 99
                    If SelObj(obx) > 0 Then
                        xdsc = ObjX1(SelPage - 1, obx) - ObjX0(SelPage - 1, obx)
                        ydsc = ObjY1(SelPage - 1, obx) - ObjY0(SelPage - 1, obx)
                        ' Modes 4 to 6 scale about the selection's top-left corner.
                        If What2Do > 3 And What2Do < 7 Then

                            ObjX0(SelPage - 1, obx) = X0Sel + xsc * (ObjX0(SelPage - 1, obx) - X0Sel)
                            ObjY0(SelPage - 1, obx) = Y0Sel + ysc * (ObjY0(SelPage - 1, obx) - Y0Sel)
                            ObjX1(SelPage - 1, obx) = ObjX0(SelPage - 1, obx) + xsc * xdsc
                            ObjY1(SelPage - 1, obx) = ObjY0(SelPage - 1, obx) + ysc * ydsc
                        End If

                        ' Mode 16 keeps the left and bottom edges fixed.
                        If What2Do = 16 Then
                            ObjX0(SelPage - 1, obx) = X0Sel + xsc * (ObjX0(SelPage - 1, obx) - X0Sel)
                            ObjY1(SelPage - 1, obx) = Y1Sel - ysc * (Y1Sel - ObjY1(SelPage - 1, obx))
                            ObjX1(SelPage - 1, obx) = ObjX0(SelPage - 1, obx) + xsc * xdsc
                            ObjY0(SelPage - 1, obx) = ObjY1(SelPage - 1, obx) - ysc * ydsc
                        End If

                        ' Mode 17 keeps the right and top edges fixed.
                        If What2Do = 17 Then
                            ObjX1(SelPage - 1, obx) = X1Sel - xsc * (X1Sel - ObjX1(SelPage - 1, obx))
                            ObjY0(SelPage - 1, obx) = Y0Sel + ysc * (ObjY0(SelPage - 1, obx) - Y0Sel)
                            ObjX0(SelPage - 1, obx) = ObjX1(SelPage - 1, obx) - xsc * xdsc
                            ObjY1(SelPage - 1, obx) = ObjY0(SelPage - 1, obx) + ysc * ydsc
                        End If

                        ' Modes 14, 15 and 18 keep the right and bottom edges, scaling toward the
                        ' bottom-right corner.
                        If What2Do = 14 Or What2Do = 15 Or What2Do = 18 Then
                            ObjX1(SelPage - 1, obx) = X1Sel - xsc * (X1Sel - ObjX1(SelPage - 1, obx))
                            ObjY1(SelPage - 1, obx) = Y1Sel - ysc * (Y1Sel - ObjY1(SelPage - 1, obx))
                            ObjX0(SelPage - 1, obx) = ObjX1(SelPage - 1, obx) - xsc * xdsc
                            ObjY0(SelPage - 1, obx) = ObjY1(SelPage - 1, obx) - ysc * ydsc
                        End If
                    End If
                    obx += 1
                Loop
                ' The selection box is recomputed from the new object edges before repainting.
                RecalcXYSel() : What2Do = 0 : OffsetX = -1 : OffsetY = -1 : RepaintBody()
            End If
            ' These two calls run on every left release, whichever branch ran.
            RepaintSelection()
            ShowInfo()
        End If
    End Sub

End Class
