Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.CanM1 = New System.Windows.Forms.PictureBox
        Me.Contextmnu = New System.Windows.Forms.ContextMenu
        Me.mnuHEdit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuHLoadPic = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuHUndo = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuHcut = New System.Windows.Forms.MenuItem
        Me.mnuHCopy = New System.Windows.Forms.MenuItem
        Me.mnuHPaste = New System.Windows.Forms.MenuItem
        Me.mnuHClear = New System.Windows.Forms.MenuItem
        Me.CanM0 = New System.Windows.Forms.PictureBox
        Me.StTSeit1 = New System.Windows.Forms.Label
        Me.StTSeit0 = New System.Windows.Forms.Label
        Me.Rec0 = New System.Windows.Forms.Panel
        Me.Rec1 = New System.Windows.Forms.Panel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuImport = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.FileFormat1 = New System.Windows.Forms.MenuItem
        Me.FileFormat2 = New System.Windows.Forms.MenuItem
        Me.MacPC = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuPageSetup = New System.Windows.Forms.MenuItem
        Me.mnuPrint = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.mnuQuit = New System.Windows.Forms.MenuItem
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuUndo = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuCut = New System.Windows.Forms.MenuItem
        Me.mnuCopy = New System.Windows.Forms.MenuItem
        Me.mnuPaste = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnuPrefs = New System.Windows.Forms.MenuItem
        Me.mnuVue = New System.Windows.Forms.MenuItem
        Me.mnuNormal = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuA4Vue = New System.Windows.Forms.MenuItem
        Me.mnuGlobalVue = New System.Windows.Forms.MenuItem
        Me.mnuPrintVue = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.mnuTravail = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuAlbum = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog
        Me.CanPr = New System.Windows.Forms.PictureBox
        Me.EdFM = New System.Windows.Forms.RichTextBox
        Me.PrintDoc = New System.Drawing.Printing.PrintDocument
        Me.PageSetupDialog = New System.Windows.Forms.PageSetupDialog
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.MCIwave = New AxMCI.AxMMControl
        Me.TBmenu = New System.Windows.Forms.ToolBar
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton6 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton7 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton8 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton9 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton10 = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton11 = New System.Windows.Forms.ToolBarButton
        Me.ImgLstTB = New System.Windows.Forms.ImageList(Me.components)
        Me.PBoxTeoPopUp = New System.Windows.Forms.PictureBox
        Me.BvbLeftMin = New System.Windows.Forms.Button
        Me.BvbLeft = New System.Windows.Forms.Button
        Me.BvbEdit = New System.Windows.Forms.Button
        Me.BvbRight = New System.Windows.Forms.Button
        Me.BvbRightMax = New System.Windows.Forms.Button
        Me.PanMain = New System.Windows.Forms.Panel
        Me.BvbLaunchTeo = New System.Windows.Forms.Button
        CType(Me.MCIwave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'CanM1
        '
        Me.CanM1.BackColor = System.Drawing.Color.White
        Me.CanM1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanM1.ContextMenu = Me.Contextmnu
        Me.CanM1.Location = New System.Drawing.Point(192, 24)
        Me.CanM1.Name = "CanM1"
        Me.CanM1.Size = New System.Drawing.Size(128, 112)
        Me.CanM1.TabIndex = 15
        Me.CanM1.TabStop = False
        '
        'Contextmnu
        '
        Me.Contextmnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHEdit, Me.MenuItem2, Me.mnuHLoadPic, Me.MenuItem4, Me.mnuHUndo, Me.MenuItem10, Me.mnuHcut, Me.mnuHCopy, Me.mnuHPaste, Me.mnuHClear})
        '
        'mnuHEdit
        '
        Me.mnuHEdit.Index = 0
        Me.mnuHEdit.Text = "Edit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'mnuHLoadPic
        '
        Me.mnuHLoadPic.Index = 2
        Me.mnuHLoadPic.Text = "PictLoad"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 3
        Me.MenuItem4.Text = "-"
        '
        'mnuHUndo
        '
        Me.mnuHUndo.Index = 4
        Me.mnuHUndo.Text = "Undo"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.Text = "-"
        '
        'mnuHcut
        '
        Me.mnuHcut.Index = 6
        Me.mnuHcut.Text = "Cut"
        '
        'mnuHCopy
        '
        Me.mnuHCopy.Index = 7
        Me.mnuHCopy.Text = "Copy"
        '
        'mnuHPaste
        '
        Me.mnuHPaste.Index = 8
        Me.mnuHPaste.Text = "Paste"
        '
        'mnuHClear
        '
        Me.mnuHClear.Index = 9
        Me.mnuHClear.Text = "Clear"
        '
        'CanM0
        '
        Me.CanM0.BackColor = System.Drawing.Color.White
        Me.CanM0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanM0.ContextMenu = Me.Contextmnu
        Me.CanM0.Location = New System.Drawing.Point(8, 40)
        Me.CanM0.Name = "CanM0"
        Me.CanM0.Size = New System.Drawing.Size(152, 144)
        Me.CanM0.TabIndex = 14
        Me.CanM0.TabStop = False
        '
        'StTSeit1
        '
        Me.StTSeit1.Location = New System.Drawing.Point(168, 8)
        Me.StTSeit1.Name = "StTSeit1"
        Me.StTSeit1.Size = New System.Drawing.Size(57, 14)
        Me.StTSeit1.TabIndex = 13
        Me.StTSeit1.Text = "Label1"
        Me.StTSeit1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'StTSeit0
        '
        Me.StTSeit0.Location = New System.Drawing.Point(40, 8)
        Me.StTSeit0.Name = "StTSeit0"
        Me.StTSeit0.Size = New System.Drawing.Size(57, 14)
        Me.StTSeit0.TabIndex = 12
        Me.StTSeit0.Text = "Label1"
        Me.StTSeit0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Rec0
        '
        Me.Rec0.BackColor = System.Drawing.Color.Blue
        Me.Rec0.Location = New System.Drawing.Point(8, 40)
        Me.Rec0.Name = "Rec0"
        Me.Rec0.Size = New System.Drawing.Size(160, 160)
        Me.Rec0.TabIndex = 16
        '
        'Rec1
        '
        Me.Rec1.BackColor = System.Drawing.Color.Blue
        Me.Rec1.Location = New System.Drawing.Point(208, 24)
        Me.Rec1.Name = "Rec1"
        Me.Rec1.Size = New System.Drawing.Size(120, 128)
        Me.Rec1.TabIndex = 17
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuVue, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.MenuItem1, Me.mnuImport, Me.mnuExport, Me.MenuItem12, Me.mnuPageSetup, Me.mnuPrint, Me.MenuItem15, Me.mnuQuit})
        Me.mnuFile.Text = "&Fichier"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuNew.Text = "New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 1
        Me.mnuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpen.Text = "Open"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 2
        Me.mnuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSave.Text = "Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Index = 3
        Me.mnuSaveAs.Text = "Save as"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "-"
        '
        'mnuImport
        '
        Me.mnuImport.Index = 5
        Me.mnuImport.Text = "Import"
        '
        'mnuExport
        '
        Me.mnuExport.Index = 6
        Me.mnuExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.FileFormat1, Me.FileFormat2, Me.MacPC})
        Me.mnuExport.Text = "Export"
        '
        'FileFormat1
        '
        Me.FileFormat1.Index = 0
        Me.FileFormat1.Text = "Format 1"
        '
        'FileFormat2
        '
        Me.FileFormat2.Index = 1
        Me.FileFormat2.Text = "MiniBook (HTML)"
        '
        'MacPC
        '
        Me.MacPC.Index = 2
        Me.MacPC.Text = "MacPC"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 7
        Me.MenuItem12.Text = "-"
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Index = 8
        Me.mnuPageSetup.Text = "Page setup"
        '
        'mnuPrint
        '
        Me.mnuPrint.Index = 9
        Me.mnuPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuPrint.Text = "print"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 10
        Me.MenuItem15.Text = "-"
        '
        'mnuQuit
        '
        Me.mnuQuit.Index = 11
        Me.mnuQuit.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        Me.mnuQuit.Text = "Quit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUndo, Me.MenuItem13, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuClear, Me.MenuItem19, Me.mnuPrefs})
        Me.mnuEdit.Text = "Edit"
        '
        'mnuUndo
        '
        Me.mnuUndo.Index = 0
        Me.mnuUndo.Text = "Undo"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "-"
        '
        'mnuCut
        '
        Me.mnuCut.Index = 2
        Me.mnuCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuCut.Text = "Cut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 3
        Me.mnuCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuCopy.Text = "Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 4
        Me.mnuPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuPaste.Text = "Paste"
        '
        'mnuClear
        '
        Me.mnuClear.Index = 5
        Me.mnuClear.Text = "Clear"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 6
        Me.MenuItem19.Text = "-"
        '
        'mnuPrefs
        '
        Me.mnuPrefs.Index = 7
        Me.mnuPrefs.Text = "preferences"
        '
        'mnuVue
        '
        Me.mnuVue.Index = 2
        Me.mnuVue.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNormal, Me.MenuItem5, Me.mnuA4Vue, Me.mnuGlobalVue, Me.mnuPrintVue, Me.MenuItem3, Me.MenuItem25, Me.mnuTravail, Me.MenuItem6, Me.mnuAlbum, Me.MenuItem7})
        Me.mnuVue.Text = "Vue"
        '
        'mnuNormal
        '
        Me.mnuNormal.Index = 0
        Me.mnuNormal.Text = "normale"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'mnuA4Vue
        '
        Me.mnuA4Vue.Index = 2
        Me.mnuA4Vue.Text = "A4"
        '
        'mnuGlobalVue
        '
        Me.mnuGlobalVue.Index = 3
        Me.mnuGlobalVue.Text = "global"
        '
        'mnuPrintVue
        '
        Me.mnuPrintVue.Index = 4
        Me.mnuPrintVue.Text = "print"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.Text = "Animation"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 6
        Me.MenuItem25.Text = "-"
        '
        'mnuTravail
        '
        Me.mnuTravail.Index = 7
        Me.mnuTravail.Text = "edit"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 8
        Me.MenuItem6.Text = "-"
        '
        'mnuAlbum
        '
        Me.mnuAlbum.Index = 9
        Me.mnuAlbum.Text = "album"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 10
        Me.MenuItem7.Text = "Teo"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnuHelp.Text = "Aide"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "about"
        '
        'CanPr
        '
        Me.CanPr.BackColor = System.Drawing.Color.White
        Me.CanPr.Location = New System.Drawing.Point(30, 328)
        Me.CanPr.Name = "CanPr"
        Me.CanPr.TabIndex = 20
        Me.CanPr.TabStop = False
        Me.CanPr.Visible = False
        '
        'EdFM
        '
        Me.EdFM.BackColor = System.Drawing.SystemColors.Window
        Me.EdFM.Location = New System.Drawing.Point(50, 208)
        Me.EdFM.Name = "EdFM"
        Me.EdFM.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.EdFM.TabIndex = 21
        Me.EdFM.Text = "RichTextBox1"
        Me.EdFM.Visible = False
        '
        'PageSetupDialog
        '
        Me.PageSetupDialog.Document = Me.PrintDoc
        '
        'Timer1
        '
        Me.Timer1.Interval = 400
        '
        'PrintPreview
        '
        Me.PrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreview.Document = Me.PrintDoc
        Me.PrintPreview.Enabled = True
        Me.PrintPreview.Icon = CType(resources.GetObject("PrintPreview.Icon"), System.Drawing.Icon)
        Me.PrintPreview.Location = New System.Drawing.Point(132, 174)
        Me.PrintPreview.MinimumSize = New System.Drawing.Size(375, 250)
        Me.PrintPreview.Name = "PrintPreview"
        Me.PrintPreview.TransparencyKey = System.Drawing.Color.Empty
        Me.PrintPreview.Visible = False
        '
        'MCIwave
        '
        Me.MCIwave.Enabled = True
        Me.MCIwave.Location = New System.Drawing.Point(50, 304)
        Me.MCIwave.Name = "MCIwave"
        Me.MCIwave.OcxState = CType(resources.GetObject("MCIwave.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MCIwave.Size = New System.Drawing.Size(240, 32)
        Me.MCIwave.TabIndex = 27
        Me.MCIwave.Visible = False
        '
        'TBmenu
        '
        Me.TBmenu.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.ToolBarButton2, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton7, Me.ToolBarButton8, Me.ToolBarButton9, Me.ToolBarButton10, Me.ToolBarButton11})
        Me.TBmenu.ButtonSize = New System.Drawing.Size(48, 44)
        Me.TBmenu.DropDownArrows = True
        Me.TBmenu.ImageList = Me.ImgLstTB
        Me.TBmenu.Location = New System.Drawing.Point(0, 0)
        Me.TBmenu.Name = "TBmenu"
        Me.TBmenu.ShowToolTips = True
        Me.TBmenu.Size = New System.Drawing.Size(792, 50)
        Me.TBmenu.TabIndex = 28
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.ImageIndex = 0
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.ImageIndex = 1
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.ImageIndex = 2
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
        'ToolBarButton7
        '
        Me.ToolBarButton7.ImageIndex = 6
        '
        'ToolBarButton8
        '
        Me.ToolBarButton8.ImageIndex = 7
        '
        'ToolBarButton9
        '
        Me.ToolBarButton9.ImageIndex = 8
        '
        'ToolBarButton10
        '
        Me.ToolBarButton10.ImageIndex = 9
        '
        'ToolBarButton11
        '
        Me.ToolBarButton11.ImageIndex = 10
        '
        'ImgLstTB
        '
        Me.ImgLstTB.ImageSize = New System.Drawing.Size(37, 37)
        Me.ImgLstTB.ImageStream = CType(resources.GetObject("ImgLstTB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstTB.TransparentColor = System.Drawing.Color.Transparent
        '
        'PBoxTeoPopUp
        '
        Me.PBoxTeoPopUp.Image = CType(resources.GetObject("PBoxTeoPopUp.Image"), System.Drawing.Image)
        Me.PBoxTeoPopUp.Location = New System.Drawing.Point(264, 16)
        Me.PBoxTeoPopUp.Name = "PBoxTeoPopUp"
        Me.PBoxTeoPopUp.Size = New System.Drawing.Size(37, 74)
        Me.PBoxTeoPopUp.TabIndex = 29
        Me.PBoxTeoPopUp.TabStop = False
        Me.PBoxTeoPopUp.Visible = False
        '
        'BvbLeftMin
        '
        Me.BvbLeftMin.Image = CType(resources.GetObject("BvbLeftMin.Image"), System.Drawing.Image)
        Me.BvbLeftMin.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BvbLeftMin.Location = New System.Drawing.Point(96, 240)
        Me.BvbLeftMin.Name = "BvbLeftMin"
        Me.BvbLeftMin.Size = New System.Drawing.Size(48, 40)
        Me.BvbLeftMin.TabIndex = 30
        '
        'BvbLeft
        '
        Me.BvbLeft.Image = CType(resources.GetObject("BvbLeft.Image"), System.Drawing.Image)
        Me.BvbLeft.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BvbLeft.Location = New System.Drawing.Point(152, 240)
        Me.BvbLeft.Name = "BvbLeft"
        Me.BvbLeft.Size = New System.Drawing.Size(48, 40)
        Me.BvbLeft.TabIndex = 31
        '
        'BvbEdit
        '
        Me.BvbEdit.Image = CType(resources.GetObject("BvbEdit.Image"), System.Drawing.Image)
        Me.BvbEdit.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BvbEdit.Location = New System.Drawing.Point(208, 240)
        Me.BvbEdit.Name = "BvbEdit"
        Me.BvbEdit.Size = New System.Drawing.Size(48, 40)
        Me.BvbEdit.TabIndex = 32
        '
        'BvbRight
        '
        Me.BvbRight.Image = CType(resources.GetObject("BvbRight.Image"), System.Drawing.Image)
        Me.BvbRight.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BvbRight.Location = New System.Drawing.Point(264, 240)
        Me.BvbRight.Name = "BvbRight"
        Me.BvbRight.Size = New System.Drawing.Size(48, 40)
        Me.BvbRight.TabIndex = 33
        '
        'BvbRightMax
        '
        Me.BvbRightMax.Image = CType(resources.GetObject("BvbRightMax.Image"), System.Drawing.Image)
        Me.BvbRightMax.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BvbRightMax.Location = New System.Drawing.Point(320, 240)
        Me.BvbRightMax.Name = "BvbRightMax"
        Me.BvbRightMax.Size = New System.Drawing.Size(48, 40)
        Me.BvbRightMax.TabIndex = 34
        '
        'PanMain
        '
        Me.PanMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanMain.Controls.Add(Me.PBoxTeoPopUp)
        Me.PanMain.Controls.Add(Me.BvbLaunchTeo)
        Me.PanMain.Controls.Add(Me.CanM1)
        Me.PanMain.Controls.Add(Me.CanM0)
        Me.PanMain.Controls.Add(Me.BvbLeftMin)
        Me.PanMain.Controls.Add(Me.BvbEdit)
        Me.PanMain.Controls.Add(Me.BvbRight)
        Me.PanMain.Controls.Add(Me.BvbLeft)
        Me.PanMain.Controls.Add(Me.BvbRightMax)
        Me.PanMain.Controls.Add(Me.Rec0)
        Me.PanMain.Controls.Add(Me.StTSeit0)
        Me.PanMain.Controls.Add(Me.Rec1)
        Me.PanMain.Controls.Add(Me.StTSeit1)
        Me.PanMain.Location = New System.Drawing.Point(360, 72)
        Me.PanMain.Name = "PanMain"
        Me.PanMain.Size = New System.Drawing.Size(376, 296)
        Me.PanMain.TabIndex = 35
        '
        'BvbLaunchTeo
        '
        Me.BvbLaunchTeo.Location = New System.Drawing.Point(224, 2)
        Me.BvbLaunchTeo.Name = "BvbLaunchTeo"
        Me.BvbLaunchTeo.Size = New System.Drawing.Size(40, 22)
        Me.BvbLaunchTeo.TabIndex = 35
        Me.BvbLaunchTeo.Text = "TEO"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(792, 693)
        Me.Controls.Add(Me.TBmenu)
        Me.Controls.Add(Me.MCIwave)
        Me.Controls.Add(Me.EdFM)
        Me.Controls.Add(Me.CanPr)
        Me.Controls.Add(Me.PanMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(800, 740)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(400, 400)
        Me.Name = "Form1"
        Me.Text = "WinMB.exe"
        CType(Me.MCIwave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
