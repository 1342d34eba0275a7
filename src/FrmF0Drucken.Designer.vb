<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmF0Drucken
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requis par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents BvBChoice As System.Windows.Forms.ComboBox
    Friend WithEvents BvBFeuille As System.Windows.Forms.ComboBox
    Friend WithEvents RobRV0 As System.Windows.Forms.RadioButton
    Friend WithEvents RobRV1 As System.Windows.Forms.RadioButton
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EdfCopies As System.Windows.Forms.TextBox
    Friend WithEvents PuB1 As System.Windows.Forms.Button

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.EdfCopies = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.RobRV1 = New System.Windows.Forms.RadioButton
        Me.RobRV0 = New System.Windows.Forms.RadioButton
        Me.BvBFeuille = New System.Windows.Forms.ComboBox
        Me.BvBChoice = New System.Windows.Forms.ComboBox
        Me.CmdOk = New System.Windows.Forms.Button
        Me.PuB1 = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.EdfCopies)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.RobRV1)
        Me.Frame1.Controls.Add(Me.RobRV0)
        Me.Frame1.Controls.Add(Me.BvBFeuille)
        Me.Frame1.Controls.Add(Me.BvBChoice)
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(264, 120)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'EdfCopies
        '
        Me.EdfCopies.Location = New System.Drawing.Point(136, 88)
        Me.EdfCopies.Name = "EdfCopies"
        Me.EdfCopies.Size = New System.Drawing.Size(24, 20)
        Me.EdfCopies.TabIndex = 5
        Me.EdfCopies.Text = "1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Label1"
        '
        'RobRV1
        '
        Me.RobRV1.Location = New System.Drawing.Point(8, 56)
        Me.RobRV1.Name = "RobRV1"
        Me.RobRV1.TabIndex = 3
        Me.RobRV1.Text = "RadioButton2"
        '
        'RobRV0
        '
        Me.RobRV0.Checked = True
        Me.RobRV0.Location = New System.Drawing.Point(8, 24)
        Me.RobRV0.Name = "RobRV0"
        Me.RobRV0.TabIndex = 2
        Me.RobRV0.TabStop = True
        Me.RobRV0.Text = "RadioButton1"
        '
        'BvBFeuille
        '
        Me.BvBFeuille.Location = New System.Drawing.Point(136, 56)
        Me.BvBFeuille.Name = "BvBFeuille"
        Me.BvBFeuille.Size = New System.Drawing.Size(121, 21)
        Me.BvBFeuille.TabIndex = 1
        Me.BvBFeuille.Text = "ComboBox2"
        '
        'BvBChoice
        '
        Me.BvBChoice.Location = New System.Drawing.Point(136, 24)
        Me.BvBChoice.Name = "BvBChoice"
        Me.BvBChoice.Size = New System.Drawing.Size(121, 21)
        Me.BvBChoice.TabIndex = 0
        Me.BvBChoice.Text = "ComboBox1"
        '
        'CmdOk
        '
        Me.CmdOk.Location = New System.Drawing.Point(191, 136)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(80, 24)
        Me.CmdOk.TabIndex = 1
        Me.CmdOk.Text = "Ok"
        '
        'PuB1
        '
        Me.PuB1.Location = New System.Drawing.Point(96, 136)
        Me.PuB1.Name = "PuB1"
        Me.PuB1.Size = New System.Drawing.Size(88, 24)
        Me.PuB1.TabIndex = 2
        Me.PuB1.Text = "Button2"
        '
        'FrmF0Drucken
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(280, 165)
        Me.ControlBox = False
        Me.Controls.Add(Me.PuB1)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmF0Drucken"
        Me.Text = "FrmF0Drucken"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
