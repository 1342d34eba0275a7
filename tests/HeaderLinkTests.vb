Imports System.Reflection

' Header/footer (FrmHF) and link (FrmIlink) dialogs, opened from the page editor as a user does.
Public Class HeaderLinkTests
    ''' <summary>
    ''' Looks up a non-public instance method by name on the target's runtime type and invokes it
    ''' with Args as its single argument. Tests use it to fire a control's protected OnXxx handler
    ''' in the way user input would.
    ''' </summary>
    Private Shared Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType().GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {Args})
    End Sub

    Private Shared Sub OpenEditor(ByVal Page As Integer)
        ' Sets SelPage before InitDlgEdit so that the editor opens on that page, and passes
        ' MainForm's bounds for placing the editor.
        Ui(Sub()
               Module1.SelPage = Page
               ModuleInit.InitDlgEdit(MainForm.Top, MainForm.Left, MainForm.Width, MainForm.Height)
           End Sub)
        ' Later steps click the editor's menus, so they must not start until DlgEdit reports
        ' Visible.
        WaitUntil(Function() Ui(Function() DlgEdit.Visible))
    End Sub

    ' Starts the step that opens the modal dialog, answers it, then waits for the step.
    Private Shared Sub Answer(ByVal Dialog As Form, ByVal Opening As Action, ByVal Reply As Action)
        ' The opening step is started without waiting for it, because a modal dialog blocks it
        ' until the dialog closes. The IAsyncResult shows whether the step has returned.
        Dim Step_ As IAsyncResult = UiBegin(Opening)
        ' Stops at whichever comes first: the step ending, or the dialog becoming visible.
        WaitUntil(Function() Step_.IsCompleted OrElse Ui(Function() Dialog.Visible))
        ' If the step has already finished, the dialog never blocked it. UiEnd still collects that
        ' step before the test fails.
        If Step_.IsCompleted Then UiEnd(Step_) : Throw New Exception("The dialog did not open")
        ' Reply must close the dialog with Ok or Cancel, or the UiEnd below waits on a step that
        ' never returns.
        Ui(Reply)
        UiEnd(Step_)
    End Sub

    Private Shared Sub ClearHeadersAndFooters()
        Ui(Sub()
               ' Resets header and footer text and flags for indices 0 to 48, so values left by
               ' earlier tests cannot satisfy these asserts.
               For i As Integer = 0 To 48
                   Header(i) = "" : Footer(i) = "" : HeaderF(i) = 0 : FooterF(i) = 0
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub HeaderWithPageNumberGoesToAllButTheFrontPageAndIsSaved()
        ClearHeadersAndFooters()
        OpenEditor(3)
        Answer(DlgHF, Sub() DlgEdit.mnuHeader.PerformClick(),
               Sub()
                   DlgHF.EdfKf.Text = "Chapter "
                   ' Eight characters put the caret just past "Chapter ", so the mark from Cmd2
                   ' lands at the end, giving "Chapter #".
                   DlgHF.EdfKf.SelectionStart = 8
                   DlgHF.Cmd2.PerformClick()
                   ' The asserts show what this pair of choices does: flag 1, and the header
                   ' copied to indices 1 through MaxPage-1, with index 0 and index MaxPage left
                   ' empty.
                   DlgHF.RobF0.Checked = True
                   DlgHF.RobSec1.Checked = True
                   DlgHF.Ok.PerformClick()
               End Sub)
        Ui(Sub()
               Assert.Equal("", Header(0))
               For i As Integer = 1 To MaxPage - 1
                   Assert.Equal("Chapter #", Header(i))
                   Assert.Equal(1, HeaderF(i))
               Next
               Assert.Equal("", Header(MaxPage))
               ' Worked example: "Chapter #" for page 3 gives "Chapter  3", with the "#" replaced
               ' by the number and a leading space.
               Assert.Equal("Chapter  3", PageNumber(Header(2), 3))
           End Sub)
        Ui(Sub() DlgEdit.Pub1.PerformClick())
        Ui(Sub()
               ' Blanks the header values in memory first, so the asserts can pass only if
               ' GetDataArrays restores them from ItemsPath after Pub1.
               For i As Integer = 0 To 23 : Header(i) = "" : HeaderF(i) = 0 : Next
               GetDataArrays(ItemsPath, 0)
               Assert.Equal("Chapter #", Header(5))
               Assert.Equal(1, HeaderF(5))
               Assert.Equal("", Header(0))
           End Sub)
    End Sub

    <Fact>
    Public Sub FooterAlignmentCopyChoiceAndCancel()
        ClearHeadersAndFooters()
        OpenEditor(1)
        Answer(DlgHF, Sub() DlgEdit.mnuFooter.PerformClick(),
               Sub()
                   DlgHF.EdfKf.Text = "End"
                   ' Per the asserts below, RobF1 stores footer flag 0 and RobF0 stores flag 1.
                   DlgHF.RobF1.Checked = True
                   DlgHF.RobSec0.Checked = True
                   DlgHF.Ok.PerformClick()
               End Sub)
        Ui(Sub()
               For i As Integer = 0 To MaxPage - 1
                   Assert.Equal("End", Footer(i))
                   Assert.Equal(0, FooterF(i))
               Next
               Assert.Equal("", Header(0))
               ' Switches the editor to page 2, so the next dialog edits index 1, which is checked
               ' as Footer(1) = "Two".
               Module1.SelPage = 2
           End Sub)
        ' "Do not copy" (preselected) changes only the page being edited.
        Answer(DlgHF, Sub() DlgEdit.mnuFooter.PerformClick(),
               Sub()
                   ' The dialog opens showing that page's stored footer and alignment: the "End"
                   ' and RobF1 copied there by the first Ok.
                   Assert.Equal("End", DlgHF.EdfKf.Text)
                   Assert.True(DlgHF.RobF1.Checked)
                   DlgHF.EdfKf.Text = "Two"
                   DlgHF.RobF0.Checked = True
                   DlgHF.Ok.PerformClick()
               End Sub)
        Answer(DlgHF, Sub() DlgEdit.mnuFooter.PerformClick(),
               Sub()
                   DlgHF.EdfKf.Text = "Lost"
                   DlgHF.RobSec0.Checked = True
                   ' Cancel discards both "Lost" and the RobSec0 choice, so Footer(0) and
                   ' Footer(2) stay "End".
                   DlgHF.PushCancel.PerformClick()
               End Sub)
        Ui(Sub()
               Assert.Equal("End", Footer(0))
               Assert.Equal("Two", Footer(1))
               Assert.Equal(1, FooterF(1))
               Assert.Equal("End", Footer(2))
               DlgEdit.Pub1.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub NewEditedAndEmptyLinks()
        OpenEditor(2)
        ' Read before drawing: the new link on page 2 (index 1) is expected in this slot.
        Dim FreeSlot As Integer = Ui(Function() PtrToNextFreeObject(1))
        ' The link tool (ToolBar1 button 7), then a drag on the page.
        Dim DrawLink As Action = Sub()
                                     ' Selects the link tool, then presses and releases at the
                                     ' same point. A zero-size drag still opens DlgiLink.
                                     Raise(DlgEdit.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(DlgEdit.ToolBar1.Buttons(7)))
                                     Raise(DlgEdit.CanE, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 20, 30, 0))
                                     Raise(DlgEdit.CanE, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 20, 30, 0))
                                 End Sub
        Answer(DlgiLink, DrawLink, Sub()
                                       Assert.Equal("", DlgiLink.EdfLink.Text)
                                       DlgiLink.EdfLink.Text = "http://localhost/book"
                                       DlgiLink.Ok.PerformClick()
                                   End Sub)
        Ui(Sub()
               ' Type 11 marks the slot as a link, and ObjDt holds its address.
               Assert.Equal(11, ObjIs(1, FreeSlot))
               Assert.Equal("http://localhost/book", ObjDt(1, FreeSlot))
           End Sub)
        ' Editing the link: the slot's address is shown and replaced.
        Answer(DlgiLink, Sub()
                             ' Opens the dialog on an existing slot rather than by drawing. ObjPtr
                             ' picks the slot and the address is loaded first, so Ok overwrites
                             ' that slot.
                             ObjPtr = FreeSlot
                             DlgiLink.EdfLink.Text = ObjDt(SelPage - 1, ObjPtr)
                             DlgiLink.ShowDialog()
                         End Sub,
               Sub()
                   Assert.Equal("http://localhost/book", DlgiLink.EdfLink.Text)
                   DlgiLink.EdfLink.Text = "ftp://localhost/file"
                   DlgiLink.Ok.PerformClick()
               End Sub)
        ' A new link left empty, and one cancelled, keep their slots free.
        Dim NextSlot As Integer = Ui(Function() PtrToNextFreeObject(1))
        ' An Ok with an empty address and a Cancel both must leave NextSlot unused, which is
        ' checked as ObjIs 0 below.
        Answer(DlgiLink, DrawLink, Sub() DlgiLink.Ok.PerformClick())
        Answer(DlgiLink, DrawLink, Sub()
                                       DlgiLink.EdfLink.Text = "http://localhost/none"
                                       DlgiLink.PushCancel.PerformClick()
                                   End Sub)
        Ui(Sub()
               Assert.Equal("ftp://localhost/file", ObjDt(1, FreeSlot))
               Assert.Equal(0, ObjIs(1, NextSlot))
               DlgEdit.Pub1.PerformClick()
               ' Clears the slot in memory so that the reload below can pass only from the file
               ' written by Pub1.
               ObjIs(1, FreeSlot) = 0 : ObjDt(1, FreeSlot) = ""
               GetDataArrays(ItemsPath, 0)
               Assert.Equal(11, ObjIs(1, FreeSlot))
               Assert.Equal("ftp://localhost/file", ObjDt(1, FreeSlot))
               ' Frees the slot in memory again for the tests that follow.
               ObjIs(1, FreeSlot) = 0
           End Sub)
    End Sub
End Class

