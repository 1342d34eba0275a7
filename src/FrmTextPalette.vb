' Keeps a formatting palette in step with the rich text box held in ActiveWastefield, and applies
' its buttons and slider to that box's current selection. ShowTextInfo reads the selection's font,
' style, alignment and character offset into the controls; a button shows ControlDark when its
' format is on and Control when it is off. Each handler changes the selection, calls
' DlgEdit.ChangeAllText when TextIsEdited is 2, and gives focus back to the text box. The NoInfo
' field lets the slider handler tell its own scroll apart from the value being set in code.
Option Strict Off
Option Explicit On 
Public Class FrmTextPalette

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows  Formular-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The slider handler applies a size only while this is True. ShowTextInfo and BvBFont_Click
    ''' set it to False just while they write the selection's size into TbFontSize.
    ''' </summary>
    Private NoInfo As Boolean = True
    Private OldHeight As Integer

    ''' <summary>
    ''' Copies the selection's format into the palette controls without changing the text. The
    ''' BvbIndx and BvbExp handlers call it again to refresh those two buttons.
    ''' </summary>
    Sub ShowTextInfo()


        ' A RichTextBox returns Nothing for SelectionFont when the selection mixes fonts, so in
        ' that case no control is updated and the buttons keep their last state.
        If Not ActiveWastefield.SelectionFont Is Nothing Then

            BvBFont.Text = ActiveWastefield.SelectionFont.Name
            NoInfo = False
            ' The size is a Single and Option Strict Off lets it go into the Integer slider value,
            ' rounded to the nearest whole number.
            TbFontSize.Value = ActiveWastefield.SelectionFont.Size
            NoInfo = True

            If ActiveWastefield.SelectionFont.Bold Then
                BvbG.BackColor = System.Drawing.SystemColors.ControlDark
            Else : BvbG.BackColor = System.Drawing.SystemColors.Control
            End If

            If ActiveWastefield.SelectionFont.Italic Then
                BvbI.BackColor = SystemColors.ControlDark
            Else : BvbI.BackColor = SystemColors.Control
            End If

            If ActiveWastefield.SelectionFont.Underline Then
                BvbU.BackColor = SystemColors.ControlDark
            Else : BvbU.BackColor = SystemColors.Control
            End If


            'Absätze
            ' Mono's RichTextBox throws here when the caret is on a wrapped line; the alignment
            ' buttons then keep their state.
            Try
            ' Each alignment sets all three buttons, so exactly one is shown as pressed. An
            ' alignment that matches none of the three tests leaves them as they were.
            If ActiveWastefield.SelectionAlignment = HorizontalAlignment.Left Then
                BvbJustL.BackColor = SystemColors.ControlDark
                BvbJustM.BackColor = SystemColors.Control
                BvbJustR.BackColor = SystemColors.Control
            End If
            If ActiveWastefield.SelectionAlignment = HorizontalAlignment.Center Then
                BvbJustL.BackColor = SystemColors.Control
                BvbJustM.BackColor = SystemColors.ControlDark
                BvbJustR.BackColor = SystemColors.Control
            End If
            If ActiveWastefield.SelectionAlignment = HorizontalAlignment.Right Then
                BvbJustL.BackColor = SystemColors.Control
                BvbJustM.BackColor = SystemColors.Control
                BvbJustR.BackColor = SystemColors.ControlDark
            End If
            Catch ex As NullReferenceException
            End Try

            'Indexed
            If ActiveWastefield.SelectionCharOffset < 0 Then
                ' A negative offset marks text lowered below the baseline, shown on BvbIndx. A
                ' positive offset marks raised text, shown on BvbExp. An offset of 0 turns both
                ' off.
                BvbIndx.BackColor = SystemColors.ControlDark
            Else
                BvbIndx.BackColor = SystemColors.Control

            End If
            'oberindex
            If ActiveWastefield.SelectionCharOffset > 0 Then
                BvbExp.BackColor = SystemColors.ControlDark
            Else
                BvbExp.BackColor = SystemColors.Control

            End If


        End If

        ActiveWastefield.Focus()

    End Sub
    Private Sub BvBFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvBFont.Click
        If Not ActiveWastefield.SelectionFont Is Nothing Then
            ' The dialog opens with the selection's font. Choosing one replaces name, size and
            ' style together, and the slider is updated to match without triggering a resize.
            FontDialog.Font = ActiveWastefield.SelectionFont
            If FontDialog.ShowDialog() = DialogResult.OK Then
                ActiveWastefield.SelectionFont = FontDialog.Font

                BvBFont.Text = FontDialog.Font.Name
                NoInfo = False
                TbFontSize.Value = FontDialog.Font.Size
                NoInfo = True

                If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
            End If
        End If
        ActiveWastefield.Focus()
    End Sub

    Private Sub ButUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButUndo.Click
        ActiveWastefield.Undo()
        ActiveWastefield.Focus()
    End Sub

    Private Sub ButRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButRedo.Click
        ActiveWastefield.Redo()
        ActiveWastefield.Focus()
    End Sub

    Private Sub FrmTextPalette_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Takes field Sprooch + 1 of the LangRef(18) entry as the window title.
        Me.Text = nthfield(LangRef(18), Sprooch + 1)
        Me.Left = CharWidth
        Me.Top = CharHeight
        ' When TextIsEdited is 2 the whole text is selected each time the palette is activated, so
        ' every following change applies to all of it.
        If TextIsEdited = 2 Then
            ActiveWastefield.SelectionStart = 0
            ActiveWastefield.SelectionLength = Len(ActiveWastefield.Text)
        End If
    End Sub

    Private Sub BvbSelFarw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbSelFarw.Click
        ' The dialog starts on the selection's current colour, and AllowFullOpen lets the user
        ' pick a custom colour as well.
        ColorDialog.Color = ActiveWastefield.SelectionColor
        ColorDialog.AllowFullOpen = True
        If ColorDialog.ShowDialog() = DialogResult.OK Then
            ActiveWastefield.SelectionColor = ColorDialog.Color
            If TextIsEdited = 2 Then
                DlgEdit.ChangeAllText()
            End If
        End If
        ActiveWastefield.Focus()
    End Sub

    Private Sub BvbJustL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbJustL.Click
        ' Sets the alignment and then marks the pressed button directly, without reading the
        ' alignment back through ShowTextInfo.
        ActiveWastefield.SelectionAlignment = HorizontalAlignment.Left
        If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        BvbJustL.BackColor = SystemColors.ControlDark
        BvbJustM.BackColor = SystemColors.Control
        BvbJustR.BackColor = SystemColors.Control
        ActiveWastefield.Focus()
    End Sub

    Private Sub BvbJustM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbJustM.Click
        ActiveWastefield.SelectionAlignment = HorizontalAlignment.Center
        If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        BvbJustL.BackColor = SystemColors.Control
        BvbJustM.BackColor = SystemColors.ControlDark
        BvbJustR.BackColor = SystemColors.Control
        ActiveWastefield.Focus()
    End Sub

    Private Sub BvbJustR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbJustR.Click
        ActiveWastefield.SelectionAlignment = HorizontalAlignment.Right
        If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        BvbJustL.BackColor = SystemColors.Control
        BvbJustM.BackColor = SystemColors.Control
        BvbJustR.BackColor = SystemColors.ControlDark
        ActiveWastefield.Focus()
    End Sub

    Private Sub BvbG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbG.Click
        If Not ActiveWastefield.SelectionFont Is Nothing Then

            ' st collects FontStyle bits: Bold 1, Italic 2, Underline 4. Only the other two flags
            ' are copied from the font, and bold is then added or left out to toggle it. Example:
            ' an italic, underlined, non-bold font gives st = 6, then 7, so the new font is bold,
            ' italic and underlined.
            Dim st As Integer
            Dim theFont As Font
            theFont = ActiveWastefield.SelectionFont
            ' Same bit scheme as BvbG_Click, with italic (2) as the toggled flag.
            If theFont.Italic Then st = 2
            If theFont.Underline Then st = st + 4

            If theFont.Bold Then
                ActiveWastefield.SelectionFont = New System.Drawing.Font(theFont, st)
                BvbG.BackColor = SystemColors.Control
            Else
                st = st + 1
                ActiveWastefield.SelectionFont = New System.Drawing.Font(theFont, st)
                BvbG.BackColor = SystemColors.ControlDark
            End If

            If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        End If
        ActiveWastefield.Focus()
    End Sub

    Private Sub BvbI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbI.Click
        If Not ActiveWastefield.SelectionFont Is Nothing Then
            Dim st As Integer
            Dim theFont As Font
            theFont = ActiveWastefield.SelectionFont
            If theFont.Bold Then st = 1
            If theFont.Underline Then st = st + 4

            If theFont.Italic Then
                ActiveWastefield.SelectionFont = New System.Drawing.Font(theFont, st)
                BvbI.BackColor = SystemColors.Control
            Else
                st = st + 2
                ActiveWastefield.SelectionFont = New System.Drawing.Font(theFont, st)
                BvbI.BackColor = SystemColors.ControlDark
            End If

            If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        End If
        ActiveWastefield.Focus()
    End Sub

    Private Sub BvbU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbU.Click
        If Not ActiveWastefield.SelectionFont Is Nothing Then
            Dim st As Integer
            Dim theFont As Font
            theFont = ActiveWastefield.SelectionFont
            ' Same bit scheme, with underline (4) as the toggled flag.
            If theFont.Bold Then st = 1
            If theFont.Italic Then st = st + 2

            If theFont.Underline Then
                ActiveWastefield.SelectionFont = New System.Drawing.Font(theFont, st)
                BvbU.BackColor = SystemColors.Control
            Else
                st = st + 4
                ActiveWastefield.SelectionFont = New System.Drawing.Font(theFont, st)
                BvbU.BackColor = SystemColors.ControlDark
            End If

            If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        End If
        ActiveWastefield.Focus()
    End Sub

    Private Sub BvbIndx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbIndx.Click
        Dim z As Integer
        Dim AnfangSelStart, AnfangSelLen As Integer
        ' AnfangSelLen holds the end position (start + length), not a length. With an empty
        ' selection the loop runs zero times.
        AnfangSelStart = ActiveWastefield.SelectionStart
        AnfangSelLen = ActiveWastefield.SelectionStart + ActiveWastefield.SelectionLength

        ' Each character is selected on its own, so the toggle works per character. A character at
        ' offset 0 or above is lowered by a third of its size, and one already lowered is reset to
        ' 0. Example: 12 pt gives -4. 10 pt gives -3.33…, which is rounded to -3.
        For z = AnfangSelStart To AnfangSelLen - 1
            ActiveWastefield.SelectionStart = z
            ActiveWastefield.SelectionLength = 1

            If ActiveWastefield.SelectionFont.Size <> 0 Then


                If ActiveWastefield.SelectionCharOffset >= 0 Then
                    ActiveWastefield.SelectionCharOffset = (-ActiveWastefield.SelectionFont.Size / 3)
                Else
                    ActiveWastefield.SelectionCharOffset = 0
                End If

            End If
        Next

        ' Restores the selection the user had, because the loop left only the last character
        ' selected.
        ActiveWastefield.SelectionStart = AnfangSelStart
        ActiveWastefield.SelectionLength = AnfangSelLen - AnfangSelStart

        If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        ShowTextInfo()
    End Sub


    Private Sub BvbExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BvbExp.Click
        Dim z As Integer
        Dim AnfangSelStart, AnfangSelLen As Integer
        AnfangSelStart = ActiveWastefield.SelectionStart
        AnfangSelLen = ActiveWastefield.SelectionStart + ActiveWastefield.SelectionLength

        ' Mirror of BvbIndx_Click: a character at offset 0 or below is raised by a third of its
        ' size, for example +4 at 12 pt, and one already raised is reset to 0.
        For z = AnfangSelStart To AnfangSelLen - 1
            ActiveWastefield.SelectionStart = z
            ActiveWastefield.SelectionLength = 1


            If ActiveWastefield.SelectionFont.Size <> 0 Then


                If ActiveWastefield.SelectionCharOffset <= 0 Then
                    ActiveWastefield.SelectionCharOffset = (ActiveWastefield.SelectionFont.Size / 3)
                Else
                    ActiveWastefield.SelectionCharOffset = 0
                End If
            End If
        Next

        ActiveWastefield.SelectionStart = AnfangSelStart
        ActiveWastefield.SelectionLength = AnfangSelLen - AnfangSelStart
        If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
        ShowTextInfo()
    End Sub

    Private Sub TbFontSize_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TbFontSize.Scroll
        ' Str puts a leading space before a positive number, and Val reads it back, so the label
        ' value is the size applied below.
        LblFontSize.Text = Str(TbFontSize.Value)

        If NoInfo Then
            If Not ActiveWastefield.SelectionFont Is Nothing Then
                Dim z As Integer
                Dim AnfangSelStart, AnfangSelLen As Integer
                Dim theFont As Font
                theFont = ActiveWastefield.SelectionFont
                ' The new font takes the name and style of the selection and the slider size.
                ActiveWastefield.SelectionFont = New System.Drawing.Font(theFont.Name, CSng(Val(LblFontSize.Text)), theFont.Style)
                AnfangSelStart = ActiveWastefield.SelectionStart
                AnfangSelLen = ActiveWastefield.SelectionStart + ActiveWastefield.SelectionLength

                ' Offsets are in points while the size has just changed, so each lowered or raised
                ' character is set again to a third of its new size. Example: -4 at 12 pt becomes
                ' -6 at 18 pt. Characters at 0 stay at 0.
                For z = AnfangSelStart To AnfangSelLen - 1
                    ActiveWastefield.SelectionStart = z
                    ActiveWastefield.SelectionLength = 1

                    If ActiveWastefield.SelectionFont.Size <> 0 Then
                        If ActiveWastefield.SelectionCharOffset < 0 Then ActiveWastefield.SelectionCharOffset = (-ActiveWastefield.SelectionFont.Size / 3)
                        If ActiveWastefield.SelectionCharOffset > 0 Then ActiveWastefield.SelectionCharOffset = (ActiveWastefield.SelectionFont.Size / 3)
                    End If
                Next

                ActiveWastefield.SelectionStart = AnfangSelStart
                ActiveWastefield.SelectionLength = AnfangSelLen - AnfangSelStart
                ' Redraws the box after the per-character changes and restores the original
                ' selection.
                ActiveWastefield.Refresh()


                If TextIsEdited = 2 Then DlgEdit.ChangeAllText()
            End If
        End If

        ActiveWastefield.Focus()
    End Sub
End Class
