Option Strict Off
Option Explicit On
Partial Class FrmBitmap
	Inherits System.Windows.Forms.Form

    'Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Friend WithEvents CanBit As System.Windows.Forms.PictureBox
    Friend WithEvents ScBH As System.Windows.Forms.HScrollBar
    Friend WithEvents ScBV As System.Windows.Forms.VScrollBar
    Friend WithEvents PushOk As System.Windows.Forms.Button
    Friend WithEvents TBbitmap As System.Windows.Forms.ToolBar
    Friend WithEvents ImgList As System.Windows.Forms.ImageList
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton9 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton11 As System.Windows.Forms.ToolBarButton
    Friend WithEvents PanelTB As System.Windows.Forms.Panel
    Friend WithEvents BvBUndo As System.Windows.Forms.Button
    Friend WithEvents BvBRedo As System.Windows.Forms.Button
    Friend WithEvents CanOut As System.Windows.Forms.PictureBox
    Friend WithEvents CanOutFill As System.Windows.Forms.PictureBox
    Friend WithEvents CanInFill As System.Windows.Forms.PictureBox
    Friend WithEvents CanIn As System.Windows.Forms.PictureBox
    Friend WithEvents CanFillFill As System.Windows.Forms.PictureBox
    Friend WithEvents CanFill As System.Windows.Forms.PictureBox
    Friend WithEvents BvbBitText As System.Windows.Forms.Button
    Friend WithEvents WstBitmap As System.Windows.Forms.RichTextBox
    Friend WithEvents CMPensize As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuPS0 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPS6 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BvbPlus As System.Windows.Forms.Button
    Friend WithEvents BvbMinus As System.Windows.Forms.Button
    Friend WithEvents SttZoom As System.Windows.Forms.Label
    Friend WithEvents PanBitmap As System.Windows.Forms.Panel
    Friend WithEvents GrpTools As System.Windows.Forms.GroupBox
    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmBitmap))
        Me.CanBit = New System.Windows.Forms.PictureBox
        Me.ScBH = New System.Windows.Forms.HScrollBar
        Me.ScBV = New System.Windows.Forms.VScrollBar
        Me.PushOk = New System.Windows.Forms.Button
        Me.TBbitmap = New System.Windows.Forms.ToolBar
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
        Me.ImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelTB = New System.Windows.Forms.Panel
        Me.BvBUndo = New System.Windows.Forms.Button
        Me.BvBRedo = New System.Windows.Forms.Button
        Me.CanOut = New System.Windows.Forms.PictureBox
        Me.CMPensize = New System.Windows.Forms.ContextMenu
        Me.mnuPS0 = New System.Windows.Forms.MenuItem
        Me.mnuPS1 = New System.Windows.Forms.MenuItem
        Me.mnuPS2 = New System.Windows.Forms.MenuItem
        Me.mnuPS3 = New System.Windows.Forms.MenuItem
        Me.mnuPS4 = New System.Windows.Forms.MenuItem
        Me.mnuPS5 = New System.Windows.Forms.MenuItem
        Me.mnuPS6 = New System.Windows.Forms.MenuItem
        Me.mnuPS7 = New System.Windows.Forms.MenuItem
        Me.mnuPS8 = New System.Windows.Forms.MenuItem
        Me.mnuPS9 = New System.Windows.Forms.MenuItem
        Me.mnuPS10 = New System.Windows.Forms.MenuItem
        Me.mnuPS11 = New System.Windows.Forms.MenuItem
        Me.mnuPS12 = New System.Windows.Forms.MenuItem
        Me.mnuPS13 = New System.Windows.Forms.MenuItem
        Me.mnuPS14 = New System.Windows.Forms.MenuItem
        Me.CanOutFill = New System.Windows.Forms.PictureBox
        Me.CanInFill = New System.Windows.Forms.PictureBox
        Me.CanIn = New System.Windows.Forms.PictureBox
        Me.CanFillFill = New System.Windows.Forms.PictureBox
        Me.CanFill = New System.Windows.Forms.PictureBox
        Me.BvbBitText = New System.Windows.Forms.Button
        Me.WstBitmap = New System.Windows.Forms.RichTextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BvbPlus = New System.Windows.Forms.Button
        Me.BvbMinus = New System.Windows.Forms.Button
        Me.SttZoom = New System.Windows.Forms.Label
        Me.PanBitmap = New System.Windows.Forms.Panel
        Me.GrpTools = New System.Windows.Forms.GroupBox
        Me.PanBitmap.SuspendLayout()
        Me.GrpTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'CanBit
        '
        Me.CanBit.BackColor = System.Drawing.Color.White
        Me.CanBit.Location = New System.Drawing.Point(0, 0)
        Me.CanBit.Name = "CanBit"
        Me.CanBit.Size = New System.Drawing.Size(216, 232)
        Me.CanBit.TabIndex = 0
        Me.CanBit.TabStop = False
        '
        'ScBH
        '
        Me.ScBH.Location = New System.Drawing.Point(0, 232)
        Me.ScBH.Name = "ScBH"
        Me.ScBH.Size = New System.Drawing.Size(216, 16)
        Me.ScBH.TabIndex = 1
        '
        'ScBV
        '
        Me.ScBV.Location = New System.Drawing.Point(216, 0)
        Me.ScBV.Name = "ScBV"
        Me.ScBV.Size = New System.Drawing.Size(16, 232)
        Me.ScBV.TabIndex = 2
        '
        'PushOk
        '
        Me.PushOk.Location = New System.Drawing.Point(300, 680)
        Me.PushOk.Name = "PushOk"
        Me.PushOk.Size = New System.Drawing.Size(200, 24)
        Me.PushOk.TabIndex = 3
        Me.PushOk.Text = "Ok"
        '
        'TBbitmap
        '
        Me.TBbitmap.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton1, Me.ToolBarButton2, Me.ToolBarButton3, Me.ToolBarButton4, Me.ToolBarButton5, Me.ToolBarButton6, Me.ToolBarButton7, Me.ToolBarButton8, Me.ToolBarButton9, Me.ToolBarButton10, Me.ToolBarButton11})
        Me.TBbitmap.ButtonSize = New System.Drawing.Size(33, 27)
        Me.TBbitmap.Dock = System.Windows.Forms.DockStyle.None
        Me.TBbitmap.DropDownArrows = True
        Me.TBbitmap.ImageList = Me.ImgList
        Me.TBbitmap.Location = New System.Drawing.Point(7, 8)
        Me.TBbitmap.Name = "TBbitmap"
        Me.TBbitmap.ShowToolTips = True
        Me.TBbitmap.Size = New System.Drawing.Size(200, 60)
        Me.TBbitmap.TabIndex = 15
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
        'ImgList
        '
        Me.ImgList.ImageSize = New System.Drawing.Size(24, 20)
        Me.ImgList.ImageStream = CType(resources.GetObject("ImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList.TransparentColor = System.Drawing.Color.White
        '
        'PanelTB
        '
        Me.PanelTB.Location = New System.Drawing.Point(6, 8)
        Me.PanelTB.Name = "PanelTB"
        Me.PanelTB.Size = New System.Drawing.Size(200, 4)
        Me.PanelTB.TabIndex = 16
        '
        'BvBUndo
        '
        Me.BvBUndo.Location = New System.Drawing.Point(7, 106)
        Me.BvBUndo.Name = "BvBUndo"
        Me.BvBUndo.Size = New System.Drawing.Size(100, 24)
        Me.BvBUndo.TabIndex = 17
        Me.BvBUndo.Text = "Button1"
        '
        'BvBRedo
        '
        Me.BvBRedo.Location = New System.Drawing.Point(106, 106)
        Me.BvBRedo.Name = "BvBRedo"
        Me.BvBRedo.Size = New System.Drawing.Size(100, 24)
        Me.BvBRedo.TabIndex = 18
        Me.BvBRedo.Text = "Button2"
        '
        'CanOut
        '
        Me.CanOut.ContextMenu = Me.CMPensize
        Me.CanOut.Image = CType(resources.GetObject("CanOut.Image"), System.Drawing.Image)
        Me.CanOut.Location = New System.Drawing.Point(7, 137)
        Me.CanOut.Name = "CanOut"
        Me.CanOut.Size = New System.Drawing.Size(24, 20)
        Me.CanOut.TabIndex = 19
        Me.CanOut.TabStop = False
        '
        'CMPensize
        '
        Me.CMPensize.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPS0, Me.mnuPS1, Me.mnuPS2, Me.mnuPS3, Me.mnuPS4, Me.mnuPS5, Me.mnuPS6, Me.mnuPS7, Me.mnuPS8, Me.mnuPS9, Me.mnuPS10, Me.mnuPS11, Me.mnuPS12, Me.mnuPS13, Me.mnuPS14})
        '
        'mnuPS0
        '
        Me.mnuPS0.Index = 0
        Me.mnuPS0.Text = "0"
        '
        'mnuPS1
        '
        Me.mnuPS1.Index = 1
        Me.mnuPS1.Text = "1"
        '
        'mnuPS2
        '
        Me.mnuPS2.Index = 2
        Me.mnuPS2.Text = "2"
        '
        'mnuPS3
        '
        Me.mnuPS3.Index = 3
        Me.mnuPS3.Text = "3"
        '
        'mnuPS4
        '
        Me.mnuPS4.Index = 4
        Me.mnuPS4.Text = "4"
        '
        'mnuPS5
        '
        Me.mnuPS5.Index = 5
        Me.mnuPS5.Text = "5"
        '
        'mnuPS6
        '
        Me.mnuPS6.Index = 6
        Me.mnuPS6.Text = "6"
        '
        'mnuPS7
        '
        Me.mnuPS7.Index = 7
        Me.mnuPS7.Text = "7"
        '
        'mnuPS8
        '
        Me.mnuPS8.Index = 8
        Me.mnuPS8.Text = "8"
        '
        'mnuPS9
        '
        Me.mnuPS9.Index = 9
        Me.mnuPS9.Text = "9"
        '
        'mnuPS10
        '
        Me.mnuPS10.Index = 10
        Me.mnuPS10.Text = "10"
        '
        'mnuPS11
        '
        Me.mnuPS11.Index = 11
        Me.mnuPS11.Text = "15"
        '
        'mnuPS12
        '
        Me.mnuPS12.Index = 12
        Me.mnuPS12.Text = "20"
        '
        'mnuPS13
        '
        Me.mnuPS13.Index = 13
        Me.mnuPS13.Text = "25"
        '
        'mnuPS14
        '
        Me.mnuPS14.Index = 14
        Me.mnuPS14.Text = "30"
        '
        'CanOutFill
        '
        Me.CanOutFill.BackColor = System.Drawing.Color.White
        Me.CanOutFill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanOutFill.Location = New System.Drawing.Point(7, 157)
        Me.CanOutFill.Name = "CanOutFill"
        Me.CanOutFill.Size = New System.Drawing.Size(90, 90)
        Me.CanOutFill.TabIndex = 20
        Me.CanOutFill.TabStop = False
        '
        'CanInFill
        '
        Me.CanInFill.BackColor = System.Drawing.Color.White
        Me.CanInFill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanInFill.Location = New System.Drawing.Point(112, 157)
        Me.CanInFill.Name = "CanInFill"
        Me.CanInFill.Size = New System.Drawing.Size(90, 90)
        Me.CanInFill.TabIndex = 22
        Me.CanInFill.TabStop = False
        '
        'CanIn
        '
        Me.CanIn.Image = CType(resources.GetObject("CanIn.Image"), System.Drawing.Image)
        Me.CanIn.Location = New System.Drawing.Point(112, 137)
        Me.CanIn.Name = "CanIn"
        Me.CanIn.Size = New System.Drawing.Size(24, 20)
        Me.CanIn.TabIndex = 21
        Me.CanIn.TabStop = False
        '
        'CanFillFill
        '
        Me.CanFillFill.BackColor = System.Drawing.Color.White
        Me.CanFillFill.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanFillFill.Location = New System.Drawing.Point(7, 274)
        Me.CanFillFill.Name = "CanFillFill"
        Me.CanFillFill.Size = New System.Drawing.Size(90, 90)
        Me.CanFillFill.TabIndex = 26
        Me.CanFillFill.TabStop = False
        '
        'CanFill
        '
        Me.CanFill.Image = CType(resources.GetObject("CanFill.Image"), System.Drawing.Image)
        Me.CanFill.Location = New System.Drawing.Point(7, 254)
        Me.CanFill.Name = "CanFill"
        Me.CanFill.Size = New System.Drawing.Size(24, 20)
        Me.CanFill.TabIndex = 25
        Me.CanFill.TabStop = False
        '
        'BvbBitText
        '
        Me.BvbBitText.Location = New System.Drawing.Point(104, 240)
        Me.BvbBitText.Name = "BvbBitText"
        Me.BvbBitText.Size = New System.Drawing.Size(100, 24)
        Me.BvbBitText.TabIndex = 28
        Me.BvbBitText.Text = "Button1"
        Me.BvbBitText.Visible = False
        '
        'WstBitmap
        '
        Me.WstBitmap.Location = New System.Drawing.Point(24, 16)
        Me.WstBitmap.Name = "WstBitmap"
        Me.WstBitmap.Size = New System.Drawing.Size(128, 72)
        Me.WstBitmap.TabIndex = 29
        Me.WstBitmap.Text = "RichTextBox1"
        Me.WstBitmap.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'BvbPlus
        '
        Me.BvbPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BvbPlus.Image = CType(resources.GetObject("BvbPlus.Image"), System.Drawing.Image)
        Me.BvbPlus.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbPlus.Location = New System.Drawing.Point(7, 72)
        Me.BvbPlus.Name = "BvbPlus"
        Me.BvbPlus.Size = New System.Drawing.Size(32, 27)
        Me.BvbPlus.TabIndex = 30
        '
        'BvbMinus
        '
        Me.BvbMinus.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BvbMinus.Image = CType(resources.GetObject("BvbMinus.Image"), System.Drawing.Image)
        Me.BvbMinus.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbMinus.Location = New System.Drawing.Point(72, 72)
        Me.BvbMinus.Name = "BvbMinus"
        Me.BvbMinus.Size = New System.Drawing.Size(32, 27)
        Me.BvbMinus.TabIndex = 31
        '
        'SttZoom
        '
        Me.SttZoom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SttZoom.Location = New System.Drawing.Point(40, 72)
        Me.SttZoom.Name = "SttZoom"
        Me.SttZoom.Size = New System.Drawing.Size(30, 16)
        Me.SttZoom.TabIndex = 32
        Me.SttZoom.Text = "x 1"
        Me.SttZoom.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanBitmap
        '
        Me.PanBitmap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanBitmap.Controls.Add(Me.WstBitmap)
        Me.PanBitmap.Controls.Add(Me.ScBV)
        Me.PanBitmap.Controls.Add(Me.CanBit)
        Me.PanBitmap.Controls.Add(Me.ScBH)
        Me.PanBitmap.Location = New System.Drawing.Point(8, 8)
        Me.PanBitmap.Name = "PanBitmap"
        Me.PanBitmap.Size = New System.Drawing.Size(234, 248)
        Me.PanBitmap.TabIndex = 35
        '
        'GrpTools
        '
        Me.GrpTools.Controls.Add(Me.PanelTB)
        Me.GrpTools.Controls.Add(Me.TBbitmap)
        Me.GrpTools.Controls.Add(Me.BvbPlus)
        Me.GrpTools.Controls.Add(Me.SttZoom)
        Me.GrpTools.Controls.Add(Me.CanOutFill)
        Me.GrpTools.Controls.Add(Me.CanInFill)
        Me.GrpTools.Controls.Add(Me.CanIn)
        Me.GrpTools.Controls.Add(Me.CanFillFill)
        Me.GrpTools.Controls.Add(Me.CanFill)
        Me.GrpTools.Controls.Add(Me.BvbMinus)
        Me.GrpTools.Controls.Add(Me.BvBUndo)
        Me.GrpTools.Controls.Add(Me.BvBRedo)
        Me.GrpTools.Controls.Add(Me.CanOut)
        Me.GrpTools.Location = New System.Drawing.Point(288, 0)
        Me.GrpTools.Name = "GrpTools"
        Me.GrpTools.Size = New System.Drawing.Size(216, 376)
        Me.GrpTools.TabIndex = 36
        Me.GrpTools.TabStop = False
        '
        'FrmBitmap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(794, 715)
        Me.ControlBox = False
        Me.Controls.Add(Me.BvbBitText)
        Me.Controls.Add(Me.GrpTools)
        Me.Controls.Add(Me.PanBitmap)
        Me.Controls.Add(Me.PushOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmBitmap"
        Me.Text = "FrmBitmap"
        Me.PanBitmap.ResumeLayout(False)
        Me.GrpTools.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
