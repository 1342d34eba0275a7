<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmScale
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GrB1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents EdfScaleY As System.Windows.Forms.TextBox
    Friend WithEvents EdfScaleX As System.Windows.Forms.TextBox
    Friend WithEvents SttScaleY As System.Windows.Forms.Label
    Friend WithEvents SttScaleX As System.Windows.Forms.Label
    Friend WithEvents Canvas2 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SttLockedX As System.Windows.Forms.Label
    Friend WithEvents SttLockedY As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmScale))
        Me.GrB1 = New System.Windows.Forms.GroupBox
        Me.SttLockedY = New System.Windows.Forms.Label
        Me.SttLockedX = New System.Windows.Forms.Label
        Me.Canvas2 = New System.Windows.Forms.PictureBox
        Me.SttScaleX = New System.Windows.Forms.Label
        Me.SttScaleY = New System.Windows.Forms.Label
        Me.EdfScaleX = New System.Windows.Forms.TextBox
        Me.EdfScaleY = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.GrB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrB1
        '
        Me.GrB1.Controls.Add(Me.SttLockedY)
        Me.GrB1.Controls.Add(Me.SttLockedX)
        Me.GrB1.Controls.Add(Me.Canvas2)
        Me.GrB1.Controls.Add(Me.SttScaleX)
        Me.GrB1.Controls.Add(Me.SttScaleY)
        Me.GrB1.Controls.Add(Me.EdfScaleX)
        Me.GrB1.Controls.Add(Me.EdfScaleY)
        Me.GrB1.Controls.Add(Me.PictureBox1)
        Me.GrB1.Location = New System.Drawing.Point(8, 8)
        Me.GrB1.Name = "GrB1"
        Me.GrB1.Size = New System.Drawing.Size(265, 96)
        Me.GrB1.TabIndex = 0
        Me.GrB1.TabStop = False
        Me.GrB1.Text = "GroupBox1"
        '
        'SttLockedY
        '
        Me.SttLockedY.Location = New System.Drawing.Point(182, 56)
        Me.SttLockedY.Name = "SttLockedY"
        Me.SttLockedY.Size = New System.Drawing.Size(48, 24)
        Me.SttLockedY.TabIndex = 7
        '
        'SttLockedX
        '
        Me.SttLockedX.Location = New System.Drawing.Point(216, 28)
        Me.SttLockedX.Name = "SttLockedX"
        Me.SttLockedX.Size = New System.Drawing.Size(40, 24)
        Me.SttLockedX.TabIndex = 6
        '
        'Canvas2
        '
        Me.Canvas2.Image = CType(resources.GetObject("Canvas2.Image"), System.Drawing.Image)
        Me.Canvas2.Location = New System.Drawing.Point(184, 24)
        Me.Canvas2.Name = "Canvas2"
        Me.Canvas2.Size = New System.Drawing.Size(32, 24)
        Me.Canvas2.TabIndex = 5
        Me.Canvas2.TabStop = False
        '
        'SttScaleX
        '
        Me.SttScaleX.ForeColor = System.Drawing.Color.Blue
        Me.SttScaleX.Location = New System.Drawing.Point(56, 67)
        Me.SttScaleX.Name = "SttScaleX"
        Me.SttScaleX.Size = New System.Drawing.Size(72, 21)
        Me.SttScaleX.TabIndex = 4
        Me.SttScaleX.Text = "Label1"
        '
        'SttScaleY
        '
        Me.SttScaleY.ForeColor = System.Drawing.Color.Blue
        Me.SttScaleY.Location = New System.Drawing.Point(112, 27)
        Me.SttScaleY.Name = "SttScaleY"
        Me.SttScaleY.Size = New System.Drawing.Size(64, 24)
        Me.SttScaleY.TabIndex = 3
        Me.SttScaleY.Text = "100% max."
        '
        'EdfScaleX
        '
        Me.EdfScaleX.Location = New System.Drawing.Point(8, 64)
        Me.EdfScaleX.Name = "EdfScaleX"
        Me.EdfScaleX.Size = New System.Drawing.Size(48, 20)
        Me.EdfScaleX.TabIndex = 2
        Me.EdfScaleX.Text = ""
        '
        'EdfScaleY
        '
        Me.EdfScaleY.Location = New System.Drawing.Point(64, 24)
        Me.EdfScaleY.Name = "EdfScaleY"
        Me.EdfScaleY.Size = New System.Drawing.Size(48, 20)
        Me.EdfScaleY.TabIndex = 1
        Me.EdfScaleY.Text = "23232"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 20)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(96, 112)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Ok"
        '
        'FrmScale
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(282, 143)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GrB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmScale"
        Me.Text = "FrmScale"
        Me.GrB1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
