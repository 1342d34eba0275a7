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

    Friend WithEvents GpB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Gpb2 As System.Windows.Forms.GroupBox
    Friend WithEvents RobF0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobF1 As System.Windows.Forms.RadioButton
    Friend WithEvents RobSec0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobSec1 As System.Windows.Forms.RadioButton
    Friend WithEvents RobSec2 As System.Windows.Forms.RadioButton
    Friend WithEvents Cmd2 As System.Windows.Forms.Button
    Friend WithEvents EdfKf As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GpB1 = New System.Windows.Forms.GroupBox
        Me.Gpb2 = New System.Windows.Forms.GroupBox
        Me.RobF0 = New System.Windows.Forms.RadioButton
        Me.RobF1 = New System.Windows.Forms.RadioButton
        Me.RobSec0 = New System.Windows.Forms.RadioButton
        Me.RobSec1 = New System.Windows.Forms.RadioButton
        Me.RobSec2 = New System.Windows.Forms.RadioButton
        Me.Cmd2 = New System.Windows.Forms.Button
        Me.EdfKf = New System.Windows.Forms.TextBox
        Me.GpB1.Controls.Add(Me.RobF0)
        Me.GpB1.Controls.Add(Me.RobF1)
        Me.Gpb2.Controls.Add(Me.RobSec0)
        Me.Gpb2.Controls.Add(Me.RobSec1)
        Me.Gpb2.Controls.Add(Me.RobSec2)
        Me.Controls.Add(Me.GpB1)
        Me.Controls.Add(Me.Gpb2)
        Me.Controls.Add(Me.Cmd2)
        Me.Controls.Add(Me.EdfKf)
        Me.Name = "FrmHF"
    End Sub

End Class
