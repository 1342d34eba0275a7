<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmIlink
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

    Friend WithEvents EdfLink As System.Windows.Forms.TextBox
    Friend WithEvents Ok As System.Windows.Forms.Button
    Friend WithEvents PushCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.EdfLink = New System.Windows.Forms.TextBox
        Me.Ok = New System.Windows.Forms.Button
        Me.PushCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'EdfLink
        '
        Me.EdfLink.Location = New System.Drawing.Point(8, 8)
        Me.EdfLink.Name = "EdfLink"
        Me.EdfLink.Size = New System.Drawing.Size(304, 20)
        Me.EdfLink.TabIndex = 0
        Me.EdfLink.Text = ""
        '
        'Ok
        '
        Me.Ok.Location = New System.Drawing.Point(232, 40)
        Me.Ok.Name = "Ok"
        Me.Ok.Size = New System.Drawing.Size(80, 24)
        Me.Ok.TabIndex = 1
        Me.Ok.Text = "Ok"
        '
        'PushCancel
        '
        Me.PushCancel.Location = New System.Drawing.Point(144, 40)
        Me.PushCancel.Name = "PushCancel"
        Me.PushCancel.Size = New System.Drawing.Size(80, 24)
        Me.PushCancel.TabIndex = 2
        Me.PushCancel.Text = "Cancel"
        '
        'FrmIlink
        '
        Me.AcceptButton = Me.Ok
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.PushCancel
        Me.ClientSize = New System.Drawing.Size(320, 72)
        Me.Controls.Add(Me.PushCancel)
        Me.Controls.Add(Me.Ok)
        Me.Controls.Add(Me.EdfLink)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmIlink"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmIlink"
        Me.ResumeLayout(False)

    End Sub

End Class
