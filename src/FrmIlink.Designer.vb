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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.EdfLink = New System.Windows.Forms.TextBox
        Me.Controls.Add(Me.EdfLink)
        Me.Name = "FrmIlink"
    End Sub

End Class
