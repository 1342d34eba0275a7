<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmPageVue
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

    Friend WithEvents ScB As System.Windows.Forms.HScrollBar
    Friend WithEvents CanV As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ScB = New System.Windows.Forms.HScrollBar
        Me.CanV = New System.Windows.Forms.PictureBox
        CType(Me.CanV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ScB
        '
        Me.ScB.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ScB.LargeChange = 1
        Me.ScB.Maximum = 0
        Me.ScB.Name = "ScB"
        Me.ScB.TabIndex = 0
        '
        'CanV
        '
        Me.CanV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CanV.Name = "CanV"
        Me.CanV.TabIndex = 1
        Me.CanV.TabStop = False
        '
        'FrmPageVue
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 693)
        Me.Controls.Add(Me.CanV)
        Me.Controls.Add(Me.ScB)
        Me.Name = "FrmPageVue"
        Me.Text = "MiniBook"
        CType(Me.CanV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
