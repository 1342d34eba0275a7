<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInput
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overschrijft de Dispose methode voor de opschoning componenten.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Vereist door de Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '*********************************************************************
    '* InitializeComponent wordt door de Windows Form Designer vereist
    '* Gewijzigd met de Windows Form Designer.  
    '* Wijzig het niet met de editor voor de code.
    '*********************************************************************
    Friend WithEvents Stt1 As System.Windows.Forms.Label
    Friend WithEvents EdFLibName As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Stt1 = New System.Windows.Forms.Label
        Me.EdFLibName = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Stt1
        '
        Me.Stt1.Location = New System.Drawing.Point(8, 8)
        Me.Stt1.Name = "Stt1"
        Me.Stt1.Size = New System.Drawing.Size(264, 23)
        Me.Stt1.TabIndex = 0
        Me.Stt1.Text = "Label1"
        '
        'EdFLibName
        '
        Me.EdFLibName.Location = New System.Drawing.Point(8, 24)
        Me.EdFLibName.Name = "EdFLibName"
        Me.EdFLibName.Size = New System.Drawing.Size(267, 20)
        Me.EdFLibName.TabIndex = 1
        Me.EdFLibName.Text = ""
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(96, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 24)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Ok"
        '
        'FrmInput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 85)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.EdFLibName)
        Me.Controls.Add(Me.Stt1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmInput"
        Me.Text = "FrmInput"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
