<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeform
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents CanPrev As System.Windows.Forms.PictureBox
    Friend WithEvents Ok As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RobMode0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobMode3 As System.Windows.Forms.RadioButton
    Friend WithEvents RobMode5 As System.Windows.Forms.RadioButton
    Friend WithEvents RobMode4 As System.Windows.Forms.RadioButton
    Friend WithEvents PubRedraw As System.Windows.Forms.Button
    Friend WithEvents PubUndo As System.Windows.Forms.Button
    Friend WithEvents PubRedo As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents RobMode1 As System.Windows.Forms.RadioButton
    Friend WithEvents RobMode2 As System.Windows.Forms.RadioButton

    ' REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    ' Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    ' Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmDeform))
        Me.CanPrev = New System.Windows.Forms.PictureBox
        Me.Ok = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PubRedo = New System.Windows.Forms.Button
        Me.PubUndo = New System.Windows.Forms.Button
        Me.PubRedraw = New System.Windows.Forms.Button
        Me.RobMode5 = New System.Windows.Forms.RadioButton
        Me.RobMode4 = New System.Windows.Forms.RadioButton
        Me.RobMode3 = New System.Windows.Forms.RadioButton
        Me.RobMode1 = New System.Windows.Forms.RadioButton
        Me.RobMode2 = New System.Windows.Forms.RadioButton
        Me.RobMode0 = New System.Windows.Forms.RadioButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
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
        'Ok
        '
        Me.Ok.Location = New System.Drawing.Point(156, 264)
        Me.Ok.Name = "Ok"
        Me.Ok.Size = New System.Drawing.Size(80, 24)
        Me.Ok.TabIndex = 1
        Me.Ok.Text = "Ok"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PubRedo)
        Me.GroupBox1.Controls.Add(Me.PubUndo)
        Me.GroupBox1.Controls.Add(Me.PubRedraw)
        Me.GroupBox1.Controls.Add(Me.RobMode5)
        Me.GroupBox1.Controls.Add(Me.RobMode4)
        Me.GroupBox1.Controls.Add(Me.RobMode3)
        Me.GroupBox1.Controls.Add(Me.RobMode1)
        Me.GroupBox1.Controls.Add(Me.RobMode2)
        Me.GroupBox1.Controls.Add(Me.RobMode0)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(270, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(106, 255)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'PubRedo
        '
        Me.PubRedo.Location = New System.Drawing.Point(8, 224)
        Me.PubRedo.Name = "PubRedo"
        Me.PubRedo.Size = New System.Drawing.Size(90, 24)
        Me.PubRedo.TabIndex = 9
        Me.PubRedo.Text = "Button3"
        '
        'PubUndo
        '
        Me.PubUndo.Location = New System.Drawing.Point(8, 200)
        Me.PubUndo.Name = "PubUndo"
        Me.PubUndo.Size = New System.Drawing.Size(90, 24)
        Me.PubUndo.TabIndex = 8
        Me.PubUndo.Text = "Button2"
        '
        'PubRedraw
        '
        Me.PubRedraw.Location = New System.Drawing.Point(8, 172)
        Me.PubRedraw.Name = "PubRedraw"
        Me.PubRedraw.Size = New System.Drawing.Size(90, 24)
        Me.PubRedraw.TabIndex = 7
        Me.PubRedraw.Text = "Button1"
        '
        'RobMode5
        '
        Me.RobMode5.Location = New System.Drawing.Point(40, 141)
        Me.RobMode5.Name = "RobMode5"
        Me.RobMode5.Size = New System.Drawing.Size(16, 24)
        Me.RobMode5.TabIndex = 6
        '
        'RobMode4
        '
        Me.RobMode4.Location = New System.Drawing.Point(40, 117)
        Me.RobMode4.Name = "RobMode4"
        Me.RobMode4.Size = New System.Drawing.Size(16, 24)
        Me.RobMode4.TabIndex = 5
        '
        'RobMode3
        '
        Me.RobMode3.Location = New System.Drawing.Point(40, 91)
        Me.RobMode3.Name = "RobMode3"
        Me.RobMode3.Size = New System.Drawing.Size(16, 24)
        Me.RobMode3.TabIndex = 4
        '
        'RobMode1
        '
        Me.RobMode1.Location = New System.Drawing.Point(40, 67)
        Me.RobMode1.Name = "RobMode1"
        Me.RobMode1.Size = New System.Drawing.Size(24, 24)
        Me.RobMode1.TabIndex = 3
        '
        'RobMode2
        '
        Me.RobMode2.Location = New System.Drawing.Point(40, 43)
        Me.RobMode2.Name = "RobMode2"
        Me.RobMode2.Size = New System.Drawing.Size(24, 24)
        Me.RobMode2.TabIndex = 2
        '
        'RobMode0
        '
        Me.RobMode0.Checked = True
        Me.RobMode0.Location = New System.Drawing.Point(40, 19)
        Me.RobMode0.Name = "RobMode0"
        Me.RobMode0.Size = New System.Drawing.Size(24, 24)
        Me.RobMode0.TabIndex = 1
        Me.RobMode0.TabStop = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 18)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 152)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'FrmDeform
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(384, 293)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Ok)
        Me.Controls.Add(Me.CanPrev)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmDeform"
        Me.Text = "FrmDeform"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
