' Editor form behaviour for one page of objects, each kept in parallel arrays indexed by (SelPage
' - 1, slot) and backed by files named "PMB" plus 100 * (SelPage - 1) + slot, so page 2 slot 5 is
' "PMB105". The timer blinks the frame of a multiple selection, the Rotation path rewrites an
' image file as a bitmap, and FixText ends an in-place text edit by saving EdF as RTF. Swap
' exchanges two slots' arrays and files and is the building block of the stacking-order menu
' handlers, which change ObjPtr and then reselect and repaint.
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blinks the multiple-selection frame by redrawing it each tick with the checkerboard colours
    ''' inverted against the previous tick. It does nothing without a multiple selection or while
    ''' text is being edited.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If MultiSel <= 0 Then Exit Sub
        If TextIsEdited = 1 Then Exit Sub
        ' OldTimerMode flips on every drawing tick, so the two branches below alternate.
        OldTimerMode = Not OldTimerMode
        Using gTick As Graphics = CanE.CreateGraphics
        With gTick
            If OldTimerMode = True Then
                Using hb As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, Color.White, Color.Black), pn As New Pen(hb)
                    ' Width and height are shortened by one so the frame stays inside X1Sel and
                    ' Y1Sel, since DrawRectangle covers one pixel beyond the given size.
                    .DrawRectangle(pn, New Rectangle(X0Sel, Y0Sel, X1Sel - X0Sel - 1, Y1Sel - Y0Sel - 1))
                End Using
            Else
                Using hb As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeCheckerBoard, Color.Black, Color.White), pn As New Pen(hb)
                    .DrawRectangle(pn, New Rectangle(X0Sel, Y0Sel, X1Sel - X0Sel - 1, Y1Sel - Y0Sel - 1))
                End Using
            End If
        End With
        End Using
    End Sub
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Rotation(90)
    End Sub
    ''' <summary>
    ''' Rotates the selected image object by 90, 180 or 270 degrees and always rewrites it as a .bmp
    ''' file. Any other angle leaves the image unturned but still re-saves it as .bmp.
    ''' </summary>
    Public Sub Rotation(ByVal wenkel As Integer)
        Dim CanM As New PictureBox
        Dim gr As Graphics
        Dim b1 As Image
        Dim bmp As Bitmap
        ' Opens the object's current file, whose extension comes from Suffix.
        b1 = System.Drawing.Bitmap.FromFile(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
        ' The picture is copied into a fresh bitmap so that b1, which keeps its source file open,
        ' can be disposed before the result is written back to the same name.
        bmp = New Bitmap(b1.Width, b1.Height)
        CanM.Image = bmp
        gr = Graphics.FromImage(bmp)
        gr.DrawImage(b1, New PointF(0, 0))
        If wenkel = 90 Then
            CanM.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ' A quarter turn swaps the sides, so RePosition gets the old height as the new width
            ' and the old width as the new height.
            RePosition(SelPage - 1, ObjPtr, b1.Height, b1.Width, 1)
        End If
        If wenkel = 270 Then
            CanM.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
            RePosition(SelPage - 1, ObjPtr, b1.Height, b1.Width, 1)
        End If
        b1.Dispose()
        ' A half turn keeps the size, so no RePosition call is needed.
        If wenkel = 180 Then CanM.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        CanM.Refresh()
        CanM.Image.Save(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        gr.Dispose() : CanM.Dispose() : bmp.Dispose()
        ' Suffix must follow the save, or later loads would look for the old extension.
        Suffix(SelPage - 1, ObjPtr) = ".bmp"
        TBImg.Buttons(2).Pushed = False : Repaint()
    End Sub
    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        Rotation(180)
    End Sub
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Rotation(270)
    End Sub
    ''' <summary>
    ''' Opens the free-angle dialog with its captions in the current language and Undo disabled,
    ''' then repaints once it closes.
    ''' </summary>
    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        DlgAngle.CmdUndo.Text = nthfield(LangRef(12), Sprooch + 1)
        DlgAngle.cmd2.Text = nthfield(LangRef(106), Sprooch + 1)
        DlgAngle.CmdUndo.Enabled = False
        DlgAngle.InitSrcDestPicts() : DlgAngle.InitCanvas() : DlgAngle.ShowDialog() : Repaint()
        TBImg.Buttons(2).Pushed = False
    End Sub

    Private Sub BvBFixText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvBFixText.Click
        FixText()
    End Sub
    ''' <summary>
    ''' Leaves in-place text editing by re-enabling the toolbars and object tools, saving EdF for
    ''' text objects, and clearing the selection.
    ''' </summary>
    Private Sub FixText()
        EdF.Visible = False : Pub1.Enabled = True : ToolBar1.Enabled = True
        For ii As Integer = 0 To 9 : ToolBar1.Buttons(ii).Enabled = True : Next
        TBObj.Enabled = True
        For ii As Integer = 0 To 2 : TBObj.Buttons(ii).Enabled = True : Next
        LitArr.Enabled = True : BvBFixText.Visible = False
        ' Type 2 text is saved only when EdF holds more than a lone line feed. Otherwise the
        ' slot's type is set to 0, which drops the object.
        If ObjIs(SelPage - 1, ObjPtr) = 2 Then
            If EdF.Text <> "" And EdF.Text <> vbLf Then
                ' When the text does not end in a line feed, its last character is replaced by
                ' itself plus a carriage return, which appends vbCr to the text.
                If Microsoft.VisualBasic.Right(EdF.Text, 1) <> vbLf Then
                    EdF.SelectionStart = Len(EdF.Text) - 1
                    EdF.SelectionLength = 1
                    EdF.SelectedText = EdF.SelectedText & vbCr
                End If
                ' SaveFile writes RTF (Mono writes plain text for a path alone), with no extension added.
                EdF.SaveFile(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (SelPage - 1))), RichTextBoxStreamType.RichText)
            Else
                ObjIs(SelPage - 1, ObjPtr) = 0
            End If
        End If
        ' Type 15 is saved even when empty. ObjDt records "1" for text present and "-1" for empty
        ' text.
        If ObjIs(SelPage - 1, ObjPtr) = 15 Then
            If EdF.Text <> "" Then
                ObjDt(SelPage - 1, ObjPtr) = "1"
                If Microsoft.VisualBasic.Right(EdF.Text, 1) <> vbLf Then
                    EdF.SelectionStart = Len(EdF.Text) - 1
                    EdF.SelectionLength = 1
                    EdF.SelectedText = EdF.SelectedText & vbCr
                End If
            Else
                ObjDt(SelPage - 1, ObjPtr) = "-1"
            End If
            EdF.SaveFile(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (SelPage - 1))), RichTextBoxStreamType.RichText)
        End If
        EdF.Enabled = False : CanE.Enabled = True
        TextIsEdited = 0
        ' Only toolbar button 0 is left pushed.
        For ii As Integer = 0 To 9 : ToolBar1.Buttons(ii).Pushed = (ii = 0) : Next
        Call DeSelectAll() : Repaint()
    End Sub   'BvBFixText_Click
    ''' <summary>
    ''' Writes EdF's current contents over the selected object's text file as RTF and redraws,
    ''' keeping the edit mode as it is.
    ''' </summary>
    Public Sub ChangeAllText()
        EdF.SaveFile(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (SelPage - 1))), RichTextBoxStreamType.RichText)
        Repaint()
    End Sub
    ' Loads the selected text into EdF with all of it selected, and takes its font and colour into
    ' SttTekst. TextBurst tells that the whole text has one font.
    Private Sub InitEdF()
        EdF.LoadFile(ItemsPath & "PMB" & LTrim(Str(ObjPtr + 100 * (SelPage - 1))))
        EdF.SelectAll()
        TextBurst = EdF.SelectionFont IsNot Nothing
        If TextBurst Then SttTekst.Font = EdF.SelectionFont
        SttTekst.ForeColor = EdF.SelectionColor
    End Sub
    ' The start definition carried on: NewDef whole with SetAll, Start as it is with Keep, else
    ' Start with each field that differs between NewDef and OldDef taken from NewDef.
    Private Function SetsProperties(ByVal Keep As Boolean, ByVal Start As String, ByVal NewDef As String, ByVal OldDef As String, ByVal SetAll As Boolean) As String
        If SetAll Or Start = "" Then Return NewDef
        If Keep Then Return Start
        Dim f() As String = Split(Start, ","), n() As String = Split(NewDef, ","), o() As String = Split(OldDef, ",")
        ' Only positions present in all three lists are compared, so Start keeps any extra fields.
        ' For example, Start "a,b,c", NewDef "x,b" and OldDef "y,b" give "x,b,c".
        For i As Integer = 0 To Math.Min(f.Length, Math.Min(n.Length, o.Length)) - 1
            If n(i) <> o(i) Then f(i) = n(i)
        Next
        Return Join(f, ",")
    End Function
    '
    ' Menu MnuSwap besorgt
    '
    Public Sub ShowObjTools(ByVal welche As Integer)
        ' The button whose index equals welche is hidden and the other two are shown. Any welche
        ' outside 0 to 2 shows all three.
        TBObj.Buttons(0).Visible = (welche <> 0)
        TBObj.Buttons(1).Visible = (welche <> 1)
        TBObj.Buttons(2).Visible = (welche <> 2)
        PanObj.Visible = True
    End Sub
    Public Sub HideObjTools()
        TBObj.Buttons(0).Visible = False : TBObj.Buttons(1).Visible = False : TBObj.Buttons(2).Visible = False
        PanObj.Visible = False
    End Sub
    ''' <summary>
    ''' Captions are reset on every popup so they follow the language chosen in Sprooch.
    ''' </summary>
    Private Sub mnuSwap_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSwap.Popup
        mnuBehind.Text = nthfield(LangRef(81), Sprooch + 1)
        mnuBackward.Text = nthfield(LangRef(53), Sprooch + 1)
        mnuForward.Text = nthfield(LangRef(52), Sprooch + 1)
        mnuFront.Text = nthfield(LangRef(82), Sprooch + 1)
    End Sub
    ''' <summary>
    ''' Sends the selected object to the bottom of the stack by bubbling it down one slot at a time.
    ''' With ObjPtr 3, the loop swaps 3 with 2, then 2 with 1, then 1 with 0, so the other objects
    ''' keep their relative order.
    ''' </summary>
    Private Sub mnuBehind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBehind.Click
        Dim tp As Integer
        tp = ObjPtr
        For ll As Integer = tp To 1 Step -1
            ' Swap always exchanges the ObjPtr slot with its argument, so ObjPtr must be set
            ' before each call.
            ObjPtr = ll : Call Swap(ObjPtr - 1)
        Next
        ' All 100 selection entries are cleared, then only slot 0, which now holds the moved
        ' object, is selected with its bounds.
        For ii As Integer = 0 To 99 : SelObj(ii) = 0 : Next
        ObjPtr = 0
        X0Sel = ObjX0(SelPage - 1, ObjPtr) : X1Sel = ObjX1(SelPage - 1, ObjPtr)
        Y0Sel = ObjY0(SelPage - 1, ObjPtr) : Y1Sel = ObjY1(SelPage - 1, ObjPtr)
        SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
        Call Repaint()
    End Sub   'MnuBehind_Click
    ''' <summary>
    ''' Exchanges the ObjPtr slot and slot jj on the current page: bounds, type, file, ObjDt and
    ''' Suffix. The files are rotated through a temporary "TPMB" name so neither one overwrites the
    ''' other.
    ''' </summary>
    Public Sub Swap(ByVal jj As Integer)
        Dim ff As String, tInt As Integer
        tInt = ObjX0(SelPage - 1, ObjPtr) : ObjX0(SelPage - 1, ObjPtr) = ObjX0(SelPage - 1, jj) : ObjX0(SelPage - 1, jj) = tInt
        tInt = ObjX1(SelPage - 1, ObjPtr) : ObjX1(SelPage - 1, ObjPtr) = ObjX1(SelPage - 1, jj) : ObjX1(SelPage - 1, jj) = tInt
        tInt = ObjY0(SelPage - 1, ObjPtr) : ObjY0(SelPage - 1, ObjPtr) = ObjY0(SelPage - 1, jj) : ObjY0(SelPage - 1, jj) = tInt
        tInt = ObjY1(SelPage - 1, ObjPtr) : ObjY1(SelPage - 1, ObjPtr) = ObjY1(SelPage - 1, jj) : ObjY1(SelPage - 1, jj) = tInt
        ' Step one moves the ObjPtr file to the temporary name. Types 2 and 15 have no extension,
        ' and type 14 also has a companion "pict.bmp" file that moves with it.
        tInt = ObjIs(SelPage - 1, ObjPtr)
        Select Case tInt
            Case 1
                DeletePath(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                ' ff holds the ObjPtr slot's extension for step three, because Suffix is not
                ' swapped until the end.
                ff = Suffix(SelPage - 1, ObjPtr)
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ff, ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
            Case 2, 15
                DeletePath(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)), ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
            Case 3
                DeletePath(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                ff = Suffix(SelPage - 1, ObjPtr)
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ff, ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
            Case 10
                DeletePath(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                ff = Suffix(SelPage - 1, ObjPtr)
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ff, ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
            Case 14
                DeletePath(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                ff = Suffix(SelPage - 1, ObjPtr)
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & ff, ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                DeletePath(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & "pict.bmp")
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & "pict.bmp", ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & "pict.bmp")
        End Select
        ObjIs(SelPage - 1, ObjPtr) = ObjIs(SelPage - 1, jj)
        ' Step two moves jj's file into the ObjPtr slot's name, keeping jj's extension.
        Select Case ObjIs(SelPage - 1, jj)
            Case 1
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, jj))
            Case 2, 15
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)))
            Case 3
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, jj))
            Case 10
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, jj))
            Case 14
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, ObjPtr))
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & Suffix(SelPage - 1, jj))
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & "pict.bmp")
                Rename(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & "pict.bmp", ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & "pict.bmp")
        End Select
        ObjIs(SelPage - 1, jj) = tInt
        ' Step three moves the temporary file into jj's name with the extension saved in ff.
        Select Case tInt
            Case 1
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj))
                Rename(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & ff)
            Case 2, 15
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)))
                Rename(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)))
            Case 3
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj))
                Rename(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & ff)
            Case 10
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj))
                Rename(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & ff)
            Case 14
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & Suffix(SelPage - 1, jj))
                Rename(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)), ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & ff)
                DeletePath(ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & "pict.bmp")
                Rename(ItemsPath & "TPMB" & LTrim(Str(100 * (SelPage - 1) + ObjPtr)) & "pict.bmp", ItemsPath & "PMB" & LTrim(Str(100 * (SelPage - 1) + jj)) & "pict.bmp")
        End Select
        ' ObjDt and Suffix are swapped last because the renames above need each slot's original
        ' extension.
        ff = ObjDt(SelPage - 1, ObjPtr) : ObjDt(SelPage - 1, ObjPtr) = ObjDt(SelPage - 1, jj) : ObjDt(SelPage - 1, jj) = ff
        ff = Suffix(SelPage - 1, ObjPtr) : Suffix(SelPage - 1, ObjPtr) = Suffix(SelPage - 1, jj) : Suffix(SelPage - 1, jj) = ff
    End Sub   'Swap
    ''' <summary>
    ''' Moves the selected object one step down, to the nearest lower slot holding an object, which
    ''' is a slot with a nonzero type.
    ''' </summary>
    Private Sub mnuBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBackward.Click
        Dim locptr As Integer
        If ObjPtr > 0 Then
            locptr = 1
            For jj As Integer = ObjPtr - 1 To 0 Step -1
                ' Setting jj to 0 ends the loop, because Next then steps it to -1. For example,
                ' with ObjPtr 4 and slot 3 empty but slot 2 used, locptr becomes 2.
                If ObjIs(SelPage - 1, jj) <> 0 Then locptr = jj : jj = 0
            Next jj
            ' The swap runs before ObjPtr changes, since Swap exchanges the current ObjPtr slot
            ' with its argument.
            If locptr <> ObjPtr Then Call Swap(locptr) : ObjPtr = locptr
            X0Sel = ObjX0(SelPage - 1, ObjPtr) : X1Sel = ObjX1(SelPage - 1, ObjPtr)
            Y0Sel = ObjY0(SelPage - 1, ObjPtr) : Y1Sel = ObjY1(SelPage - 1, ObjPtr)
        End If
        ' The selection is reset so that only the moved object, now at ObjPtr, stays selected.
        For ii As Integer = 0 To 99 : SelObj(ii) = 0 : Next
        SelObj(ObjPtr) = ObjIs(SelPage - 1, ObjPtr)
        Call Repaint()
    End Sub   'mnuBackward_Click
End Class
