Partial Class FrmAlign

#Region " Windows Form Designer generated code "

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

    Friend WithEvents RobV2 As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RobV3 As System.Windows.Forms.RadioButton
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents RobH2 As System.Windows.Forms.RadioButton
    Friend WithEvents RobH3 As System.Windows.Forms.RadioButton
    Friend WithEvents RobV1 As System.Windows.Forms.RadioButton
    Friend WithEvents RobV0 As System.Windows.Forms.RadioButton
    Friend WithEvents Chkabs As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RobH0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobH1 As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmAlign))
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RobH3 = New System.Windows.Forms.RadioButton()
        Me.RobH2 = New System.Windows.Forms.RadioButton()
        Me.RobH1 = New System.Windows.Forms.RadioButton()
        Me.RobH0 = New System.Windows.Forms.RadioButton()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.RobV3 = New System.Windows.Forms.RadioButton()
        Me.RobV2 = New System.Windows.Forms.RadioButton()
        Me.RobV1 = New System.Windows.Forms.RadioButton()
        Me.RobV0 = New System.Windows.Forms.RadioButton()
        Me.Chkabs = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.PictureBox1)
        Me.Frame1.Controls.Add(Me.RobH3)
        Me.Frame1.Controls.Add(Me.RobH2)
        Me.Frame1.Controls.Add(Me.RobH1)
        Me.Frame1.Controls.Add(Me.RobH0)
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(144, 144)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 88)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'RobH3
        '
        Me.RobH3.Location = New System.Drawing.Point(40, 104)
        Me.RobH3.Name = "RobH3"
        Me.RobH3.Size = New System.Drawing.Size(96, 32)
        Me.RobH3.TabIndex = 3
        Me.RobH3.Text = "RadioButton3"
        '
        'RobH2
        '
        Me.RobH2.Location = New System.Drawing.Point(40, 76)
        Me.RobH2.Name = "RobH2"
        Me.RobH2.Size = New System.Drawing.Size(96, 32)
        Me.RobH2.TabIndex = 2
        Me.RobH2.Text = "RadioButton4"
        '
        'RobH1
        '
        Me.RobH1.Location = New System.Drawing.Point(40, 48)
        Me.RobH1.Name = "RobH1"
        Me.RobH1.Size = New System.Drawing.Size(96, 32)
        Me.RobH1.TabIndex = 1
        Me.RobH1.Text = "RadioButton2"
        '
        'RobH0
        '
        Me.RobH0.Checked = True
        Me.RobH0.Location = New System.Drawing.Point(40, 20)
        Me.RobH0.Name = "RobH0"
        Me.RobH0.Size = New System.Drawing.Size(96, 32)
        Me.RobH0.TabIndex = 0
        Me.RobH0.TabStop = True
        Me.RobH0.Text = "RadioButton1"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.PictureBox2)
        Me.Frame2.Controls.Add(Me.RobV3)
        Me.Frame2.Controls.Add(Me.RobV2)
        Me.Frame2.Controls.Add(Me.RobV1)
        Me.Frame2.Controls.Add(Me.RobV0)
        Me.Frame2.Location = New System.Drawing.Point(8, 160)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(144, 144)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "GroupBox2"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 48)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 88)
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'RobV3
        '
        Me.RobV3.Location = New System.Drawing.Point(40, 104)
        Me.RobV3.Name = "RobV3"
        Me.RobV3.Size = New System.Drawing.Size(96, 32)
        Me.RobV3.TabIndex = 3
        Me.RobV3.Text = "RadioButton3"
        '
        'RobV2
        '
        Me.RobV2.Location = New System.Drawing.Point(40, 76)
        Me.RobV2.Name = "RobV2"
        Me.RobV2.Size = New System.Drawing.Size(96, 32)
        Me.RobV2.TabIndex = 2
        Me.RobV2.Text = "RadioButton4"
        '
        'RobV1
        '
        Me.RobV1.Location = New System.Drawing.Point(40, 48)
        Me.RobV1.Name = "RobV1"
        Me.RobV1.Size = New System.Drawing.Size(96, 32)
        Me.RobV1.TabIndex = 1
        Me.RobV1.Text = "RadioButton2"
        '
        'RobV0
        '
        Me.RobV0.Checked = True
        Me.RobV0.Location = New System.Drawing.Point(40, 20)
        Me.RobV0.Name = "RobV0"
        Me.RobV0.Size = New System.Drawing.Size(96, 32)
        Me.RobV0.TabIndex = 0
        Me.RobV0.TabStop = True
        Me.RobV0.Text = "RadioButton1"
        '
        'Chkabs
        '
        Me.Chkabs.Location = New System.Drawing.Point(10, 310)
        Me.Chkabs.Name = "Chkabs"
        Me.Chkabs.Size = New System.Drawing.Size(144, 24)
        Me.Chkabs.TabIndex = 2
        Me.Chkabs.Text = "CheckBox1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(32, 340)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 26)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Ok"
        '
        'FrmAlign
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(158, 371)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Chkabs)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmAlign"
        Me.Text = "FrmAlign"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
