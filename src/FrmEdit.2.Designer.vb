Option Strict Off
Option Explicit On 

Partial Public Class FrmEdit
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmEdit))
        Me.Pub1 = New System.Windows.Forms.Button
        Me.CanE = New System.Windows.Forms.PictureBox
        Me.MnuHidden = New System.Windows.Forms.ContextMenu
        Me.mnuLoadPict = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuUndo = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuCut = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem
        Me.mnuDeselect = New System.Windows.Forms.MenuItem
        Me.CMnuBckGrd = New System.Windows.Forms.ContextMenu
        Me.BckNew = New System.Windows.Forms.MenuItem
        Me.BckErase = New System.Windows.Forms.MenuItem
        Me.SttHelp = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MnuRotate = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.EdF = New System.Windows.Forms.RichTextBox
        Me.BvBFixText = New System.Windows.Forms.Button
        Me.mnuSwap = New System.Windows.Forms.ContextMenu
        Me.mnuBehind = New System.Windows.Forms.MenuItem
        Me.mnuBackward = New System.Windows.Forms.MenuItem
        Me.mnuForward = New System.Windows.Forms.MenuItem
        Me.mnuFront = New System.Windows.Forms.MenuItem
        Me.LitArr = New System.Windows.Forms.VScrollBar
        Me.SttMov0 = New System.Windows.Forms.Label
        Me.SttMov1 = New System.Windows.Forms.Label
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton19 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton9 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TBObj = New System.Windows.Forms.ToolBar
        Me.ToolBarButton10 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton11 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton12 = New System.Windows.Forms.ToolBarButton
        Me.PanelTBO = New System.Windows.Forms.Panel
        Me.TBImg = New System.Windows.Forms.ToolBar
        Me.ToolBarButton13 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton20 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton14 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton15 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton16 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton17 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton18 = New System.Windows.Forms.ToolBarButton
        Me.PanelTBimg = New System.Windows.Forms.Panel
        Me.CMnuHdFt = New System.Windows.Forms.ContextMenu
        Me.mnuHeader = New System.Windows.Forms.MenuItem
        Me.mnuFooter = New System.Windows.Forms.MenuItem
        Me.CMnuMirror = New System.Windows.Forms.ContextMenu
        Me.mnuHorizontal = New System.Windows.Forms.MenuItem
        Me.mnuVertical = New System.Windows.Forms.MenuItem
        Me.RecInfo = New System.Windows.Forms.Panel
        Me.PanEdit = New System.Windows.Forms.Panel
        Me.FontDialog = New System.Windows.Forms.FontDialog
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.PanVect = New System.Windows.Forms.Panel
        Me.VScrollVect = New System.Windows.Forms.VScrollBar
        Me.EditY = New System.Windows.Forms.Label
        Me.EditX = New System.Windows.Forms.Label
        Me.littleArrows2 = New System.Windows.Forms.HScrollBar
        Me.littleArrows1 = New System.Windows.Forms.HScrollBar
        Me.EdfTextM = New System.Windows.Forms.TextBox
        Me.CanVect = New System.Windows.Forms.PictureBox
        Me.EdfPenSize = New System.Windows.Forms.ComboBox
        Me.BvbOut = New System.Windows.Forms.PictureBox
        Me.BvbIn = New System.Windows.Forms.PictureBox
        Me.ChkBitmap = New System.Windows.Forms.CheckBox
        Me.BvbVectFont = New System.Windows.Forms.Button
        Me.CanOutFill = New System.Windows.Forms.PictureBox
        Me.CanInFill = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.vTB = New System.Windows.Forms.ToolBar
        Me.ToolBarButton21 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton22 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton23 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton24 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton25 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton26 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton27 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton28 = New System.Windows.Forms.ToolBarButton
        Me.PanObj = New System.Windows.Forms.Panel
        Me.PanImg = New System.Windows.Forms.Panel
        Me.PanEdit.SuspendLayout()
        Me.PanVect.SuspendLayout()
        Me.PanObj.SuspendLayout()
        Me.PanImg.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pub1
        '
        Me.Pub1.Location = New System.Drawing.Point(325, 680)
        Me.Pub1.Name = "Pub1"
        Me.Pub1.Size = New System.Drawing.Size(150, 24)
        Me.Pub1.TabIndex = 0
        Me.Pub1.Text = "Ok"
        '
        'CanE
        '
        Me.CanE.BackColor = System.Drawing.Color.White
        Me.CanE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanE.ContextMenu = Me.MnuHidden
        Me.CanE.Location = New System.Drawing.Point(46, 18)
        Me.CanE.Name = "CanE"
        Me.CanE.Size = New System.Drawing.Size(248, 264)
        Me.CanE.TabIndex = 1
        Me.CanE.TabStop = False
        '
        'MnuHidden
        '
        Me.MnuHidden.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadPict, Me.MenuItem3, Me.mnuUndo, Me.MenuItem5, Me.mnuCut, Me.mnuPaste, Me.mnuCopy, Me.mnuClear, Me.MenuItem10, Me.mnuSelectAll, Me.mnuDeselect})
        '
        'mnuLoadPict
        '
        Me.mnuLoadPict.Index = 0
        Me.mnuLoadPict.Text = "loadpict"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuUndo
        '
        Me.mnuUndo.Index = 2
        Me.mnuUndo.Text = "undo"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        '
        'mnuCut
        '
        Me.mnuCut.Index = 4
        Me.mnuCut.Text = "couper"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 5
        Me.mnuPaste.Text = "coller"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 6
        Me.mnuCopy.Text = "copier"
        '
        'mnuClear
        '
        Me.mnuClear.Index = 7
        Me.mnuClear.Text = "effacer"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 8
        Me.MenuItem10.Text = "-"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Index = 9
        Me.mnuSelectAll.Text = "selectall"
        '
        'mnuDeselect
        '
        Me.mnuDeselect.Index = 10
        Me.mnuDeselect.Text = "deselect"
        '
        'CMnuBckGrd
        '
        Me.CMnuBckGrd.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.BckNew, Me.BckErase})
        '
        'BckNew
        '
        Me.BckNew.Index = 0
        Me.BckNew.Text = "New"
        '
        'BckErase
        '
        Me.BckErase.Index = 1
        Me.BckErase.Text = "Erase"
        '
        'SttHelp
        '
        Me.SttHelp.ForeColor = System.Drawing.Color.Blue
        Me.SttHelp.Location = New System.Drawing.Point(46, 2)
        Me.SttHelp.Name = "SttHelp"
        Me.SttHelp.Size = New System.Drawing.Size(248, 16)
        Me.SttHelp.TabIndex = 9
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 250
        '
        'MnuRotate
        '
        Me.MnuRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem13, Me.MenuItem14, Me.MenuItem15})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.Text = "90°"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "180°"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 2
        Me.MenuItem14.Text = "270°"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 3
        Me.MenuItem15.Text = "x°"
        '
        'EdF
        '
        Me.EdF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EdF.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EdF.Location = New System.Drawing.Point(240, 176)
        Me.EdF.Name = "EdF"
        Me.EdF.Size = New System.Drawing.Size(64, 64)
        Me.EdF.TabIndex = 13
        Me.EdF.Text = ""
        Me.EdF.Visible = False
        '
        'BvBFixText
        '
        Me.BvBFixText.Location = New System.Drawing.Point(216, 312)
        Me.BvBFixText.Name = "BvBFixText"
        Me.BvBFixText.Size = New System.Drawing.Size(64, 24)
        Me.BvBFixText.TabIndex = 14
        Me.BvBFixText.Text = "Button1"
        Me.BvBFixText.Visible = False
        '
        'mnuSwap
        '
        Me.mnuSwap.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBehind, Me.mnuBackward, Me.mnuForward, Me.mnuFront})
        '
        'mnuBehind
        '
        Me.mnuBehind.Index = 0
        Me.mnuBehind.Text = "Behind"
        '
        'mnuBackward
        '
        Me.mnuBackward.Index = 1
        Me.mnuBackward.Text = "backward"
        '
        'mnuForward
        '
        Me.mnuForward.Index = 2
        Me.mnuForward.Text = "forward"
        '
        'mnuFront
        '
        Me.mnuFront.Index = 3
        Me.mnuFront.Text = "front"
        '
        'LitArr
        '
        Me.LitArr.LargeChange = 1
        Me.LitArr.Location = New System.Drawing.Point(52, 294)
        Me.LitArr.Maximum = 2
        Me.LitArr.Name = "LitArr"
        Me.LitArr.Size = New System.Drawing.Size(16, 28)
        Me.LitArr.TabIndex = 0
        Me.LitArr.Value = 1
        '
        'SttMov0
        '
        Me.SttMov0.BackColor = System.Drawing.Color.White
        Me.SttMov0.Location = New System.Drawing.Point(70, 294)
        Me.SttMov0.Name = "SttMov0"
        Me.SttMov0.Size = New System.Drawing.Size(144, 14)
        Me.SttMov0.TabIndex = 1
        Me.SttMov0.Text = "Label1"
        '
        'SttMov1
        '
        Me.SttMov1.BackColor = System.Drawing.Color.White
        Me.SttMov1.Location = New System.Drawing.Point(70, 310)
        Me.SttMov1.Name = "SttMov1"
        Me.SttMov1.Size = New System.Drawing.Size(144, 14)
        Me.SttMov1.TabIndex = 2
        Me.SttMov1.Text = "Label1"
        '
        'ToolBar1
        '
        Me.ToolBar1.AutoSize = False
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton2, Me.ToolBarButton1, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton19, Me.ToolBarButton9, Me.ToolBarButton7, Me.ToolBarButton8})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(33, 27)
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(6, 14)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(36, 282)
        Me.ToolBar1.TabIndex = 21
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.ImageIndex = 1
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.ImageIndex = 0
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.ImageIndex = 2
        Me.ToolBarButton3.ToolTipText = "Bitmap"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.ImageIndex = 3
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.ImageIndex = 4
        '
        'ToolBarButton6
        '
        Me.ToolBarButton6.ImageIndex = 5
        '
        'ToolBarButton19
        '
        Me.ToolBarButton19.ImageIndex = 21
        '
        'ToolBarButton9
        '
        Me.ToolBarButton9.ImageIndex = 20
        '
        'ToolBarButton7
        '
        Me.ToolBarButton7.ImageIndex = 6
        '
        'ToolBarButton8
        '
        Me.ToolBarButton8.ImageIndex = 7
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 20)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(2, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(42, 10)
        Me.Panel1.TabIndex = 22
        '
        'TBObj
        '
        Me.TBObj.AutoSize = False
        Me.TBObj.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton10, Me.ToolBarButton11, Me.ToolBarButton12})
        Me.TBObj.ButtonSize = New System.Drawing.Size(33, 27)
        Me.TBObj.Dock = System.Windows.Forms.DockStyle.None
        Me.TBObj.DropDownArrows = True
        Me.TBObj.ImageList = Me.ImageList1
        Me.TBObj.Location = New System.Drawing.Point(6, 2)
        Me.TBObj.Name = "TBObj"
        Me.TBObj.ShowToolTips = True
        Me.TBObj.Size = New System.Drawing.Size(104, 32)
        Me.TBObj.TabIndex = 23
        '
        'ToolBarButton10
        '
        Me.ToolBarButton10.ImageIndex = 9
        '
        'ToolBarButton11
        '
        Me.ToolBarButton11.ImageIndex = 10
        '
        'ToolBarButton12
        '
        Me.ToolBarButton12.ImageIndex = 11
        '
        'PanelTBO
        '
        Me.PanelTBO.Location = New System.Drawing.Point(6, 2)
        Me.PanelTBO.Name = "PanelTBO"
        Me.PanelTBO.Size = New System.Drawing.Size(105, 4)
        Me.PanelTBO.TabIndex = 24
        '
        'TBImg
        '
        Me.TBImg.AutoSize = False
        Me.TBImg.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton13, Me.ToolBarButton20, Me.ToolBarButton14, Me.ToolBarButton15, Me.ToolBarButton16, Me.ToolBarButton17, Me.ToolBarButton18})
        Me.TBImg.ButtonSize = New System.Drawing.Size(33, 27)
        Me.TBImg.Dock = System.Windows.Forms.DockStyle.None
        Me.TBImg.DropDownArrows = True
        Me.TBImg.ImageList = Me.ImageList1
        Me.TBImg.Location = New System.Drawing.Point(6, 2)
        Me.TBImg.Name = "TBImg"
        Me.TBImg.ShowToolTips = True
        Me.TBImg.Size = New System.Drawing.Size(232, 32)
        Me.TBImg.TabIndex = 25
        '
        'ToolBarButton13
        '
        Me.ToolBarButton13.ImageIndex = 12
        '
        'ToolBarButton20
        '
        Me.ToolBarButton20.ImageIndex = 19
        '
        'ToolBarButton14
        '
        Me.ToolBarButton14.ImageIndex = 13
        Me.ToolBarButton14.ToolTipText = "Rotation"
        '
        'ToolBarButton15
        '
        Me.ToolBarButton15.ImageIndex = 14
        '
        'ToolBarButton16
        '
        Me.ToolBarButton16.ImageIndex = 15
        '
        'ToolBarButton17
        '
        Me.ToolBarButton17.ImageIndex = 16
        '
        'ToolBarButton18
        '
        Me.ToolBarButton18.ImageIndex = 17
        '
        'PanelTBimg
        '
        Me.PanelTBimg.BackColor = System.Drawing.SystemColors.Control
        Me.PanelTBimg.Location = New System.Drawing.Point(6, 2)
        Me.PanelTBimg.Name = "PanelTBimg"
        Me.PanelTBimg.Size = New System.Drawing.Size(235, 4)
        Me.PanelTBimg.TabIndex = 26
        '
        'CMnuHdFt
        '
        Me.CMnuHdFt.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHeader, Me.mnuFooter})
        '
        'mnuHeader
        '
        Me.mnuHeader.Index = 0
        Me.mnuHeader.Text = "header"
        '
        'mnuFooter
        '
        Me.mnuFooter.Index = 1
        Me.mnuFooter.Text = "footer"
        '
        'CMnuMirror
        '
        Me.CMnuMirror.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHorizontal, Me.mnuVertical})
        '
        'mnuHorizontal
        '
        Me.mnuHorizontal.Index = 0
        Me.mnuHorizontal.Text = "hori"
        '
        'mnuVertical
        '
        Me.mnuVertical.Index = 1
        Me.mnuVertical.Text = "verti"
        '
        'RecInfo
        '
        Me.RecInfo.BackColor = System.Drawing.Color.White
        Me.RecInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RecInfo.Location = New System.Drawing.Point(46, 288)
        Me.RecInfo.Name = "RecInfo"
        Me.RecInfo.Size = New System.Drawing.Size(175, 40)
        Me.RecInfo.TabIndex = 18
        '
        'PanEdit
        '
        Me.PanEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanEdit.Controls.Add(Me.BvBFixText)
        Me.PanEdit.Controls.Add(Me.EdF)
        Me.PanEdit.Controls.Add(Me.Panel1)
        Me.PanEdit.Controls.Add(Me.LitArr)
        Me.PanEdit.Controls.Add(Me.ToolBar1)
        Me.PanEdit.Controls.Add(Me.SttMov1)
        Me.PanEdit.Controls.Add(Me.SttMov0)
        Me.PanEdit.Controls.Add(Me.SttHelp)
        Me.PanEdit.Controls.Add(Me.CanE)
        Me.PanEdit.Controls.Add(Me.RecInfo)
        Me.PanEdit.Location = New System.Drawing.Point(8, 8)
        Me.PanEdit.Name = "PanEdit"
        Me.PanEdit.Size = New System.Drawing.Size(312, 360)
        Me.PanEdit.TabIndex = 27
        '
        'PanVect
        '
        Me.PanVect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanVect.Controls.Add(Me.VScrollVect)
        Me.PanVect.Controls.Add(Me.EditY)
        Me.PanVect.Controls.Add(Me.EditX)
        Me.PanVect.Controls.Add(Me.littleArrows2)
        Me.PanVect.Controls.Add(Me.littleArrows1)
        Me.PanVect.Controls.Add(Me.EdfTextM)
        Me.PanVect.Controls.Add(Me.CanVect)
        Me.PanVect.Controls.Add(Me.EdfPenSize)
        Me.PanVect.Controls.Add(Me.BvbOut)
        Me.PanVect.Controls.Add(Me.BvbIn)
        Me.PanVect.Controls.Add(Me.ChkBitmap)
        Me.PanVect.Controls.Add(Me.BvbVectFont)
        Me.PanVect.Controls.Add(Me.CanOutFill)
        Me.PanVect.Controls.Add(Me.CanInFill)
        Me.PanVect.Controls.Add(Me.Panel2)
        Me.PanVect.Controls.Add(Me.vTB)
        Me.PanVect.Location = New System.Drawing.Point(328, 104)
        Me.PanVect.Name = "PanVect"
        Me.PanVect.Size = New System.Drawing.Size(244, 408)
        Me.PanVect.TabIndex = 29
        Me.PanVect.Visible = False
        '
        'VScrollVect
        '
        Me.VScrollVect.Location = New System.Drawing.Point(224, 160)
        Me.VScrollVect.Name = "VScrollVect"
        Me.VScrollVect.Size = New System.Drawing.Size(16, 216)
        Me.VScrollVect.TabIndex = 43
        '
        'EditY
        '
        Me.EditY.Location = New System.Drawing.Point(160, 384)
        Me.EditY.Name = "EditY"
        Me.EditY.Size = New System.Drawing.Size(64, 16)
        Me.EditY.TabIndex = 42
        Me.EditY.Text = "Label2"
        '
        'EditX
        '
        Me.EditX.Location = New System.Drawing.Point(48, 384)
        Me.EditX.Name = "EditX"
        Me.EditX.Size = New System.Drawing.Size(64, 16)
        Me.EditX.TabIndex = 41
        Me.EditX.Text = "Label1"
        '
        'littleArrows2
        '
        Me.littleArrows2.LargeChange = 1
        Me.littleArrows2.Location = New System.Drawing.Point(120, 384)
        Me.littleArrows2.Maximum = 200
        Me.littleArrows2.Name = "littleArrows2"
        Me.littleArrows2.Size = New System.Drawing.Size(32, 16)
        Me.littleArrows2.TabIndex = 40
        '
        'littleArrows1
        '
        Me.littleArrows1.LargeChange = 1
        Me.littleArrows1.Location = New System.Drawing.Point(8, 384)
        Me.littleArrows1.Maximum = 200
        Me.littleArrows1.Name = "littleArrows1"
        Me.littleArrows1.Size = New System.Drawing.Size(32, 16)
        Me.littleArrows1.TabIndex = 39
        '
        'EdfTextM
        '
        Me.EdfTextM.Location = New System.Drawing.Point(8, 160)
        Me.EdfTextM.Multiline = True
        Me.EdfTextM.Name = "EdfTextM"
        Me.EdfTextM.Size = New System.Drawing.Size(200, 80)
        Me.EdfTextM.TabIndex = 38
        Me.EdfTextM.Text = "TextBox1"
        '
        'CanVect
        '
        Me.CanVect.Location = New System.Drawing.Point(8, 160)
        Me.CanVect.Name = "CanVect"
        Me.CanVect.Size = New System.Drawing.Size(210, 210)
        Me.CanVect.TabIndex = 36
        Me.CanVect.TabStop = False
        '
        'EdfPenSize
        '
        Me.EdfPenSize.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "12", "15", "20", "25", "30"})
        Me.EdfPenSize.Location = New System.Drawing.Point(144, 40)
        Me.EdfPenSize.Name = "EdfPenSize"
        Me.EdfPenSize.Size = New System.Drawing.Size(41, 21)
        Me.EdfPenSize.TabIndex = 35
        Me.EdfPenSize.Text = "111"
        '
        'BvbOut
        '
        Me.BvbOut.Image = CType(resources.GetObject("BvbOut.Image"), System.Drawing.Image)
        Me.BvbOut.Location = New System.Drawing.Point(120, 40)
        Me.BvbOut.Name = "BvbOut"
        Me.BvbOut.Size = New System.Drawing.Size(24, 20)
        Me.BvbOut.TabIndex = 34
        Me.BvbOut.TabStop = False
        '
        'BvbIn
        '
        Me.BvbIn.Image = CType(resources.GetObject("BvbIn.Image"), System.Drawing.Image)
        Me.BvbIn.Location = New System.Drawing.Point(8, 40)
        Me.BvbIn.Name = "BvbIn"
        Me.BvbIn.Size = New System.Drawing.Size(24, 20)
        Me.BvbIn.TabIndex = 33
        Me.BvbIn.TabStop = False
        Me.BvbIn.Tag = ""
        '
        'ChkBitmap
        '
        Me.ChkBitmap.Location = New System.Drawing.Point(120, 96)
        Me.ChkBitmap.Name = "ChkBitmap"
        Me.ChkBitmap.Size = New System.Drawing.Size(112, 24)
        Me.ChkBitmap.TabIndex = 32
        Me.ChkBitmap.Text = "CheckBox1"
        '
        'BvbVectFont
        '
        Me.BvbVectFont.Location = New System.Drawing.Point(120, 40)
        Me.BvbVectFont.Name = "BvbVectFont"
        Me.BvbVectFont.Size = New System.Drawing.Size(102, 23)
        Me.BvbVectFont.TabIndex = 31
        Me.BvbVectFont.Text = "Button1"
        Me.BvbVectFont.Visible = False
        '
        'CanOutFill
        '
        Me.CanOutFill.Location = New System.Drawing.Point(120, 60)
        Me.CanOutFill.Name = "CanOutFill"
        Me.CanOutFill.Size = New System.Drawing.Size(88, 88)
        Me.CanOutFill.TabIndex = 30
        Me.CanOutFill.TabStop = False
        '
        'CanInFill
        '
        Me.CanInFill.Location = New System.Drawing.Point(8, 60)
        Me.CanInFill.Name = "CanInFill"
        Me.CanInFill.Size = New System.Drawing.Size(88, 88)
        Me.CanInFill.TabIndex = 29
        Me.CanInFill.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(8, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(220, 4)
        Me.Panel2.TabIndex = 28
        '
        'vTB
        '
        Me.vTB.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton21, Me.ToolBarButton22, Me.ToolBarButton23, Me.ToolBarButton24, Me.ToolBarButton25, Me.ToolBarButton26, Me.ToolBarButton27, Me.ToolBarButton28})
        Me.vTB.ButtonSize = New System.Drawing.Size(33, 27)
        Me.vTB.Dock = System.Windows.Forms.DockStyle.None
        Me.vTB.DropDownArrows = True
        Me.vTB.ImageList = Me.ImageList1
        Me.vTB.Location = New System.Drawing.Point(8, 4)
        Me.vTB.Name = "vTB"
        Me.vTB.ShowToolTips = True
        Me.vTB.Size = New System.Drawing.Size(216, 33)
        Me.vTB.TabIndex = 27
        '
        'ToolBarButton21
        '
        Me.ToolBarButton21.ImageIndex = 8
        '
        'ToolBarButton22
        '
        Me.ToolBarButton22.ImageIndex = 22
        '
        'ToolBarButton23
        '
        Me.ToolBarButton23.ImageIndex = 23
        '
        'ToolBarButton24
        '
        Me.ToolBarButton24.ImageIndex = 24
        '
        'ToolBarButton25
        '
        Me.ToolBarButton25.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton26
        '
        Me.ToolBarButton26.ImageIndex = 25
        '
        'ToolBarButton27
        '
        Me.ToolBarButton27.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ToolBarButton28
        '
        Me.ToolBarButton28.ImageIndex = 0
        '
        'PanObj
        '
        Me.PanObj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanObj.Controls.Add(Me.PanelTBO)
        Me.PanObj.Controls.Add(Me.TBObj)
        Me.PanObj.Location = New System.Drawing.Point(328, 8)
        Me.PanObj.Name = "PanObj"
        Me.PanObj.Size = New System.Drawing.Size(114, 40)
        Me.PanObj.TabIndex = 30
        Me.PanObj.Visible = False
        '
        'PanImg
        '
        Me.PanImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanImg.Controls.Add(Me.PanelTBimg)
        Me.PanImg.Controls.Add(Me.TBImg)
        Me.PanImg.Location = New System.Drawing.Point(328, 56)
        Me.PanImg.Name = "PanImg"
        Me.PanImg.Size = New System.Drawing.Size(244, 40)
        Me.PanImg.TabIndex = 31
        Me.PanImg.Visible = False
        '
        'FrmEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(792, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanImg)
        Me.Controls.Add(Me.PanObj)
        Me.Controls.Add(Me.PanVect)
        Me.Controls.Add(Me.PanEdit)
        Me.Controls.Add(Me.Pub1)
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(800, 740)
        Me.Name = "FrmEdit"
        Me.Text = "DlgEdit"
        Me.PanEdit.ResumeLayout(False)
        Me.PanVect.ResumeLayout(False)
        Me.PanObj.ResumeLayout(False)
        Me.PanImg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
