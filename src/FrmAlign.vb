' Aligns the objects selected on the current page, then recomputes the selection rectangle.
' Activated places the dialog beside DlgEdit, localizes its captions and resets both radio groups;
' the button handler moves every slot 0 to 99 whose SelObj entry is positive. Positions live in
' the shared ObjX0, ObjY0, ObjX1 and ObjY1 arrays indexed by SelPage - 1, and X0Sel, Y0Sel, X1Sel
' and Y1Sel must hold the current selection bounds beforehand.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Public Class FrmAlign
	Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' DX and DY keep the object's size so its far edge follows the moved near edge; oX and oY
        ' are its offset from the selection's top-left corner.
        Dim DX, oX, DY, oY As Integer
        Dim io As Integer
        For io = 0 To 99
            If SelObj(io) > 0 Then
                DX = ObjX1(SelPage - 1, io) - ObjX0(SelPage - 1, io)
                oX = ObjX0(SelPage - 1, io) - X0Sel
                DY = ObjY1(SelPage - 1, io) - ObjY0(SelPage - 1, io)
                oY = ObjY0(SelPage - 1, io) - Y0Sel
                If RobH1.Checked Then
                    ' Checked aligns each object inside the selection box; unchecked moves the
                    ' whole selection against the canvas, each object keeping its offset, so the
                    ' group keeps its shape, with the top landing at HFht + 1.
                    If Chkabs.Checked Then
                        ObjY0(SelPage - 1, io) = Y0Sel
                    Else : ObjY0(SelPage - 1, io) = HFht + 1 + oY
                    End If
                    ObjY1(SelPage - 1, io) = ObjY0(SelPage - 1, io) + DY
                End If
                If RobH2.Checked Then
                    If Chkabs.Checked Then
                        ' With Y0Sel = 10, Y1Sel = 50 and DY = 20 the new top is 10 + (40 - 20) /
                        ' 2 = 20 and the bottom 40.
                        ObjY0(SelPage - 1, io) = CInt(Y0Sel + (Y1Sel - Y0Sel - DY) / 2)
                    Else
                        ObjY0(SelPage - 1, io) = CInt(HFht + (DlgEdit.CanE.Height - 2 * HFht - (Y1Sel - Y0Sel)) / 2 + oY)
                    End If
                    ObjY1(SelPage - 1, io) = ObjY0(SelPage - 1, io) + DY
                End If
                If RobH3.Checked Then
                    If Chkabs.Checked Then
                        ObjY0(SelPage - 1, io) = Y1Sel - DY
                    Else
                        ' Puts the selection's bottom at CanE.Height - HFht - 1.
                        ObjY0(SelPage - 1, io) = DlgEdit.CanE.Height - HFht - (Y1Sel - Y0Sel) - 1 + oY
                    End If
                    ObjY1(SelPage - 1, io) = ObjY0(SelPage - 1, io) + DY
                End If
                If RobV1.Checked Then
                    ' Horizontal moves use no HFht margin; unchecked, left puts the selection's
                    ' left edge at 1.
                    If Chkabs.Checked Then
                        ObjX0(SelPage - 1, io) = X0Sel
                    Else : ObjX0(SelPage - 1, io) = oX + 1
                    End If
                    ObjX1(SelPage - 1, io) = ObjX0(SelPage - 1, io) + DX
                End If
                If RobV2.Checked Then
                    If Chkabs.Checked Then
                        ObjX0(SelPage - 1, io) = CInt(X0Sel + (X1Sel - X0Sel - DX) / 2)
                    Else : ObjX0(SelPage - 1, io) = CInt((DlgEdit.CanE.Width - (X1Sel - X0Sel)) / 2 + oX)
                    End If
                    ObjX1(SelPage - 1, io) = ObjX0(SelPage - 1, io) + DX
                End If
                If RobV3.Checked Then
                    If Chkabs.Checked Then
                        ObjX0(SelPage - 1, io) = X1Sel - DX
                    Else : ObjX0(SelPage - 1, io) = DlgEdit.CanE.Width - (X1Sel - X0Sel) - 1 + oX
                    End If
                    ObjX1(SelPage - 1, io) = ObjX0(SelPage - 1, io) + DX
                End If
            End If
        Next io
        ' Multiple selections take min and max over all selected objects, starting from opposite
        ' extremes.
        If MultiSel > 0 Then
            X0Sel = DlgEdit.CanE.Width
            X1Sel = 0
            Y0Sel = DlgEdit.Height
            Y1Sel = 0
            For io = 0 To 99
                If SelObj(io) > 0 Then
                    X0Sel = Mini(ObjX0(SelPage - 1, io), X0Sel)
                    Y0Sel = Mini(ObjY0(SelPage - 1, io), Y0Sel)
                    X1Sel = Maxi(ObjX1(SelPage - 1, io), X1Sel)
                    Y1Sel = Maxi(ObjY1(SelPage - 1, io), Y1Sel)
                End If
            Next
        Else
            For io = 0 To 99
                If SelObj(io) > 0 Then
                    X0Sel = ObjX0(SelPage - 1, io)
                    Y0Sel = ObjY0(SelPage - 1, io)
                    X1Sel = ObjX1(SelPage - 1, io)
                    Y1Sel = ObjY1(SelPage - 1, io)
                    ' Setting io to 99 ends the loop after the first selected object.
                    io = 99
                End If
            Next
        End If
        ' Hidden rather than closed, so the form can be shown again.
        Me.Hide()
    End Sub
    Private Sub FrmAlign_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        DlgAlign.Top = DlgEdit.Top
        DlgAlign.Left = DlgEdit.Left + DlgEdit.Width + 15
        ' Pulls the dialog back to 10 pixels inside the primary screen's right edge when it would
        ' overflow.
        If DlgAlign.Left + DlgAlign.Width > Screen.PrimaryScreen.Bounds.Width Then DlgAlign.Left = Screen.PrimaryScreen.Bounds.Width - DlgAlign.Width - 10
        Me.Text = nthfield(LangRef(62), Sprooch + 1)
        Frame1.Text = nthfield(LangRef(63), Sprooch + 1) + ":"
        Frame2.Text = nthfield(LangRef(64), Sprooch + 1) + ":"

        RobH0.Text = nthfield(LangRef(65), Sprooch + 1)
        RobV0.Text = nthfield(LangRef(65), Sprooch + 1)
        RobH1.Text = nthfield(LangRef(66), Sprooch + 1)
        RobH2.Text = nthfield(LangRef(67), Sprooch + 1)
        RobV2.Text = nthfield(LangRef(67), Sprooch + 1)
        RobH3.Text = nthfield(LangRef(68), Sprooch + 1)
        RobV1.Text = nthfield(LangRef(69), Sprooch + 1)
        RobV3.Text = nthfield(LangRef(70), Sprooch + 1)
        Chkabs.Text = nthfield(LangRef(25), Sprooch + 1)
        ' RobH0 and RobV0 match no branch in Button1_Click, so by default that axis is left
        ' unchanged.
        RobH0.Checked = True
        RobV0.Checked = True
    End Sub

    Private Sub FrmAlign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Can use to initilise ;Better in Activate
    End Sub
End Class
