<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmContrast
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CanPrev As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents CkBFilter0 As System.Windows.Forms.CheckBox
    Friend WithEvents CkBFilter1 As System.Windows.Forms.CheckBox
    Friend WithEvents CkBFilter2 As System.Windows.Forms.CheckBox
    Friend WithEvents CkBFilter3 As System.Windows.Forms.CheckBox
    Friend WithEvents CkBFilter4 As System.Windows.Forms.CheckBox
    Friend WithEvents CkBFilter5 As System.Windows.Forms.CheckBox
    Friend WithEvents pBar As System.Windows.Forms.ProgressBar
    Friend WithEvents TxtContrast As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TxtBright As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Cmd2 As System.Windows.Forms.Button
    Friend WithEvents PubUndo As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmContrast))
        Me.CanPrev = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PubUndo = New System.Windows.Forms.Button
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.TxtBright = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TxtContrast = New System.Windows.Forms.Label
        Me.CkBFilter5 = New System.Windows.Forms.CheckBox
        Me.CkBFilter4 = New System.Windows.Forms.CheckBox
        Me.CkBFilter3 = New System.Windows.Forms.CheckBox
        Me.CkBFilter2 = New System.Windows.Forms.CheckBox
        Me.CkBFilter1 = New System.Windows.Forms.CheckBox
        Me.CkBFilter0 = New System.Windows.Forms.CheckBox
        Me.TrackBar2 = New System.Windows.Forms.TrackBar
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.Cmd2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.pBar = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CanPrev
        '
        Me.CanPrev.BackColor = System.Drawing.Color.White
        Me.CanPrev.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev.Location = New System.Drawing.Point(8, 8)
        Me.CanPrev.Name = "CanPrev"
        Me.CanPrev.Size = New System.Drawing.Size(250, 250)
        Me.CanPrev.TabIndex = 0
        Me.CanPrev.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PubUndo)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.TxtBright)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.TxtContrast)
        Me.GroupBox1.Controls.Add(Me.CkBFilter5)
        Me.GroupBox1.Controls.Add(Me.CkBFilter4)
        Me.GroupBox1.Controls.Add(Me.CkBFilter3)
        Me.GroupBox1.Controls.Add(Me.CkBFilter2)
        Me.GroupBox1.Controls.Add(Me.CkBFilter1)
        Me.GroupBox1.Controls.Add(Me.CkBFilter0)
        Me.GroupBox1.Controls.Add(Me.TrackBar2)
        Me.GroupBox1.Controls.Add(Me.TrackBar1)
        Me.GroupBox1.Controls.Add(Me.Cmd2)
        Me.GroupBox1.Location = New System.Drawing.Point(272, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(144, 272)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'PubUndo
        '
        Me.PubUndo.Location = New System.Drawing.Point(16, 242)
        Me.PubUndo.Name = "PubUndo"
        Me.PubUndo.Size = New System.Drawing.Size(112, 23)
        Me.PubUndo.TabIndex = 1
        Me.PubUndo.Text = "Button2"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(44, 58)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        '
        'TxtBright
        '
        Me.TxtBright.Location = New System.Drawing.Point(66, 62)
        Me.TxtBright.Name = "TxtBright"
        Me.TxtBright.Size = New System.Drawing.Size(24, 13)
        Me.TxtBright.TabIndex = 12
        Me.TxtBright.Text = "0"
        Me.TxtBright.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(44, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'TxtContrast
        '
        Me.TxtContrast.Location = New System.Drawing.Point(66, 11)
        Me.TxtContrast.Name = "TxtContrast"
        Me.TxtContrast.Size = New System.Drawing.Size(24, 13)
        Me.TxtContrast.TabIndex = 10
        Me.TxtContrast.Text = "0"
        Me.TxtContrast.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CkBFilter5
        '
        Me.CkBFilter5.Location = New System.Drawing.Point(16, 192)
        Me.CkBFilter5.Name = "CkBFilter5"
        Me.CkBFilter5.Size = New System.Drawing.Size(110, 16)
        Me.CkBFilter5.TabIndex = 9
        Me.CkBFilter5.Text = "CheckBox4"
        '
        'CkBFilter4
        '
        Me.CkBFilter4.Location = New System.Drawing.Point(16, 176)
        Me.CkBFilter4.Name = "CkBFilter4"
        Me.CkBFilter4.Size = New System.Drawing.Size(110, 16)
        Me.CkBFilter4.TabIndex = 8
        Me.CkBFilter4.Text = "CheckBox3"
        '
        'CkBFilter3
        '
        Me.CkBFilter3.Location = New System.Drawing.Point(16, 160)
        Me.CkBFilter3.Name = "CkBFilter3"
        Me.CkBFilter3.Size = New System.Drawing.Size(104, 16)
        Me.CkBFilter3.TabIndex = 7
        Me.CkBFilter3.Text = "Relief"
        '
        'CkBFilter2
        '
        Me.CkBFilter2.Location = New System.Drawing.Point(16, 144)
        Me.CkBFilter2.Name = "CkBFilter2"
        Me.CkBFilter2.Size = New System.Drawing.Size(110, 16)
        Me.CkBFilter2.TabIndex = 6
        Me.CkBFilter2.Text = "CheckBox1"
        '
        'CkBFilter1
        '
        Me.CkBFilter1.Location = New System.Drawing.Point(16, 128)
        Me.CkBFilter1.Name = "CkBFilter1"
        Me.CkBFilter1.Size = New System.Drawing.Size(110, 16)
        Me.CkBFilter1.TabIndex = 5
        Me.CkBFilter1.Text = "CheckBox2"
        '
        'CkBFilter0
        '
        Me.CkBFilter0.Location = New System.Drawing.Point(16, 112)
        Me.CkBFilter0.Name = "CkBFilter0"
        Me.CkBFilter0.Size = New System.Drawing.Size(110, 16)
        Me.CkBFilter0.TabIndex = 4
        Me.CkBFilter0.Text = "CkBFilter0"
        '
        'TrackBar2
        '
        Me.TrackBar2.Location = New System.Drawing.Point(8, 74)
        Me.TrackBar2.Maximum = 50
        Me.TrackBar2.Minimum = -50
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(128, 42)
        Me.TrackBar2.TabIndex = 3
        Me.TrackBar2.TickFrequency = 5
        '
        'TrackBar1
        '
        Me.TrackBar1.Location = New System.Drawing.Point(8, 25)
        Me.TrackBar1.Maximum = 50
        Me.TrackBar1.Minimum = -50
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(128, 42)
        Me.TrackBar1.TabIndex = 2
        Me.TrackBar1.TickFrequency = 5
        '
        'Cmd2
        '
        Me.Cmd2.Location = New System.Drawing.Point(16, 214)
        Me.Cmd2.Name = "Cmd2"
        Me.Cmd2.Size = New System.Drawing.Size(112, 23)
        Me.Cmd2.TabIndex = 0
        Me.Cmd2.Text = "Button1"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(172, 288)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(90, 24)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Ok"
        '
        'pBar
        '
        Me.pBar.Location = New System.Drawing.Point(8, 258)
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(250, 16)
        Me.pBar.TabIndex = 3
        '
        'FrmContrast
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 317)
        Me.ControlBox = False
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CanPrev)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmContrast"
        Me.Text = "FrmContrast"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
