' Handles the image-tool toolbar and several context menus of the page editor. Each image command
' loads the selected object's picture file, copies it into a fresh bitmap for one of the editing
' dialogs, writes an undo copy, shows the dialog modally and then repaints. The mirror commands
' flip the picture and rewrite it as a BMP, switching the object's stored suffix so that later
' loads find the new file. The other handlers set menu captions in the current language when a
' menu pops up, and pass paste, select-all, copy and clear on to shared selection routines.
Option Strict Off
Option Explicit On 
Imports Microsoft.Win32
Partial Public Class FrmEdit
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Takes the clicked button's index and leaves only that button, among the first seven, pushed.
	''' It then runs the matching command, and each branch also requires the button to be visible.
	''' The dialog branches release the button afterwards, so it acts as a one-shot command.
	''' </summary>
	Private Sub TBImg_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TBImg.ButtonClick
		Dim sCmd As Integer
		Dim sCounter As Integer
		Dim tg As Graphics
		Dim tBitmap As Bitmap
		
		sCmd = TBImg.Buttons.IndexOf(e.Button)
		For sCounter = 0 To 6
			TBImg.Buttons.Item(sCounter).Pushed = sCounter = sCmd
		Next sCounter
		
		If sCmd = 0 And TBImg.Buttons(0).Visible = True Then
			CMnuMirror.Show(TBImg, New Point(6, 6))
		End If
		
		If sCmd = 1 And TBImg.Buttons(1).Visible = True Then
			' Each caption is the field numbered 1 + Sprooch of its LangRef entry.
			DlgDeform.Text = nthfield(LangRef(57), 1 + Sprooch) 'MENU.ImageDeformation
			DlgDeform.PubUndo.Text = nthfield(LangRef(12), 1 + Sprooch) 
			DlgDeform.PubRedo.Text = nthfield(LangRef(108), 1 + Sprooch) '"Ripristina"
			
			DlgDeform.PubRedraw.Text = nthfield(LangRef(106), 1 + Sprooch) 'Ridisegna
			
			' The file name joins PMB, the number 100 × (page − 1) + object index, and the stored
			' suffix; page 2, object 5 gives PMB105 plus the suffix. LTrim strips the leading
			' space that Str puts before non-negative numbers. The picture is drawn into a new
			' bitmap and the loaded image disposed, which releases the file that Image.FromFile
			' holds open.
			tBitmap = System.Drawing.Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
			DlgDeform.pOrigin = New Bitmap(tBitmap.Width, tBitmap.Height)
			tg = Graphics.FromImage(DlgDeform.pOrigin)
			tg.DrawImage(tBitmap, New PointF(0, 0))
			tg.Dispose()
			
			' UndoBitmap0.bmp keeps the untouched picture as the starting point of the dialog's
			' undo history; the contrast branch writes UndoBitmap.bmp instead.
			tBitmap.Save(ItemsPath & "UndoBitmap0.bmp")
			tBitmap.Dispose()
			
			DlgDeform.BckBit = New Bitmap(DlgDeform.CanPrev.Width, DlgDeform.CanPrev.Height)
			
			' The dialog's timer runs only while the modal dialog is open. The undo and redo
			' counters are zeroed before SetStatusRedoUndo, so the buttons reflect an empty
			' history.
			DlgDeform.Timer1.Enabled = True
			DlgDeform.RedoUndoI = 0 : DlgDeform.RedoUndoIcount = 0
			DlgDeform.SetStatusRedoUndo()
			DlgDeform.ShowDialog()
			DlgDeform.Timer1.Enabled = False
			
			Repaint()
			TBImg.Buttons(1).Pushed = False
		End If
		
		If sCmd = 2 And TBImg.Buttons(2).Visible = True Then
			MnuRotate.Show(TBImg, New Point(6, 55))
		End If
		
		If sCmd = 3 And TBImg.Buttons(3).Visible = True Then
			DlgContrast.Text = nthfield(LangRef(58), 1 + Sprooch) 'MENU.Contrast
			
			tBitmap = System.Drawing.Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
			DlgContrast.pOrigin = New Bitmap(tBitmap.Width, tBitmap.Height)
			tg = Graphics.FromImage(DlgContrast.pOrigin)
			tg.DrawImage(tBitmap, New PointF(0, 0))
			tg.Dispose()
			
			tBitmap.Save(ItemsPath & "UndoBitmap.bmp")
			tBitmap.Dispose()
			DlgContrast.PubUndo.Text = nthfield(LangRef(12), 1 + Sprooch)
			
			
			DlgContrast.CkBFilter0.Text = nthfield(LangRef(126), 1 + Sprooch)
			DlgContrast.CkBFilter1.Text = nthfield(LangRef(121), 1 + Sprooch)
			DlgContrast.CkBFilter2.Text = nthfield(LangRef(129), 1 + Sprooch)
			DlgContrast.CkBFilter4.Text = nthfield(LangRef(131), 1 + Sprooch)
			DlgContrast.CkBFilter5.Text = nthfield(LangRef(116), 1 + Sprooch)
			DlgContrast.Cmd2.Text = nthfield(LangRef(106), 1 + Sprooch) 'Ridisegna
			
			' Both sliders and both text boxes start at zero and Undo starts disabled, so each
			' visit begins from the unchanged picture.
			DlgContrast.TrackBar1.Value = 0
			DlgContrast.TrackBar2.Value = 0
			DlgContrast.TxtContrast.Text = CStr(0)
			DlgContrast.TxtBright.Text = CStr(0)
			DlgContrast.PubUndo.Enabled = False
			DlgContrast.ShowDialog()
			Repaint()
			
			TBImg.Buttons(3).Pushed = False
		End If
		
		If sCmd = 4 And TBImg.Buttons(4).Visible = True Then
			tBitmap = System.Drawing.Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
			DlgVariations.pNew = New Bitmap(tBitmap.Width, tBitmap.Height)
			tg = Graphics.FromImage(DlgVariations.pNew)
			tg.DrawImage(tBitmap, New PointF(0, 0))
			tg.Dispose()
			tBitmap.Save(ItemsPath & "UndoBitmap0.bmp")
			tBitmap.Dispose()

			DlgVariations.Text = nthfield(LangRef(130), 1 + Sprooch)
			DlgVariations.SttFilter0.Text = "-    " + nthfield(LangRef(141), 1 + Sprooch) + "    +" : DlgVariations.SttFilter1.Text = "-    " + nthfield(LangRef(145), 1 + Sprooch) + "    +" : DlgVariations.SttFilter2.Text = "-    " + nthfield(LangRef(142), 1 + Sprooch) + "    +"
			DlgVariations.SttFilter3.Text = "-    " + nthfield(LangRef(146), 1 + Sprooch) + "    +" : DlgVariations.SttFilter4.Text = "-    " + nthfield(LangRef(143), 1 + Sprooch) + "    +" : DlgVariations.SttFilter5.Text = "-    " + nthfield(LangRef(144), 1 + Sprooch) + "    +"
			' The scrollbars are hidden and the view offsets reset first. Each bar is then shown
			' only when the picture overflows the canvas in that direction, with the overflow as
			' its maximum; an 800-pixel-wide picture on a 600-pixel canvas scrolls from 0 to 200.
			DlgVariations.ScrollBar1.Visible = False : DlgVariations.ScrollBar2.Visible = False : DlgVariations.CanT = 0 : DlgVariations.CanL = 0
			DlgVariations.PubUndo.Text = nthfield(LangRef(12), 1 + Sprooch)
			DlgVariations.PubRedo.Text = nthfield(LangRef(108), 1 + Sprooch)
			If DlgVariations.pNew.Width > DlgVariations.CanScroll.Width Then
				DlgVariations.ScrollBar1.Visible = True : DlgVariations.ScrollBar1.Maximum = DlgVariations.pNew.Width - DlgVariations.CanScroll.Width
			End If
			If DlgVariations.pNew.Height > DlgVariations.CanScroll.Height Then
				DlgVariations.ScrollBar2.Visible = True : DlgVariations.ScrollBar2.Maximum = DlgVariations.pNew.Height - DlgVariations.CanScroll.Height
			End If
			DlgVariations.RedoUndoI = 0 : DlgVariations.RedoUndoIcount = 0
			DlgVariations.SetStatusRedoUndo()
			DlgVariations.ShowDialog()
			
			' Once the modal dialog returns, the bitmaps it worked on are disposed here.
			DlgVariations.pNew.Dispose()
			DlgVariations.Workpict.Dispose()
			
			TBImg.Buttons(4).Pushed = False
			Repaint()
		End If
		
		If sCmd = 5 And TBImg.Buttons(5).Visible = True Then
			DlgCut.ChkBorder.Text = nthfield(LangRef(100), 1 + Sprooch) 'bordi
			DlgCut.CkB1.Text = nthfield(LangRef(74), 1 + Sprooch)
			DlgCut.FraSel.Text = nthfield(LangRef(75), 1 + Sprooch) + ":" : DlgCut.FraWaat.Text = nthfield(LangRef(84), 1 + Sprooch)
			DlgCut.RobSel0.Text = nthfield(LangRef(103), 1 + Sprooch) : DlgCut.RobSel1.Text = nthfield(LangRef(107), 1 + Sprooch)
			
			DlgCut.Text = nthfield(LangRef(13), 1 + Sprooch) 'Tagliare
			DlgCut.PubUndo.Text = nthfield(LangRef(12), 1 + Sprooch) 
			DlgCut.PubRedo.Text = nthfield(LangRef(108), 1 + Sprooch) 'Ripristina
			
			' Undo and Redo start disabled, and both counters are zeroed before the dialog opens.
			DlgCut.PubUndo.Enabled = False : DlgCut.PubRedo.Enabled = False
			DlgCut.Timer1.Enabled = True
			tBitmap = System.Drawing.Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
			DlgCut.pOrigin = New Bitmap(tBitmap.Width, tBitmap.Height)
			tg = Graphics.FromImage(DlgCut.pOrigin)
			tg.DrawImage(tBitmap, New PointF(0, 0))
			tg.Dispose()
			
			tBitmap.Save(ItemsPath & "UndoBitmap0.bmp")
			tBitmap.Dispose()
			
			DlgCut.RedoUndoI = 0 : DlgCut.RedoUndoIcount = 0
			DlgCut.ShowDialog()
			TBImg.Buttons(5).Pushed = False
			Repaint()
		End If
		
		If sCmd = 6 And TBImg.Buttons(6).Visible = True Then
			' Toggles the object's ObjDt entry between "1" and "0" and swaps the button icon to
			' match: 17 for "1", 18 for "0".
			If ObjDt(SelPage - 1, ObjPtr) = "1" Then
				ObjDt(SelPage - 1, ObjPtr) = "0"
				TBImg.Buttons(6).ImageIndex = 18
			Else
				ObjDt(SelPage - 1, ObjPtr) = "1"
				TBImg.Buttons(6).ImageIndex = 17
			End If
			TBImg.Buttons(6).Pushed = False
			Repaint()
		End If
	End Sub
	''' <summary>
	''' Captions are reassigned on every popup, so they follow the current Sprooch setting.
	''' </summary>
	Private Sub CMnuHdFt_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMnuHdFt.Popup
		mnuHeader.Text = nthfield(LangRef(19), Sprooch + 1) : mnuFooter.Text = nthfield(LangRef(20), Sprooch + 1)
	End Sub
	
	Private Sub mnuHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHeader.Click
		' HeaderOrFooter tells InitDlgHF to prepare the header (0) or the footer (1). Afterwards
		' only the first of ToolBar1's ten buttons stays pushed.
		HeaderOrFooter = 0
		HeaderFooterChanged = True
		InitDlgHF()
		Dim i As Integer
		For i = 0 To 9
			ToolBar1.Buttons.Item(i).Pushed = i = 0
		Next i
	End Sub
	
	Private Sub mnuFooter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFooter.Click
		HeaderOrFooter = 1
		HeaderFooterChanged = True
		InitDlgHF()
		Dim i As Integer
		For i = 0 To 9
			ToolBar1.Buttons.Item(i).Pushed = i = 0
		Next i
	End Sub
	
	Private Sub CMnuBckGrd_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMnuBckGrd.Popup
		BckNew.Text = nthfield(LangRef(1), Sprooch + 1) : BckErase.Text = nthfield(LangRef(16), Sprooch + 1)
	End Sub
	
	Private Sub CMnuMirror_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMnuMirror.Popup
		mnuHorizontal.Text = nthfield(LangRef(247), Sprooch + 1) : mnuVertical.Text = nthfield(LangRef(248), Sprooch + 1)
	End Sub
	
	Private Sub PBFlipSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	End Sub
	
	Private Sub mnuHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHorizontal.Click
		Dim PB As New PictureBox
		Dim TempBMP As Bitmap
		Dim tImage As Image
		Dim tG As Graphics
		
		' The picture is copied into TempBMP so the source file is released. A clone of TempBMP is
		' then flipped left to right and saved as PMB plus the object number with a .bmp
		' extension, replacing the PictureBox image.
		tImage = System.Drawing.Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr)) 'solo flip
		TempBMP = New Bitmap(tImage.Width, tImage.Height)
		PB.Image = TempBMP
		tG = Graphics.FromImage(TempBMP)
		tG.DrawImage(tImage, New PointF(0, 0))
		
		tG.Dispose()
		tImage.Dispose()
		
		' The flip is done on a copy of TempBMP: libgdiplus leaves a flip undone on a bitmap a
		' Graphics has drawn into.
		PB.Image = TempBMP.Clone()
		PB.Image.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipX) ' RotateNoneFlipX
		PB.Refresh()
		
		PB.Image.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
		TempBMP.Dispose() : PB.Dispose()
		' Switching the suffix makes every later load of this object read the BMP just written,
		' whatever format it had before.
		Suffix(SelPage - 1, ObjPtr) = ".bmp"
		TBImg.Buttons(0).Pushed = False : Repaint()
	End Sub
	
	Private Sub mnuVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVertical.Click
		Dim PB As New PictureBox
		Dim TempBMP As Bitmap
		Dim tImage As Image
		Dim tG As Graphics
		
		' Same steps as the horizontal mirror, but the flip is top to bottom.
		tImage = System.Drawing.Image.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr)) 'solo flip
		TempBMP = New Bitmap(tImage.Width, tImage.Height)
		PB.Image = TempBMP
		
		
		tG = Graphics.FromImage(TempBMP)
		tG.DrawImage(tImage, New PointF(0, 0))
		
		tImage.Dispose()
		
		' The clone is taken before tG is disposed, and the flip is applied to the clone rather
		' than to TempBMP.
		PB.Image = TempBMP.Clone()
		tG.Dispose()
		PB.Image.RotateFlip(System.Drawing.RotateFlipType.RotateNoneFlipY) ' RotateNoneFlipY
		PB.Refresh()
		
		PB.Image.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
		TempBMP.Dispose() : PB.Dispose()
		Suffix(SelPage - 1, ObjPtr) = ".bmp"
		TBImg.Buttons(0).Pushed = False : Repaint()
	End Sub
	
	Private Sub mnuLoadPict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadPict.Click
		' The doubled parentheses pass SelPage as an expression, so a ByRef parameter receives a
		' copy and the current page cannot be changed through it.
		MainForm.MainLoadPicture((SelPage))
		DeSelectAll() : Repaint()
	End Sub
	
	Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
		Undoget()
		Repaint()
	End Sub
	
	Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
		PasteIt()
	End Sub
	Private Sub PasteIt()
		' After pasting, the selection count is recomputed, and the selection bounds are rebuilt
		' only when more than one object is selected.
		MainPaste((SelPage))
		CalcMultiSel() : If MultiSel > 1 Then RecalcXYSel()
		ShowHideTools() : ShowInfo() : Repaint()
	End Sub
	
	Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
		SelectItAll()
	End Sub
	Private Sub SelectItAll()
		Dim i As Integer
		' Copies the page's 100 object-present flags into the selection, which selects every
		' existing object.
		For i = 0 To 99
			SelObj(i) = ObjIs(SelPage - 1, i)
		Next i
		CalcMultiSel()
		' When nothing is selected, all four bounds become -1. The colons after Else keep all four
		' assignments inside the Else branch of the single-line If.
		If MultiSel > 0 Then RecalcXYSel() Else X0Sel = -1 : X1Sel = -1 : Y0Sel = -1 : Y1Sel = -1
		ShowHideTools() : ShowInfo() : Repaint()
	End Sub
	
	Private Sub mnuDeselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeselect.Click
		DeSelectAll()
	End Sub
	
	Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
		CutIt()
	End Sub
	
	
	Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
		PrepareClip(0)
		Repaint()
	End Sub
	
End Class
