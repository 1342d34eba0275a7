<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmNew
#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmNew))
        Me.GrB1 = New System.Windows.Forms.GroupBox
        Me.EdfName = New System.Windows.Forms.TextBox
        Me.RoB5 = New System.Windows.Forms.RadioButton
        Me.RoB4 = New System.Windows.Forms.RadioButton
        Me.RoB3 = New System.Windows.Forms.RadioButton
        Me.RoB2 = New System.Windows.Forms.RadioButton
        Me.RoB1 = New System.Windows.Forms.RadioButton
        Me.StT1 = New System.Windows.Forms.Label
        Me.CBox = New System.Windows.Forms.ComboBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GrB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrB1
        '
        Me.GrB1.Controls.Add(Me.EdfName)
        Me.GrB1.Controls.Add(Me.RoB5)
        Me.GrB1.Controls.Add(Me.RoB4)
        Me.GrB1.Controls.Add(Me.RoB3)
        Me.GrB1.Controls.Add(Me.RoB2)
        Me.GrB1.Controls.Add(Me.RoB1)
        Me.GrB1.Controls.Add(Me.StT1)
        Me.GrB1.Controls.Add(Me.CBox)
        Me.GrB1.Controls.Add(Me.PictureBox5)
        Me.GrB1.Controls.Add(Me.PictureBox4)
        Me.GrB1.Controls.Add(Me.PictureBox3)
        Me.GrB1.Controls.Add(Me.PictureBox2)
        Me.GrB1.Controls.Add(Me.PictureBox1)
        Me.GrB1.Location = New System.Drawing.Point(8, 8)
        Me.GrB1.Name = "GrB1"
        Me.GrB1.Size = New System.Drawing.Size(278, 182)
        Me.GrB1.TabIndex = 0
        Me.GrB1.TabStop = False
        Me.GrB1.Text = "GroupBox1"
        '
        'EdfName
        '
        Me.EdfName.Location = New System.Drawing.Point(8, 112)
        Me.EdfName.Name = "EdfName"
        Me.EdfName.Size = New System.Drawing.Size(258, 20)
        Me.EdfName.TabIndex = 1
        Me.EdfName.Text = "TextBox1"
        '
        'RoB5
        '
        Me.RoB5.Location = New System.Drawing.Point(232, 88)
        Me.RoB5.Name = "RoB5"
        Me.RoB5.Size = New System.Drawing.Size(16, 16)
        Me.RoB5.TabIndex = 11
        '
        'RoB4
        '
        Me.RoB4.Location = New System.Drawing.Point(168, 88)
        Me.RoB4.Name = "RoB4"
        Me.RoB4.Size = New System.Drawing.Size(16, 16)
        Me.RoB4.TabIndex = 10
        '
        'RoB3
        '
        Me.RoB3.Location = New System.Drawing.Point(112, 88)
        Me.RoB3.Name = "RoB3"
        Me.RoB3.Size = New System.Drawing.Size(16, 16)
        Me.RoB3.TabIndex = 9
        '
        'RoB2
        '
        Me.RoB2.Location = New System.Drawing.Point(64, 88)
        Me.RoB2.Name = "RoB2"
        Me.RoB2.Size = New System.Drawing.Size(16, 16)
        Me.RoB2.TabIndex = 8
        '
        'RoB1
        '
        Me.RoB1.Checked = True
        Me.RoB1.Location = New System.Drawing.Point(16, 88)
        Me.RoB1.Name = "RoB1"
        Me.RoB1.Size = New System.Drawing.Size(16, 16)
        Me.RoB1.TabIndex = 7
        Me.RoB1.TabStop = True
        '
        'StT1
        '
        Me.StT1.Location = New System.Drawing.Point(8, 148)
        Me.StT1.Name = "StT1"
        Me.StT1.Size = New System.Drawing.Size(144, 24)
        Me.StT1.TabIndex = 6
        Me.StT1.Text = "Label1"
        '
        'CBox
        '
        Me.CBox.Items.AddRange(New Object() {"4", "8", "12", "16", "20", "24"})
        Me.CBox.Location = New System.Drawing.Point(160, 144)
        Me.CBox.Name = "CBox"
        Me.CBox.Size = New System.Drawing.Size(48, 21)
        Me.CBox.TabIndex = 5
        Me.CBox.Text = "12"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(216, 32)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(56, 40)
        Me.PictureBox5.TabIndex = 4
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(152, 32)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(56, 40)
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(104, 24)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(40, 56)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(56, 24)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(40, 56)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(40, 56)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(96, 200)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(90, 24)
        Me.CmdCancel.TabIndex = 1
        Me.CmdCancel.Text = "Button1"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(195, 200)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 24)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Ok"
        '
        'FrmNew
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 231)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.GrB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmNew"
        Me.Text = "FrmNew"
        Me.GrB1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents GrB1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents StT1 As System.Windows.Forms.Label
    Friend WithEvents RoB1 As System.Windows.Forms.RadioButton
    Friend WithEvents RoB2 As System.Windows.Forms.RadioButton
    Friend WithEvents RoB3 As System.Windows.Forms.RadioButton
    Friend WithEvents RoB4 As System.Windows.Forms.RadioButton
    Friend WithEvents RoB5 As System.Windows.Forms.RadioButton
    Friend WithEvents CBox As System.Windows.Forms.ComboBox
    Friend WithEvents EdfName As System.Windows.Forms.TextBox
#End Region

End Class
