<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRotate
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
    Friend WithEvents CanPrev As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Canvas2 As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Friend WithEvents TxtAngle As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmRotate))
        Me.cmd2 = New System.Windows.Forms.Button
        Me.CanPrev = New System.Windows.Forms.PictureBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Canvas2 = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TxtAngle = New System.Windows.Forms.Label
        Me.VScroll1 = New System.Windows.Forms.VScrollBar
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.CmdUndo = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmd2
        '
        Me.cmd2.Location = New System.Drawing.Point(288, 176)
        Me.cmd2.Name = "cmd2"
        Me.cmd2.Size = New System.Drawing.Size(96, 24)
        Me.cmd2.TabIndex = 0
        Me.cmd2.Text = "Redraw"
        '
        'CanPrev
        '
        Me.CanPrev.BackColor = System.Drawing.Color.White
        Me.CanPrev.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev.Location = New System.Drawing.Point(8, 8)
        Me.CanPrev.Name = "CanPrev"
        Me.CanPrev.Size = New System.Drawing.Size(250, 250)
        Me.CanPrev.TabIndex = 1
        Me.CanPrev.TabStop = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(159, 266)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 24)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Ok"
        '
        'Canvas2
        '
        Me.Canvas2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Canvas2.Image = CType(resources.GetObject("Canvas2.Image"), System.Drawing.Image)
        Me.Canvas2.Location = New System.Drawing.Point(288, 16)
        Me.Canvas2.Name = "Canvas2"
        Me.Canvas2.Size = New System.Drawing.Size(96, 88)
        Me.Canvas2.TabIndex = 4
        Me.Canvas2.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtAngle)
        Me.GroupBox1.Controls.Add(Me.VScroll1)
        Me.GroupBox1.Controls.Add(Me.TrackBar1)
        Me.GroupBox1.Controls.Add(Me.CmdUndo)
        Me.GroupBox1.Location = New System.Drawing.Point(272, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(124, 256)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'TxtAngle
        '
        Me.TxtAngle.Location = New System.Drawing.Point(48, 108)
        Me.TxtAngle.Name = "TxtAngle"
        Me.TxtAngle.Size = New System.Drawing.Size(40, 24)
        Me.TxtAngle.TabIndex = 3
        Me.TxtAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'VScroll1
        '
        Me.VScroll1.Location = New System.Drawing.Point(96, 104)
        Me.VScroll1.Maximum = 360
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(16, 24)
        Me.VScroll1.TabIndex = 2
        '
        'TrackBar1
        '
        Me.TrackBar1.LargeChange = 30
        Me.TrackBar1.Location = New System.Drawing.Point(8, 128)
        Me.TrackBar1.Maximum = 360
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.TabIndex = 1
        Me.TrackBar1.TickFrequency = 30
        '
        'CmdUndo
        '
        Me.CmdUndo.Location = New System.Drawing.Point(16, 224)
        Me.CmdUndo.Name = "CmdUndo"
        Me.CmdUndo.Size = New System.Drawing.Size(96, 23)
        Me.CmdUndo.TabIndex = 0
        Me.CmdUndo.Text = "Undo"
        '
        'FrmRotate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.Canvas2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.CanPrev)
        Me.Controls.Add(Me.cmd2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmRotate"
        Me.Text = "Rotation"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmd2 As System.Windows.Forms.Button
    Friend WithEvents CmdUndo As System.Windows.Forms.Button
End Class
