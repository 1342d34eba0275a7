<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class FrmPreferences
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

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

    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents gpB2 As System.Windows.Forms.GroupBox
    Friend WithEvents RoBLang0 As System.Windows.Forms.RadioButton
    Friend WithEvents RoBLang2 As System.Windows.Forms.RadioButton
    Friend WithEvents RoBLang3 As System.Windows.Forms.RadioButton
    Friend WithEvents RoBLang1 As System.Windows.Forms.RadioButton
    Friend WithEvents RoBTaille0 As System.Windows.Forms.RadioButton
    Friend WithEvents RoBTaille1 As System.Windows.Forms.RadioButton
    Friend WithEvents GrB1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.OkButton = New System.Windows.Forms.Button
        Me.gpB2 = New System.Windows.Forms.GroupBox
        Me.RoBLang3 = New System.Windows.Forms.RadioButton
        Me.RoBLang1 = New System.Windows.Forms.RadioButton
        Me.RoBLang2 = New System.Windows.Forms.RadioButton
        Me.RoBLang0 = New System.Windows.Forms.RadioButton
        Me.GrB1 = New System.Windows.Forms.GroupBox
        Me.RoBTaille1 = New System.Windows.Forms.RadioButton
        Me.RoBTaille0 = New System.Windows.Forms.RadioButton
        Me.gpB2.SuspendLayout()
        Me.GrB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(128, 168)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(90, 24)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "Ok"
        '
        'gpB2
        '
        Me.gpB2.Controls.Add(Me.RoBLang3)
        Me.gpB2.Controls.Add(Me.RoBLang1)
        Me.gpB2.Controls.Add(Me.RoBLang2)
        Me.gpB2.Controls.Add(Me.RoBLang0)
        Me.gpB2.Location = New System.Drawing.Point(8, 8)
        Me.gpB2.Name = "gpB2"
        Me.gpB2.Size = New System.Drawing.Size(320, 80)
        Me.gpB2.TabIndex = 2
        Me.gpB2.TabStop = False
        Me.gpB2.Text = "GroupBox2"
        '
        'RoBLang3
        '
        Me.RoBLang3.Location = New System.Drawing.Point(160, 44)
        Me.RoBLang3.Name = "RoBLang3"
        Me.RoBLang3.Size = New System.Drawing.Size(144, 24)
        Me.RoBLang3.TabIndex = 3
        Me.RoBLang3.Text = "Letzeburgesch"
        '
        'RoBLang1
        '
        Me.RoBLang1.Location = New System.Drawing.Point(10, 44)
        Me.RoBLang1.Name = "RoBLang1"
        Me.RoBLang1.Size = New System.Drawing.Size(136, 24)
        Me.RoBLang1.TabIndex = 2
        Me.RoBLang1.Text = "Français"
        '
        'RoBLang2
        '
        Me.RoBLang2.Location = New System.Drawing.Point(160, 20)
        Me.RoBLang2.Name = "RoBLang2"
        Me.RoBLang2.Size = New System.Drawing.Size(144, 24)
        Me.RoBLang2.TabIndex = 1
        Me.RoBLang2.Text = "English"
        '
        'RoBLang0
        '
        Me.RoBLang0.Location = New System.Drawing.Point(10, 20)
        Me.RoBLang0.Name = "RoBLang0"
        Me.RoBLang0.Size = New System.Drawing.Size(136, 24)
        Me.RoBLang0.TabIndex = 0
        Me.RoBLang0.Text = "Deutsch"
        '
        'GrB1
        '
        Me.GrB1.Controls.Add(Me.RoBTaille1)
        Me.GrB1.Controls.Add(Me.RoBTaille0)
        Me.GrB1.Location = New System.Drawing.Point(8, 104)
        Me.GrB1.Name = "GrB1"
        Me.GrB1.Size = New System.Drawing.Size(320, 56)
        Me.GrB1.TabIndex = 3
        Me.GrB1.TabStop = False
        Me.GrB1.Text = "GrB1"
        '
        'RoBTaille1
        '
        Me.RoBTaille1.Location = New System.Drawing.Point(160, 20)
        Me.RoBTaille1.Name = "RoBTaille1"
        Me.RoBTaille1.Size = New System.Drawing.Size(144, 24)
        Me.RoBTaille1.TabIndex = 1
        Me.RoBTaille1.Text = "RadioButton2"
        '
        'RoBTaille0
        '
        Me.RoBTaille0.Location = New System.Drawing.Point(10, 20)
        Me.RoBTaille0.Name = "RoBTaille0"
        Me.RoBTaille0.Size = New System.Drawing.Size(134, 24)
        Me.RoBTaille0.TabIndex = 0
        Me.RoBTaille0.Text = "RadioButton1"
        '
        'FrmPreferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(334, 199)
        Me.ControlBox = False
        Me.Controls.Add(Me.GrB1)
        Me.Controls.Add(Me.gpB2)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmPreferences"
        Me.Text = "FrmPreferences"
        Me.gpB2.ResumeLayout(False)
        Me.GrB1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
