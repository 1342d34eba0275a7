<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmAbout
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

    Friend WithEvents StTName As System.Windows.Forms.Label
    Friend WithEvents Ok As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.StTName = New System.Windows.Forms.Label
        Me.Ok = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'StTName
        '
        Me.StTName.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StTName.Location = New System.Drawing.Point(8, 16)
        Me.StTName.Name = "StTName"
        Me.StTName.Size = New System.Drawing.Size(280, 40)
        Me.StTName.TabIndex = 0
        Me.StTName.Text = "MiniBook"
        Me.StTName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ok
        '
        Me.Ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Ok.Location = New System.Drawing.Point(112, 72)
        Me.Ok.Name = "Ok"
        Me.Ok.TabIndex = 1
        Me.Ok.Text = "Ok"
        '
        'FrmAbout
        '
        Me.AcceptButton = Me.Ok
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 104)
        Me.Controls.Add(Me.Ok)
        Me.Controls.Add(Me.StTName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MiniBook"
        Me.ResumeLayout(False)

    End Sub

End Class
