<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmHF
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

    Friend WithEvents EdfKf As System.Windows.Forms.TextBox
    Friend WithEvents Cmd2 As System.Windows.Forms.Button
    Friend WithEvents GpB1 As System.Windows.Forms.GroupBox
    Friend WithEvents RobF0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobF1 As System.Windows.Forms.RadioButton
    Friend WithEvents Gpb2 As System.Windows.Forms.GroupBox
    Friend WithEvents RobSec0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobSec1 As System.Windows.Forms.RadioButton
    Friend WithEvents RobSec2 As System.Windows.Forms.RadioButton
    Friend WithEvents Ok As System.Windows.Forms.Button
    Friend WithEvents PushCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.EdfKf = New System.Windows.Forms.TextBox
        Me.Cmd2 = New System.Windows.Forms.Button
        Me.GpB1 = New System.Windows.Forms.GroupBox
        Me.RobF0 = New System.Windows.Forms.RadioButton
        Me.RobF1 = New System.Windows.Forms.RadioButton
        Me.Gpb2 = New System.Windows.Forms.GroupBox
        Me.RobSec0 = New System.Windows.Forms.RadioButton
        Me.RobSec1 = New System.Windows.Forms.RadioButton
        Me.RobSec2 = New System.Windows.Forms.RadioButton
        Me.Ok = New System.Windows.Forms.Button
        Me.PushCancel = New System.Windows.Forms.Button
        Me.GpB1.SuspendLayout()
        Me.Gpb2.SuspendLayout()
        Me.SuspendLayout()
        '
        'EdfKf
        '
        Me.EdfKf.Location = New System.Drawing.Point(8, 8)
        Me.EdfKf.Name = "EdfKf"
        Me.EdfKf.Size = New System.Drawing.Size(304, 20)
        Me.EdfKf.TabIndex = 0
        Me.EdfKf.Text = ""
        '
        'Cmd2
        '
        Me.Cmd2.Location = New System.Drawing.Point(8, 36)
        Me.Cmd2.Name = "Cmd2"
        Me.Cmd2.Size = New System.Drawing.Size(152, 24)
        Me.Cmd2.TabIndex = 1
        Me.Cmd2.Text = "#"
        '
        'GpB1
        '
        Me.GpB1.Controls.Add(Me.RobF0)
        Me.GpB1.Controls.Add(Me.RobF1)
        Me.GpB1.Location = New System.Drawing.Point(8, 68)
        Me.GpB1.Name = "GpB1"
        Me.GpB1.Size = New System.Drawing.Size(148, 72)
        Me.GpB1.TabIndex = 2
        Me.GpB1.TabStop = False
        Me.GpB1.Text = "GroupBox1"
        '
        'RobF0
        '
        Me.RobF0.Location = New System.Drawing.Point(8, 20)
        Me.RobF0.Name = "RobF0"
        Me.RobF0.Size = New System.Drawing.Size(132, 20)
        Me.RobF0.TabIndex = 0
        Me.RobF0.Text = "RadioButton1"
        '
        'RobF1
        '
        Me.RobF1.Location = New System.Drawing.Point(8, 44)
        Me.RobF1.Name = "RobF1"
        Me.RobF1.Size = New System.Drawing.Size(132, 20)
        Me.RobF1.TabIndex = 1
        Me.RobF1.Text = "RadioButton2"
        '
        'Gpb2
        '
        Me.Gpb2.Controls.Add(Me.RobSec0)
        Me.Gpb2.Controls.Add(Me.RobSec1)
        Me.Gpb2.Controls.Add(Me.RobSec2)
        Me.Gpb2.Location = New System.Drawing.Point(164, 68)
        Me.Gpb2.Name = "Gpb2"
        Me.Gpb2.Size = New System.Drawing.Size(148, 96)
        Me.Gpb2.TabIndex = 3
        Me.Gpb2.TabStop = False
        Me.Gpb2.Text = "GroupBox2"
        '
        'RobSec0
        '
        Me.RobSec0.Location = New System.Drawing.Point(8, 20)
        Me.RobSec0.Name = "RobSec0"
        Me.RobSec0.Size = New System.Drawing.Size(132, 20)
        Me.RobSec0.TabIndex = 0
        Me.RobSec0.Text = "RadioButton3"
        '
        'RobSec1
        '
        Me.RobSec1.Location = New System.Drawing.Point(8, 44)
        Me.RobSec1.Name = "RobSec1"
        Me.RobSec1.Size = New System.Drawing.Size(132, 20)
        Me.RobSec1.TabIndex = 1
        Me.RobSec1.Text = "RadioButton4"
        '
        'RobSec2
        '
        Me.RobSec2.Location = New System.Drawing.Point(8, 68)
        Me.RobSec2.Name = "RobSec2"
        Me.RobSec2.Size = New System.Drawing.Size(132, 20)
        Me.RobSec2.TabIndex = 2
        Me.RobSec2.Text = "RadioButton5"
        '
        'Ok
        '
        Me.Ok.Location = New System.Drawing.Point(232, 172)
        Me.Ok.Name = "Ok"
        Me.Ok.Size = New System.Drawing.Size(80, 24)
        Me.Ok.TabIndex = 4
        Me.Ok.Text = "Ok"
        '
        'PushCancel
        '
        Me.PushCancel.Location = New System.Drawing.Point(144, 172)
        Me.PushCancel.Name = "PushCancel"
        Me.PushCancel.Size = New System.Drawing.Size(80, 24)
        Me.PushCancel.TabIndex = 5
        Me.PushCancel.Text = "Cancel"
        '
        'FrmHF
        '
        Me.AcceptButton = Me.Ok
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.PushCancel
        Me.ClientSize = New System.Drawing.Size(320, 204)
        Me.Controls.Add(Me.PushCancel)
        Me.Controls.Add(Me.Ok)
        Me.Controls.Add(Me.Gpb2)
        Me.Controls.Add(Me.GpB1)
        Me.Controls.Add(Me.Cmd2)
        Me.Controls.Add(Me.EdfKf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmHF"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmHF"
        Me.GpB1.ResumeLayout(False)
        Me.Gpb2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
