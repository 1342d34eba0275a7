' A modal print dialog in which the user picks which sheets of the booklet output to print and how
' many copies. Each time the form is activated, it rebuilds its captions and the sheet list from
' WhatMiniBook and MaxPage, grouping pages by 12, 4, 8, 16 or 8 for modes 0 to 4. The list's
' selected index is kept in MyFeuilles. CmdOk turns that index into a range of ActivePrintPage
' values and calls MainForm.PrintDoc.Print once per value for each copy. Both buttons only hide
' the form, so the instance and its fields stay alive between uses.
Option Strict Off
Option Explicit On

Public Class FrmF0Drucken
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds BvBChoice's selected index; Activated resets it to 0, the "MiniBook" entry.
    ''' </summary>
    Public MyChoice As Integer
    ''' <summary>
    ''' Index into BvBFeuille's list. Activated sets it to the default entry's index: 0 when there
    ''' is one sheet, otherwise the "1 - N" entry, whose index equals the sheet count N.
    ''' </summary>
    Public MyFeuilles As Integer

    Public Sub New()
        InitializeComponent()
        ' Mono sizes a form whose ControlBox is turned off before its title is set as if it had no
        ' title bar, which then takes the buttons' place; the designer's client area is set again.
        ClientSize = ClientSize
    End Sub

    Private Sub FrmF0Drucken_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centres on the primary screen using integer division, e.g. a 1920-wide screen and a
        ' 400-wide form give Left = 760.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the lists are cleared and refilled and any earlier selection is
    ''' replaced by the default.
    ''' </summary>
    Private Sub FrmF0Drucken_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        RobRV0.Text = nthfield(LangRef(6), 1 + Sprooch)
        RobRV1.Text = nthfield(LangRef(7), 1 + Sprooch)
        PuB1.Text = nthfield(LangRef(24), 1 + Sprooch)

        Me.Text = nthfield(LangRef(22), 1 + Sprooch)
        Frame1.Text = Me.Text + ":"
        Label1.Text = nthfield(LangRef(244), Sprooch + 1)
        BvBChoice.Items.Clear()
        BvBChoice.Items.Add("MiniBook")
        BvBChoice.Items.Add(nthfield(LangRef(87), 1 + Sprooch) + " 2")
        BvBChoice.Text = "MiniBook"
        MyChoice = 0

        BvBFeuille.Items.Clear()
        If WhatMiniBook = 0 Then
            ' Mode 0 groups pages by 12: MaxPage 12 gives 11 \ 12 = 0 and one sheet, while MaxPage
            ' 13 or more gives two sheets plus the range entry.
            If (MaxPage - 1) \ 12 = 0 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Text = nthfield(LangRef(122), 1 + Sprooch) + " 1"
                MyFeuilles = 0
            Else
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 2")
                BvBFeuille.Items.Add(nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2")
                BvBFeuille.Text = nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2"
                MyFeuilles = 2
            End If
        End If
        If WhatMiniBook = 1 Then
            Dim I, J As Integer
            Dim SheetWord As String = nthfield(LangRef(122), 1 + Sprooch)

            ' Mode 1 groups pages by 4. Entries are added only for quotients 0 to 5, which means
            ' one to six sheets.
            If Int((MaxPage - 1) / 4) = 0 Then
                BvBFeuille.Items.Add(SheetWord + " 1")
                BvBFeuille.Text = SheetWord + " 1"
                MyFeuilles = 0
            End If
            For I = 1 To 5
                ' Example: MaxPage 10 gives Int(9 / 4) = 2, so "1", "2" and "3" are listed, then
                ' the range "1 - 3" at index 3, and MyFeuilles becomes 3. Str puts a leading space
                ' before a positive number, which supplies the gap after SheetWord.
                If Int((MaxPage - 1) / 4) = I Then
                    For J = 1 To I + 1
                        BvBFeuille.Items.Add(SheetWord + Str(J))
                    Next
                    BvBFeuille.Items.Add(nthfield(LangRef(128), 1 + Sprooch) + " 1 -" + Str(I + 1))
                    BvBFeuille.Text = nthfield(LangRef(128), 1 + Sprooch) + " 1 -" + Str(I + 1)
                    MyFeuilles = I + 1
                End If
            Next
        End If
        If WhatMiniBook = 2 Then
            ' Modes 2 and 4 group pages by 8 and handle quotients 0 to 2, giving one to three
            ' sheets.
            If Int((MaxPage - 1) / 8) = 0 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Text = nthfield(LangRef(122), 1 + Sprooch) + " 1"
                MyFeuilles = 0
            End If
            If Int((MaxPage - 1) / 8) = 1 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 2")
                BvBFeuille.Items.Add(nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2")
                BvBFeuille.Text = nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2"
                MyFeuilles = 2
            End If
            If Int((MaxPage - 1) / 8) = 2 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 2")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 3")
                BvBFeuille.Items.Add(nthfield(LangRef(128), 1 + Sprooch) + " 1 - 3")
                BvBFeuille.Text = nthfield(LangRef(128), 1 + Sprooch) + " 1 - 3"
                MyFeuilles = 3
            End If
        End If
        If WhatMiniBook = 3 Then
            ' Mode 3 groups pages by 16 and handles quotients 0 and 1.
            If Int((MaxPage - 1) / 16) = 0 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Text = nthfield(LangRef(122), 1 + Sprooch) + " 1"
                MyFeuilles = 0
            End If
            If Int((MaxPage - 1) / 16) = 1 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 2")
                BvBFeuille.Items.Add(nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2")
                BvBFeuille.Text = nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2"
                MyFeuilles = 2
            End If
        End If
        If WhatMiniBook = 4 Then
            If Int((MaxPage - 1) / 8) = 0 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Text = nthfield(LangRef(122), 1 + Sprooch) + " 1"
                MyFeuilles = 0
            End If
            If Int((MaxPage - 1) / 8) = 1 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 2")
                BvBFeuille.Items.Add(nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2")
                BvBFeuille.Text = nthfield(LangRef(128), 1 + Sprooch) + " 1 - 2"
                MyFeuilles = 2
            End If
            If Int((MaxPage - 1) / 8) = 2 Then
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 1")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 2")
                BvBFeuille.Items.Add(nthfield(LangRef(122), 1 + Sprooch) + " 3")
                BvBFeuille.Items.Add(nthfield(LangRef(128), 1 + Sprooch) + " 1 - 3")
                BvBFeuille.Text = nthfield(LangRef(128), 1 + Sprooch) + " 1 - 3"
                MyFeuilles = 3
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' UnA and UnI start at 0. If no branch below matches, for example with a SelectedIndex of
        ' -1, only sheet index 0 prints.
        Dim UnI, UnA, UnE, UnK As Integer

        If WhatMiniBook = 0 Then
            ' The copy count is trusted to lie between 1 and 99 because EdfCopies_TextChanged
            ' clamps it.
            For UnE = 1 To CInt(Val(EdfCopies.Text))
                If MyFeuilles = 0 Then
                    UnA = 0 : UnI = 0
                End If
                If MyFeuilles = 1 Then
                    UnA = 1 : UnI = 1
                End If
                If MyFeuilles = 2 Then
                    UnA = 0 : UnI = 1
                End If
                ' ActivePrintPage is the loop variable, so it holds one zero-based sheet index
                ' during each Print call.
                For ActivePrintPage = UnA To UnI
                    MainForm.PrintDoc.Print()
                Next ActivePrintPage
            Next UnE
        End If
        If WhatMiniBook = 1 Then
            For UnE = 1 To CInt(Val(EdfCopies.Text))
                If MyFeuilles = 0 Then
                    UnA = 0 : UnI = 0
                End If
                If MyFeuilles = 1 Then
                    UnA = 1 : UnI = 1
                End If
                ' Index UnK means different things depending on the sheet count. If the quotient
                ' is at least UnK, the entry is sheet UnK + 1 alone. Otherwise it is the range
                ' entry for UnK sheets, indices 0 to UnK - 1. With MaxPage 10 (quotient 2), index
                ' 2 prints index 2 only, and index 3 prints 0 to 2.
                For UnK = 2 To 5
                    If MyFeuilles = UnK Then
                        If (MaxPage - 1) \ 4 >= UnK Then
                            UnA = UnK : UnI = UnK
                        Else
                            UnA = 0 : UnI = UnK - 1
                        End If
                    End If
                Next UnK
                ' Index 6 exists only as the range entry for six sheets (quotient 5).
                If MyFeuilles = 6 Then
                    UnA = 0 : UnI = 5
                End If
                For ActivePrintPage = UnA To UnI
                    MainForm.PrintDoc.Print()
                Next ActivePrintPage
            Next UnE
        End If
        If WhatMiniBook = 2 Then
            For UnE = 1 To CInt(Val(EdfCopies.Text))
                If MyFeuilles = 0 Then
                    UnA = 0 : UnI = 0
                End If
                If MyFeuilles = 1 Then
                    UnA = 1 : UnI = 1
                End If
                If MyFeuilles = 2 Then
                    ' Index 2 is sheet 3 alone when there are three sheets (quotient 2). With two
                    ' sheets it is the range entry, so both are printed.
                    If (MaxPage - 1) \ 8 = 2 Then
                        UnA = 2 : UnI = 2
                    Else
                        UnA = 0 : UnI = 1
                    End If
                End If
                ' Index 3 only occurs as the "1 - 3" range entry.
                If MyFeuilles = 3 Then
                    UnA = 0 : UnI = 2
                End If
                For ActivePrintPage = UnA To UnI
                    MainForm.PrintDoc.Print()
                Next ActivePrintPage
            Next UnE
        End If
        If WhatMiniBook = 3 Then
            For UnE = 1 To CInt(Val(EdfCopies.Text))
                If MyFeuilles = 0 Then
                    UnA = 0 : UnI = 0
                End If
                If MyFeuilles = 1 Then
                    UnA = 1 : UnI = 1
                End If
                ' Modes 0 and 3 list at most two sheets, so index 2 is always the range entry.
                If MyFeuilles = 2 Then
                    UnA = 0 : UnI = 1
                End If
                For ActivePrintPage = UnA To UnI
                    MainForm.PrintDoc.Print()
                Next ActivePrintPage
            Next UnE
        End If
        If WhatMiniBook = 4 Then
            For UnE = 1 To CInt(Val(EdfCopies.Text))
                If MyFeuilles = 0 Then
                    UnA = 0 : UnI = 0
                End If
                If MyFeuilles = 1 Then
                    UnA = 1 : UnI = 1
                End If
                If MyFeuilles = 2 Then
                    If (MaxPage - 1) \ 8 = 2 Then
                        UnA = 2 : UnI = 2
                    Else
                        UnA = 0 : UnI = 1
                    End If
                End If
                If MyFeuilles = 3 Then
                    UnA = 0 : UnI = 2
                End If
                For ActivePrintPage = UnA To UnI
                    MainForm.PrintDoc.Print()
                Next ActivePrintPage
            Next UnE
        End If
        ' Hiding rather than closing keeps the form and its fields for the next time it is shown.
        Me.Hide()
    End Sub

    Private Sub PuB1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PuB1.Click
        ' Cancels without printing.
        Me.Hide()
    End Sub

    Private Sub EdfCopies_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EdfCopies.TextChanged
        ' Non-numeric text gives Val = 0 and becomes "1", and "150" becomes "99". Setting Text
        ' raises this handler again, but the new value is already in range, so it stops there.
        If Val(EdfCopies.Text) < 1 Then EdfCopies.Text = "1"
        If Val(EdfCopies.Text) > 99 Then EdfCopies.Text = "99"
    End Sub

    Private Sub BvBFeuille_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvBFeuille.SelectedIndexChanged
        ' Button1_Click reads the entry's index: entry k prints sheet k alone, the last entry
        ' ("1 - N") all sheets.
        MyFeuilles = BvBFeuille.SelectedIndex
    End Sub

    Private Sub BvBChoice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BvBChoice.SelectedIndexChanged
        ' Only stored here; the print path in CmdOk reads WhatMiniBook and MyFeuilles, not this
        ' value.
        MyChoice = BvBChoice.SelectedIndex
    End Sub
End Class
