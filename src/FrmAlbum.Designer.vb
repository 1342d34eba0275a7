<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAlbum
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

    Friend WithEvents Rec0 As System.Windows.Forms.Panel
    Friend WithEvents CanA0 As System.Windows.Forms.PictureBox
    Friend WithEvents StTPage0 As System.Windows.Forms.Label
    Friend WithEvents StTPage1 As System.Windows.Forms.Label
    Friend WithEvents CanA1 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec1 As System.Windows.Forms.Panel
    Friend WithEvents StTPage3 As System.Windows.Forms.Label
    Friend WithEvents CanA3 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec3 As System.Windows.Forms.Panel
    Friend WithEvents StTPage2 As System.Windows.Forms.Label
    Friend WithEvents CanA2 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec2 As System.Windows.Forms.Panel
    Friend WithEvents StTPage7 As System.Windows.Forms.Label
    Friend WithEvents CanA7 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec7 As System.Windows.Forms.Panel
    Friend WithEvents StTPage6 As System.Windows.Forms.Label
    Friend WithEvents CanA6 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec6 As System.Windows.Forms.Panel
    Friend WithEvents StTPage5 As System.Windows.Forms.Label
    Friend WithEvents CanA5 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec5 As System.Windows.Forms.Panel
    Friend WithEvents StTPage4 As System.Windows.Forms.Label
    Friend WithEvents CanA4 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec4 As System.Windows.Forms.Panel
    Friend WithEvents StTPage11 As System.Windows.Forms.Label
    Friend WithEvents CanA11 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec11 As System.Windows.Forms.Panel
    Friend WithEvents StTPage10 As System.Windows.Forms.Label
    Friend WithEvents CanA10 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec10 As System.Windows.Forms.Panel
    Friend WithEvents StTPage9 As System.Windows.Forms.Label
    Friend WithEvents CanA9 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec9 As System.Windows.Forms.Panel
    Friend WithEvents StTPage8 As System.Windows.Forms.Label
    Friend WithEvents CanA8 As System.Windows.Forms.PictureBox
    Friend WithEvents Rec8 As System.Windows.Forms.Panel
    Friend WithEvents FNames As System.Windows.Forms.ComboBox
    Friend WithEvents ScB As System.Windows.Forms.HScrollBar
    Friend WithEvents GrB1 As System.Windows.Forms.GroupBox
    Friend WithEvents CkBNoCopy As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GrB1 = New System.Windows.Forms.GroupBox()
        Me.StTPage11 = New System.Windows.Forms.Label()
        Me.CanA11 = New System.Windows.Forms.PictureBox()
        Me.Rec11 = New System.Windows.Forms.Panel()
        Me.StTPage10 = New System.Windows.Forms.Label()
        Me.CanA10 = New System.Windows.Forms.PictureBox()
        Me.Rec10 = New System.Windows.Forms.Panel()
        Me.StTPage9 = New System.Windows.Forms.Label()
        Me.CanA9 = New System.Windows.Forms.PictureBox()
        Me.Rec9 = New System.Windows.Forms.Panel()
        Me.StTPage8 = New System.Windows.Forms.Label()
        Me.CanA8 = New System.Windows.Forms.PictureBox()
        Me.Rec8 = New System.Windows.Forms.Panel()
        Me.StTPage7 = New System.Windows.Forms.Label()
        Me.CanA7 = New System.Windows.Forms.PictureBox()
        Me.Rec7 = New System.Windows.Forms.Panel()
        Me.StTPage6 = New System.Windows.Forms.Label()
        Me.CanA6 = New System.Windows.Forms.PictureBox()
        Me.Rec6 = New System.Windows.Forms.Panel()
        Me.StTPage5 = New System.Windows.Forms.Label()
        Me.CanA5 = New System.Windows.Forms.PictureBox()
        Me.Rec5 = New System.Windows.Forms.Panel()
        Me.StTPage4 = New System.Windows.Forms.Label()
        Me.CanA4 = New System.Windows.Forms.PictureBox()
        Me.Rec4 = New System.Windows.Forms.Panel()
        Me.StTPage3 = New System.Windows.Forms.Label()
        Me.CanA3 = New System.Windows.Forms.PictureBox()
        Me.Rec3 = New System.Windows.Forms.Panel()
        Me.StTPage2 = New System.Windows.Forms.Label()
        Me.CanA2 = New System.Windows.Forms.PictureBox()
        Me.Rec2 = New System.Windows.Forms.Panel()
        Me.StTPage1 = New System.Windows.Forms.Label()
        Me.CanA1 = New System.Windows.Forms.PictureBox()
        Me.Rec1 = New System.Windows.Forms.Panel()
        Me.StTPage0 = New System.Windows.Forms.Label()
        Me.CanA0 = New System.Windows.Forms.PictureBox()
        Me.Rec0 = New System.Windows.Forms.Panel()
        Me.FNames = New System.Windows.Forms.ComboBox()
        Me.CkBNoCopy = New System.Windows.Forms.CheckBox()
        Me.ScB = New System.Windows.Forms.HScrollBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GrB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrB1
        '
        Me.GrB1.Controls.Add(Me.StTPage11)
        Me.GrB1.Controls.Add(Me.CanA11)
        Me.GrB1.Controls.Add(Me.Rec11)
        Me.GrB1.Controls.Add(Me.StTPage10)
        Me.GrB1.Controls.Add(Me.CanA10)
        Me.GrB1.Controls.Add(Me.Rec10)
        Me.GrB1.Controls.Add(Me.StTPage9)
        Me.GrB1.Controls.Add(Me.CanA9)
        Me.GrB1.Controls.Add(Me.Rec9)
        Me.GrB1.Controls.Add(Me.StTPage8)
        Me.GrB1.Controls.Add(Me.CanA8)
        Me.GrB1.Controls.Add(Me.Rec8)
        Me.GrB1.Controls.Add(Me.StTPage7)
        Me.GrB1.Controls.Add(Me.CanA7)
        Me.GrB1.Controls.Add(Me.Rec7)
        Me.GrB1.Controls.Add(Me.StTPage6)
        Me.GrB1.Controls.Add(Me.CanA6)
        Me.GrB1.Controls.Add(Me.Rec6)
        Me.GrB1.Controls.Add(Me.StTPage5)
        Me.GrB1.Controls.Add(Me.CanA5)
        Me.GrB1.Controls.Add(Me.Rec5)
        Me.GrB1.Controls.Add(Me.StTPage4)
        Me.GrB1.Controls.Add(Me.CanA4)
        Me.GrB1.Controls.Add(Me.Rec4)
        Me.GrB1.Controls.Add(Me.StTPage3)
        Me.GrB1.Controls.Add(Me.CanA3)
        Me.GrB1.Controls.Add(Me.Rec3)
        Me.GrB1.Controls.Add(Me.StTPage2)
        Me.GrB1.Controls.Add(Me.CanA2)
        Me.GrB1.Controls.Add(Me.Rec2)
        Me.GrB1.Controls.Add(Me.StTPage1)
        Me.GrB1.Controls.Add(Me.CanA1)
        Me.GrB1.Controls.Add(Me.Rec1)
        Me.GrB1.Controls.Add(Me.StTPage0)
        Me.GrB1.Controls.Add(Me.CanA0)
        Me.GrB1.Controls.Add(Me.Rec0)
        Me.GrB1.Location = New System.Drawing.Point(8, 16)
        Me.GrB1.Name = "GrB1"
        Me.GrB1.Size = New System.Drawing.Size(288, 320)
        Me.GrB1.TabIndex = 0
        Me.GrB1.TabStop = False
        '
        'StTPage11
        '
        Me.StTPage11.Location = New System.Drawing.Point(216, 216)
        Me.StTPage11.Name = "StTPage11"
        Me.StTPage11.Size = New System.Drawing.Size(40, 13)
        Me.StTPage11.TabIndex = 35
        Me.StTPage11.Text = "Label9"
        Me.StTPage11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA11
        '
        Me.CanA11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA11.Location = New System.Drawing.Point(232, 256)
        Me.CanA11.Name = "CanA11"
        Me.CanA11.Size = New System.Drawing.Size(40, 40)
        Me.CanA11.TabIndex = 34
        Me.CanA11.TabStop = False
        '
        'Rec11
        '
        Me.Rec11.BackColor = System.Drawing.Color.Blue
        Me.Rec11.Location = New System.Drawing.Point(216, 232)
        Me.Rec11.Name = "Rec11"
        Me.Rec11.Size = New System.Drawing.Size(40, 40)
        Me.Rec11.TabIndex = 33
        '
        'StTPage10
        '
        Me.StTPage10.Location = New System.Drawing.Point(152, 216)
        Me.StTPage10.Name = "StTPage10"
        Me.StTPage10.Size = New System.Drawing.Size(40, 13)
        Me.StTPage10.TabIndex = 32
        Me.StTPage10.Text = "Label10"
        Me.StTPage10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA10
        '
        Me.CanA10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA10.Location = New System.Drawing.Point(168, 256)
        Me.CanA10.Name = "CanA10"
        Me.CanA10.Size = New System.Drawing.Size(40, 40)
        Me.CanA10.TabIndex = 31
        Me.CanA10.TabStop = False
        '
        'Rec10
        '
        Me.Rec10.BackColor = System.Drawing.Color.Blue
        Me.Rec10.Location = New System.Drawing.Point(152, 232)
        Me.Rec10.Name = "Rec10"
        Me.Rec10.Size = New System.Drawing.Size(40, 40)
        Me.Rec10.TabIndex = 30
        '
        'StTPage9
        '
        Me.StTPage9.Location = New System.Drawing.Point(88, 216)
        Me.StTPage9.Name = "StTPage9"
        Me.StTPage9.Size = New System.Drawing.Size(40, 13)
        Me.StTPage9.TabIndex = 29
        Me.StTPage9.Text = "Label11"
        Me.StTPage9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA9
        '
        Me.CanA9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA9.Location = New System.Drawing.Point(104, 256)
        Me.CanA9.Name = "CanA9"
        Me.CanA9.Size = New System.Drawing.Size(40, 40)
        Me.CanA9.TabIndex = 28
        Me.CanA9.TabStop = False
        '
        'Rec9
        '
        Me.Rec9.BackColor = System.Drawing.Color.Blue
        Me.Rec9.Location = New System.Drawing.Point(88, 232)
        Me.Rec9.Name = "Rec9"
        Me.Rec9.Size = New System.Drawing.Size(40, 40)
        Me.Rec9.TabIndex = 27
        '
        'StTPage8
        '
        Me.StTPage8.Location = New System.Drawing.Point(24, 216)
        Me.StTPage8.Name = "StTPage8"
        Me.StTPage8.Size = New System.Drawing.Size(40, 13)
        Me.StTPage8.TabIndex = 26
        Me.StTPage8.Text = "Label12"
        Me.StTPage8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA8
        '
        Me.CanA8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA8.Location = New System.Drawing.Point(40, 256)
        Me.CanA8.Name = "CanA8"
        Me.CanA8.Size = New System.Drawing.Size(40, 40)
        Me.CanA8.TabIndex = 25
        Me.CanA8.TabStop = False
        '
        'Rec8
        '
        Me.Rec8.BackColor = System.Drawing.Color.Blue
        Me.Rec8.Location = New System.Drawing.Point(24, 232)
        Me.Rec8.Name = "Rec8"
        Me.Rec8.Size = New System.Drawing.Size(40, 40)
        Me.Rec8.TabIndex = 24
        '
        'StTPage7
        '
        Me.StTPage7.Location = New System.Drawing.Point(216, 112)
        Me.StTPage7.Name = "StTPage7"
        Me.StTPage7.Size = New System.Drawing.Size(40, 13)
        Me.StTPage7.TabIndex = 23
        Me.StTPage7.Text = "Label5"
        Me.StTPage7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA7
        '
        Me.CanA7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA7.Location = New System.Drawing.Point(232, 152)
        Me.CanA7.Name = "CanA7"
        Me.CanA7.Size = New System.Drawing.Size(40, 40)
        Me.CanA7.TabIndex = 22
        Me.CanA7.TabStop = False
        '
        'Rec7
        '
        Me.Rec7.BackColor = System.Drawing.Color.Blue
        Me.Rec7.Location = New System.Drawing.Point(216, 128)
        Me.Rec7.Name = "Rec7"
        Me.Rec7.Size = New System.Drawing.Size(40, 40)
        Me.Rec7.TabIndex = 21
        '
        'StTPage6
        '
        Me.StTPage6.Location = New System.Drawing.Point(152, 112)
        Me.StTPage6.Name = "StTPage6"
        Me.StTPage6.Size = New System.Drawing.Size(40, 13)
        Me.StTPage6.TabIndex = 20
        Me.StTPage6.Text = "Label6"
        Me.StTPage6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA6
        '
        Me.CanA6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA6.Location = New System.Drawing.Point(168, 152)
        Me.CanA6.Name = "CanA6"
        Me.CanA6.Size = New System.Drawing.Size(40, 40)
        Me.CanA6.TabIndex = 19
        Me.CanA6.TabStop = False
        '
        'Rec6
        '
        Me.Rec6.BackColor = System.Drawing.Color.Blue
        Me.Rec6.Location = New System.Drawing.Point(152, 128)
        Me.Rec6.Name = "Rec6"
        Me.Rec6.Size = New System.Drawing.Size(40, 40)
        Me.Rec6.TabIndex = 18
        '
        'StTPage5
        '
        Me.StTPage5.Location = New System.Drawing.Point(88, 112)
        Me.StTPage5.Name = "StTPage5"
        Me.StTPage5.Size = New System.Drawing.Size(40, 13)
        Me.StTPage5.TabIndex = 17
        Me.StTPage5.Text = "Label7"
        Me.StTPage5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA5
        '
        Me.CanA5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA5.Location = New System.Drawing.Point(104, 152)
        Me.CanA5.Name = "CanA5"
        Me.CanA5.Size = New System.Drawing.Size(40, 40)
        Me.CanA5.TabIndex = 16
        Me.CanA5.TabStop = False
        '
        'Rec5
        '
        Me.Rec5.BackColor = System.Drawing.Color.Blue
        Me.Rec5.Location = New System.Drawing.Point(88, 128)
        Me.Rec5.Name = "Rec5"
        Me.Rec5.Size = New System.Drawing.Size(40, 40)
        Me.Rec5.TabIndex = 15
        '
        'StTPage4
        '
        Me.StTPage4.Location = New System.Drawing.Point(24, 112)
        Me.StTPage4.Name = "StTPage4"
        Me.StTPage4.Size = New System.Drawing.Size(40, 13)
        Me.StTPage4.TabIndex = 14
        Me.StTPage4.Text = "Label8"
        Me.StTPage4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA4
        '
        Me.CanA4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA4.Location = New System.Drawing.Point(40, 152)
        Me.CanA4.Name = "CanA4"
        Me.CanA4.Size = New System.Drawing.Size(40, 40)
        Me.CanA4.TabIndex = 13
        Me.CanA4.TabStop = False
        '
        'Rec4
        '
        Me.Rec4.BackColor = System.Drawing.Color.Blue
        Me.Rec4.Location = New System.Drawing.Point(24, 128)
        Me.Rec4.Name = "Rec4"
        Me.Rec4.Size = New System.Drawing.Size(40, 40)
        Me.Rec4.TabIndex = 12
        '
        'StTPage3
        '
        Me.StTPage3.Location = New System.Drawing.Point(216, 16)
        Me.StTPage3.Name = "StTPage3"
        Me.StTPage3.Size = New System.Drawing.Size(40, 13)
        Me.StTPage3.TabIndex = 11
        Me.StTPage3.Text = "Label3"
        Me.StTPage3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA3
        '
        Me.CanA3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA3.Location = New System.Drawing.Point(232, 56)
        Me.CanA3.Name = "CanA3"
        Me.CanA3.Size = New System.Drawing.Size(40, 40)
        Me.CanA3.TabIndex = 10
        Me.CanA3.TabStop = False
        '
        'Rec3
        '
        Me.Rec3.BackColor = System.Drawing.Color.Blue
        Me.Rec3.Location = New System.Drawing.Point(216, 32)
        Me.Rec3.Name = "Rec3"
        Me.Rec3.Size = New System.Drawing.Size(40, 40)
        Me.Rec3.TabIndex = 9
        '
        'StTPage2
        '
        Me.StTPage2.Location = New System.Drawing.Point(152, 16)
        Me.StTPage2.Name = "StTPage2"
        Me.StTPage2.Size = New System.Drawing.Size(40, 13)
        Me.StTPage2.TabIndex = 8
        Me.StTPage2.Text = "Label4"
        Me.StTPage2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA2
        '
        Me.CanA2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA2.Location = New System.Drawing.Point(168, 56)
        Me.CanA2.Name = "CanA2"
        Me.CanA2.Size = New System.Drawing.Size(40, 40)
        Me.CanA2.TabIndex = 7
        Me.CanA2.TabStop = False
        '
        'Rec2
        '
        Me.Rec2.BackColor = System.Drawing.Color.Blue
        Me.Rec2.Location = New System.Drawing.Point(152, 32)
        Me.Rec2.Name = "Rec2"
        Me.Rec2.Size = New System.Drawing.Size(40, 40)
        Me.Rec2.TabIndex = 6
        '
        'StTPage1
        '
        Me.StTPage1.Location = New System.Drawing.Point(88, 16)
        Me.StTPage1.Name = "StTPage1"
        Me.StTPage1.Size = New System.Drawing.Size(40, 13)
        Me.StTPage1.TabIndex = 5
        Me.StTPage1.Text = "Label2"
        Me.StTPage1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA1
        '
        Me.CanA1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA1.Location = New System.Drawing.Point(104, 56)
        Me.CanA1.Name = "CanA1"
        Me.CanA1.Size = New System.Drawing.Size(40, 40)
        Me.CanA1.TabIndex = 4
        Me.CanA1.TabStop = False
        '
        'Rec1
        '
        Me.Rec1.BackColor = System.Drawing.Color.Blue
        Me.Rec1.Location = New System.Drawing.Point(88, 32)
        Me.Rec1.Name = "Rec1"
        Me.Rec1.Size = New System.Drawing.Size(40, 40)
        Me.Rec1.TabIndex = 3
        '
        'StTPage0
        '
        Me.StTPage0.Location = New System.Drawing.Point(24, 16)
        Me.StTPage0.Name = "StTPage0"
        Me.StTPage0.Size = New System.Drawing.Size(40, 13)
        Me.StTPage0.TabIndex = 2
        Me.StTPage0.Text = "Label1"
        Me.StTPage0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CanA0
        '
        Me.CanA0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanA0.Location = New System.Drawing.Point(40, 56)
        Me.CanA0.Name = "CanA0"
        Me.CanA0.Size = New System.Drawing.Size(40, 40)
        Me.CanA0.TabIndex = 1
        Me.CanA0.TabStop = False
        '
        'Rec0
        '
        Me.Rec0.BackColor = System.Drawing.Color.Blue
        Me.Rec0.Location = New System.Drawing.Point(24, 32)
        Me.Rec0.Name = "Rec0"
        Me.Rec0.Size = New System.Drawing.Size(40, 40)
        Me.Rec0.TabIndex = 0
        '
        'FNames
        '
        Me.FNames.Location = New System.Drawing.Point(24, 8)
        Me.FNames.Name = "FNames"
        Me.FNames.Size = New System.Drawing.Size(120, 21)
        Me.FNames.TabIndex = 1
        Me.FNames.Text = "ComboBox1"
        '
        'CkBNoCopy
        '
        Me.CkBNoCopy.Location = New System.Drawing.Point(8, 368)
        Me.CkBNoCopy.Name = "CkBNoCopy"
        Me.CkBNoCopy.Size = New System.Drawing.Size(272, 16)
        Me.CkBNoCopy.TabIndex = 2
        Me.CkBNoCopy.Text = "CkBNoCopy"
        '
        'ScB
        '
        Me.ScB.LargeChange = 1
        Me.ScB.Location = New System.Drawing.Point(8, 336)
        Me.ScB.Maximum = 1
        Me.ScB.Name = "ScB"
        Me.ScB.Size = New System.Drawing.Size(288, 18)
        Me.ScB.TabIndex = 3
        '
        'Timer1
        '
        Me.Timer1.Interval = 400
        '
        'FrmAlbum
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 405)
        Me.Controls.Add(Me.ScB)
        Me.Controls.Add(Me.CkBNoCopy)
        Me.Controls.Add(Me.FNames)
        Me.Controls.Add(Me.GrB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmAlbum"
        Me.Text = "FrmAlbum"
        Me.GrB1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
