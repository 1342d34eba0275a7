Partial Class FrmCut
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmCut))
        Me.CanPrev = New System.Windows.Forms.PictureBox
        Me.FraSel = New System.Windows.Forms.GroupBox
        Me.ChkBorder = New System.Windows.Forms.CheckBox
        Me.CkB1 = New System.Windows.Forms.CheckBox
        Me.BvbMode = New System.Windows.Forms.Button
        Me.FraWaat = New System.Windows.Forms.GroupBox
        Me.RobSel1 = New System.Windows.Forms.RadioButton
        Me.RobSel0 = New System.Windows.Forms.RadioButton
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.PubRedo = New System.Windows.Forms.Button
        Me.PubUndo = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FraSel.SuspendLayout()
        Me.FraWaat.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        Me.CanPrev.BackColor = System.Drawing.Color.White
        Me.CanPrev.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev.Location = New System.Drawing.Point(8, 8)
        Me.CanPrev.Name = "CanPrev"
        Me.CanPrev.Size = New System.Drawing.Size(250, 250)
        Me.CanPrev.TabIndex = 0
        Me.CanPrev.TabStop = False
        Me.FraSel.Controls.Add(Me.ChkBorder)
        Me.FraSel.Controls.Add(Me.CkB1)
        Me.FraSel.Controls.Add(Me.BvbMode)
        Me.FraSel.Location = New System.Drawing.Point(264, 6)
        Me.FraSel.Name = "FraSel"
        Me.FraSel.Size = New System.Drawing.Size(138, 82)
        Me.FraSel.TabIndex = 1
        Me.FraSel.TabStop = False
        Me.FraSel.Text = "GroupBox1"
        Me.ChkBorder.Location = New System.Drawing.Point(8, 58)
        Me.ChkBorder.Name = "ChkBorder"
        Me.ChkBorder.Size = New System.Drawing.Size(104, 22)
        Me.ChkBorder.TabIndex = 2
        Me.ChkBorder.Text = "CheckBox1"
        Me.CkB1.Location = New System.Drawing.Point(8, 40)
        Me.CkB1.Name = "CkB1"
        Me.CkB1.TabIndex = 1
        Me.CkB1.Text = "pheckBox1"
        Me.BvbMode.Location = New System.Drawing.Point(8, 16)
        Me.BvbMode.Name = "BvbMode"
        Me.BvbMode.Size = New System.Drawing.Size(120, 23)
        Me.BvbMode.TabIndex = 0
        Me.BvbMode.Text = "Button1"
        Me.FraWaat.Controls.Add(Me.RobSel1)
        Me.FraWaat.Controls.Add(Me.RobSel0)
        Me.FraWaat.Location = New System.Drawing.Point(264, 96)
        Me.FraWaat.Name = "FraWaat"
        Me.FraWaat.Size = New System.Drawing.Size(138, 56)
        Me.FraWaat.TabIndex = 2
        Me.FraWaat.TabStop = False
        Me.FraWaat.Text = "GroupBox1"
        Me.RobSel1.Location = New System.Drawing.Point(8, 32)
        Me.RobSel1.Name = "RobSel1"
        Me.RobSel1.Size = New System.Drawing.Size(104, 16)
        Me.RobSel1.TabIndex = 1
        Me.RobSel1.Text = "RadioButton2"
        Me.RobSel0.Checked = True
        Me.RobSel0.Location = New System.Drawing.Point(8, 16)
        Me.RobSel0.Name = "RobSel0"
        Me.RobSel0.Size = New System.Drawing.Size(104, 16)
        Me.RobSel0.TabIndex = 0
        Me.RobSel0.TabStop = True
        Me.RobSel0.Text = "RadioButton1"
        Me.Frame1.Controls.Add(Me.Button4)
        Me.Frame1.Controls.Add(Me.PubRedo)
        Me.Frame1.Controls.Add(Me.PubUndo)
        Me.Frame1.Location = New System.Drawing.Point(264, 160)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(138, 98)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button4.Location = New System.Drawing.Point(48, 14)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(48, 23)
        Me.Button4.TabIndex = 3
        Me.PubRedo.Location = New System.Drawing.Point(16, 67)
        Me.PubRedo.Name = "PubRedo"
        Me.PubRedo.Size = New System.Drawing.Size(104, 23)
        Me.PubRedo.TabIndex = 2
        Me.PubRedo.Text = "BvbRedo"
        Me.PubUndo.Location = New System.Drawing.Point(16, 44)
        Me.PubUndo.Name = "PubUndo"
        Me.PubUndo.Size = New System.Drawing.Size(104, 23)
        Me.PubUndo.TabIndex = 1
        Me.PubUndo.Text = "BvbUndo"
        Me.Button1.Location = New System.Drawing.Point(158, 266)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Ok"
        Me.Timer1.Interval = 250
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.FraWaat)
        Me.Controls.Add(Me.FraSel)
        Me.Controls.Add(Me.CanPrev)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmCut"
        Me.Text = "FrmCut"
        Me.FraSel.ResumeLayout(False)
        Me.FraWaat.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

#End Region

#Region " Upgrade Support "
    Friend WithEvents CanPrev As System.Windows.Forms.PictureBox
    Friend WithEvents FraSel As System.Windows.Forms.GroupBox
    Friend WithEvents FraWaat As System.Windows.Forms.GroupBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents BvbMode As System.Windows.Forms.Button
    Friend WithEvents CkB1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBorder As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RobSel0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobSel1 As System.Windows.Forms.RadioButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PubUndo As System.Windows.Forms.Button
    Friend WithEvents PubRedo As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
#End Region


End Class
