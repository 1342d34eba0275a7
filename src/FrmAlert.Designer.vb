<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmAlert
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Ok As System.Windows.Forms.Button
    Friend WithEvents PushCancel As System.Windows.Forms.Button
    Friend WithEvents StTAlert As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PushCancel = New System.Windows.Forms.Button
        Me.StTAlert = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PushCancel
        '
        Me.PushCancel.Location = New System.Drawing.Point(112, 56)
        Me.PushCancel.Name = "PushCancel"
        Me.PushCancel.Size = New System.Drawing.Size(104, 23)
        Me.PushCancel.TabIndex = 1
        Me.PushCancel.Text = "Button2"
        '
        'StTAlert
        '
        Me.StTAlert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StTAlert.ForeColor = System.Drawing.Color.Red
        Me.StTAlert.Location = New System.Drawing.Point(8, 16)
        Me.StTAlert.Name = "StTAlert"
        Me.StTAlert.Size = New System.Drawing.Size(280, 16)
        Me.StTAlert.TabIndex = 2
        Me.StTAlert.Text = "Label1"
        Me.StTAlert.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.StTAlert)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(295, 40)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(224, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Ok"
        '
        'FrmAlert
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(306, 88)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PushCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmAlert"
        Me.Text = "FrmAlert"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
