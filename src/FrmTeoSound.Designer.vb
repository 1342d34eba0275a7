Partial Public Class FrmTeoSound
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents CanSnd As System.Windows.Forms.PictureBox
    Friend WithEvents RecBox As System.Windows.Forms.PictureBox
    Friend WithEvents EdfSnd As System.Windows.Forms.RichTextBox
    Friend WithEvents ScbPicts As System.Windows.Forms.VScrollBar
    Friend WithEvents BvbFinito As System.Windows.Forms.Button
    Friend WithEvents BvbSteft As System.Windows.Forms.Button
    Friend WithEvents BvBNewSnd As System.Windows.Forms.Button
    Friend WithEvents PuBRecord As System.Windows.Forms.Button
    Friend WithEvents BvbPlay As System.Windows.Forms.Button
    Friend WithEvents BvbAllToun As System.Windows.Forms.Button
    Friend WithEvents PubLoad As System.Windows.Forms.Button
    Friend WithEvents PubCancel As System.Windows.Forms.Button
    Friend WithEvents BvbTeoPictLib As System.Windows.Forms.ComboBox
    Friend WithEvents CanTeoBiller As System.Windows.Forms.PictureBox
    Friend WithEvents DragBox As System.Windows.Forms.PictureBox
    Friend WithEvents ImgCorbeille As System.Windows.Forms.PictureBox
    Friend WithEvents ImgTeo As System.Windows.Forms.ImageList
    Friend WithEvents LabLib As System.Windows.Forms.Label
    Friend WithEvents BvbLibCreate As System.Windows.Forms.Button
    Friend WithEvents BvbLibRename As System.Windows.Forms.Button
    Friend WithEvents BvbLibDelete As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmTeoSound))
        Me.PubCancel = New System.Windows.Forms.Button()
        Me.CanSnd = New System.Windows.Forms.PictureBox()
        Me.CanTeoBiller = New System.Windows.Forms.PictureBox()
        Me.RecBox = New System.Windows.Forms.PictureBox()
        Me.EdfSnd = New System.Windows.Forms.RichTextBox()
        Me.ScbPicts = New System.Windows.Forms.VScrollBar()
        Me.BvbFinito = New System.Windows.Forms.Button()
        Me.BvbSteft = New System.Windows.Forms.Button()
        Me.ImgTeo = New System.Windows.Forms.ImageList(Me.components)
        Me.BvBNewSnd = New System.Windows.Forms.Button()
        Me.PubLoad = New System.Windows.Forms.Button()
        Me.PuBRecord = New System.Windows.Forms.Button()
        Me.BvbPlay = New System.Windows.Forms.Button()
        Me.BvbAllToun = New System.Windows.Forms.Button()
        Me.BvbTeoPictLib = New System.Windows.Forms.ComboBox()
        Me.DragBox = New System.Windows.Forms.PictureBox()
        Me.ImgCorbeille = New System.Windows.Forms.PictureBox()
        Me.LabLib = New System.Windows.Forms.Label()
        Me.BvbLibCreate = New System.Windows.Forms.Button()
        Me.BvbLibRename = New System.Windows.Forms.Button()
        Me.BvbLibDelete = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'PubCancel
        '
        Me.PubCancel.Location = New System.Drawing.Point(300, 680)
        Me.PubCancel.Name = "PubCancel"
        Me.PubCancel.Size = New System.Drawing.Size(200, 24)
        Me.PubCancel.TabIndex = 7
        Me.PubCancel.Text = "Ok"
        '
        'CanSnd
        '
        Me.CanSnd.Location = New System.Drawing.Point(32, 80)
        Me.CanSnd.Name = "CanSnd"
        Me.CanSnd.Size = New System.Drawing.Size(336, 430)
        Me.CanSnd.TabIndex = 12
        Me.CanSnd.TabStop = False
        '
        'CanTeoBiller
        '
        Me.CanTeoBiller.Location = New System.Drawing.Point(424, 80)
        Me.CanTeoBiller.Name = "CanTeoBiller"
        Me.CanTeoBiller.Size = New System.Drawing.Size(325, 408)
        Me.CanTeoBiller.TabIndex = 13
        Me.CanTeoBiller.TabStop = False
        '
        'RecBox
        '
        Me.RecBox.Image = CType(resources.GetObject("RecBox.Image"), System.Drawing.Image)
        Me.RecBox.Location = New System.Drawing.Point(89, 32)
        Me.RecBox.Name = "RecBox"
        Me.RecBox.Size = New System.Drawing.Size(12, 12)
        Me.RecBox.TabIndex = 16
        Me.RecBox.TabStop = False
        Me.RecBox.Visible = False
        '
        'EdfSnd
        '
        Me.EdfSnd.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(110, Byte))
        Me.EdfSnd.Enabled = False
        Me.EdfSnd.Location = New System.Drawing.Point(32, 520)
        Me.EdfSnd.Name = "EdfSnd"
        Me.EdfSnd.Size = New System.Drawing.Size(336, 96)
        Me.EdfSnd.TabIndex = 18
        Me.EdfSnd.Text = ""
        '
        'ScbPicts
        '
        Me.ScbPicts.LargeChange = 1
        Me.ScbPicts.Location = New System.Drawing.Point(744, 79)
        Me.ScbPicts.Maximum = 0
        Me.ScbPicts.Name = "ScbPicts"
        Me.ScbPicts.Size = New System.Drawing.Size(16, 407)
        Me.ScbPicts.TabIndex = 19
        '
        'BvbFinito
        '
        Me.BvbFinito.Location = New System.Drawing.Point(32, 616)
        Me.BvbFinito.Name = "BvbFinito"
        Me.BvbFinito.Size = New System.Drawing.Size(336, 23)
        Me.BvbFinito.TabIndex = 20
        Me.BvbFinito.Text = "Button1"
        Me.BvbFinito.Visible = False
        '
        'BvbSteft
        '
        Me.BvbSteft.ImageIndex = 2
        Me.BvbSteft.ImageList = Me.ImgTeo
        Me.BvbSteft.Location = New System.Drawing.Point(128, 24)
        Me.BvbSteft.Name = "BvbSteft"
        Me.BvbSteft.Size = New System.Drawing.Size(48, 48)
        Me.BvbSteft.TabIndex = 11
        '
        'ImgTeo
        '
        Me.ImgTeo.ImageSize = New System.Drawing.Size(37, 37)
        Me.ImgTeo.ImageStream = CType(resources.GetObject("ImgTeo.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTeo.TransparentColor = System.Drawing.Color.White
        '
        'BvBNewSnd
        '
        Me.BvBNewSnd.ImageIndex = 0
        Me.BvBNewSnd.ImageList = Me.ImgTeo
        Me.BvBNewSnd.Location = New System.Drawing.Point(32, 24)
        Me.BvBNewSnd.Name = "BvBNewSnd"
        Me.BvBNewSnd.Size = New System.Drawing.Size(48, 48)
        Me.BvBNewSnd.TabIndex = 10
        '
        'PubLoad
        '
        Me.PubLoad.BackColor = System.Drawing.Color.Transparent
        Me.PubLoad.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.PubLoad.ImageIndex = 5
        Me.PubLoad.ImageList = Me.ImgTeo
        Me.PubLoad.Location = New System.Drawing.Point(272, 24)
        Me.PubLoad.Name = "PubLoad"
        Me.PubLoad.Size = New System.Drawing.Size(48, 48)
        Me.PubLoad.TabIndex = 8
        '
        'PuBRecord
        '
        Me.PuBRecord.BackColor = System.Drawing.SystemColors.Control
        Me.PuBRecord.ImageIndex = 1
        Me.PuBRecord.ImageList = Me.ImgTeo
        Me.PuBRecord.Location = New System.Drawing.Point(80, 24)
        Me.PuBRecord.Name = "PuBRecord"
        Me.PuBRecord.Size = New System.Drawing.Size(48, 48)
        Me.PuBRecord.TabIndex = 6
        '
        'BvbPlay
        '
        Me.BvbPlay.ImageIndex = 3
        Me.BvbPlay.ImageList = Me.ImgTeo
        Me.BvbPlay.Location = New System.Drawing.Point(176, 24)
        Me.BvbPlay.Name = "BvbPlay"
        Me.BvbPlay.Size = New System.Drawing.Size(48, 48)
        Me.BvbPlay.TabIndex = 21
        '
        'BvbAllToun
        '
        Me.BvbAllToun.ImageIndex = 4
        Me.BvbAllToun.ImageList = Me.ImgTeo
        Me.BvbAllToun.Location = New System.Drawing.Point(224, 24)
        Me.BvbAllToun.Name = "BvbAllToun"
        Me.BvbAllToun.Size = New System.Drawing.Size(48, 48)
        Me.BvbAllToun.TabIndex = 22
        '
        'BvbTeoPictLib
        '
        Me.BvbTeoPictLib.Location = New System.Drawing.Point(424, 59)
        Me.BvbTeoPictLib.Name = "BvbTeoPictLib"
        Me.BvbTeoPictLib.Size = New System.Drawing.Size(256, 21)
        Me.BvbTeoPictLib.TabIndex = 24
        Me.BvbTeoPictLib.Text = "ComboBox1"
        '
        'DragBox
        '
        Me.DragBox.Location = New System.Drawing.Point(664, 600)
        Me.DragBox.Name = "DragBox"
        Me.DragBox.Size = New System.Drawing.Size(82, 82)
        Me.DragBox.TabIndex = 26
        Me.DragBox.TabStop = False
        Me.DragBox.Visible = False
        '
        'ImgCorbeille
        '
        Me.ImgCorbeille.Image = CType(resources.GetObject("ImgCorbeille.Image"), System.Drawing.Image)
        Me.ImgCorbeille.Location = New System.Drawing.Point(320, 24)
        Me.ImgCorbeille.Name = "ImgCorbeille"
        Me.ImgCorbeille.Size = New System.Drawing.Size(48, 48)
        Me.ImgCorbeille.TabIndex = 27
        Me.ImgCorbeille.TabStop = False
        '
        'LabLib
        '
        Me.LabLib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabLib.Location = New System.Drawing.Point(416, 32)
        Me.LabLib.Name = "LabLib"
        Me.LabLib.Size = New System.Drawing.Size(344, 16)
        Me.LabLib.TabIndex = 30
        Me.LabLib.Text = "Lib"
        Me.LabLib.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'BvbLibCreate
        '
        Me.BvbLibCreate.Location = New System.Drawing.Point(416, 520)
        Me.BvbLibCreate.Name = "BvbLibCreate"
        Me.BvbLibCreate.Size = New System.Drawing.Size(200, 22)
        Me.BvbLibCreate.TabIndex = 31
        Me.BvbLibCreate.Text = "Create"
        '
        'BvbLibRename
        '
        Me.BvbLibRename.Location = New System.Drawing.Point(416, 542)
        Me.BvbLibRename.Name = "BvbLibRename"
        Me.BvbLibRename.Size = New System.Drawing.Size(200, 22)
        Me.BvbLibRename.TabIndex = 32
        Me.BvbLibRename.Text = "Rename"
        '
        'BvbLibDelete
        '
        Me.BvbLibDelete.Location = New System.Drawing.Point(416, 564)
        Me.BvbLibDelete.Name = "BvbLibDelete"
        Me.BvbLibDelete.Size = New System.Drawing.Size(200, 22)
        Me.BvbLibDelete.TabIndex = 33
        Me.BvbLibDelete.Text = "Del"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(776, 648)
        Me.Panel1.TabIndex = 34
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(392, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 647)
        Me.Panel2.TabIndex = 35
        '
        'FrmTeoSound
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 693)
        Me.ControlBox = False
        Me.Controls.Add(Me.ImgCorbeille)
        Me.Controls.Add(Me.DragBox)
        Me.Controls.Add(Me.PubLoad)
        Me.Controls.Add(Me.BvbAllToun)
        Me.Controls.Add(Me.BvbPlay)
        Me.Controls.Add(Me.BvbSteft)
        Me.Controls.Add(Me.BvbTeoPictLib)
        Me.Controls.Add(Me.BvbFinito)
        Me.Controls.Add(Me.ScbPicts)
        Me.Controls.Add(Me.EdfSnd)
        Me.Controls.Add(Me.RecBox)
        Me.Controls.Add(Me.CanTeoBiller)
        Me.Controls.Add(Me.CanSnd)
        Me.Controls.Add(Me.PubCancel)
        Me.Controls.Add(Me.PuBRecord)
        Me.Controls.Add(Me.BvBNewSnd)
        Me.Controls.Add(Me.LabLib)
        Me.Controls.Add(Me.BvbLibDelete)
        Me.Controls.Add(Me.BvbLibRename)
        Me.Controls.Add(Me.BvbLibCreate)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximumSize = New System.Drawing.Size(800, 740)
        Me.Name = "FrmTeoSound"
        Me.Text = "FrmTeoSound"
        Me.ResumeLayout(False)

    End Sub

End Class
