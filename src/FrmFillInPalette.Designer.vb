<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFillInPalette
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GrB1 As System.Windows.Forms.GroupBox
    Friend WithEvents CanCol As System.Windows.Forms.PictureBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents CanColPal As System.Windows.Forms.PictureBox
    Friend WithEvents CanPal As System.Windows.Forms.PictureBox
    Friend WithEvents CanGrad As System.Windows.Forms.PictureBox
    Friend WithEvents SelFillGrad As System.Windows.Forms.PictureBox
    Friend WithEvents CanSample As System.Windows.Forms.PictureBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CanPal = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.GrB1 = New System.Windows.Forms.GroupBox
        Me.CanGrad = New System.Windows.Forms.PictureBox
        Me.CanColPal = New System.Windows.Forms.PictureBox
        Me.CanCol = New System.Windows.Forms.PictureBox
        Me.CanSample = New System.Windows.Forms.PictureBox
        Me.SelFillGrad = New System.Windows.Forms.PictureBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.GrB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CanPal
        '
        Me.CanPal.Location = New System.Drawing.Point(8, 112)
        Me.CanPal.Name = "CanPal"
        Me.CanPal.Size = New System.Drawing.Size(225, 93)
        Me.CanPal.TabIndex = 0
        Me.CanPal.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(154, 464)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Ok"
        '
        'GrB1
        '
        Me.GrB1.Controls.Add(Me.CanGrad)
        Me.GrB1.Controls.Add(Me.CanColPal)
        Me.GrB1.Controls.Add(Me.CanCol)
        Me.GrB1.Controls.Add(Me.CanPal)
        Me.GrB1.Controls.Add(Me.CanSample)
        Me.GrB1.Controls.Add(Me.SelFillGrad)
        Me.GrB1.Location = New System.Drawing.Point(8, 8)
        Me.GrB1.Name = "GrB1"
        Me.GrB1.Size = New System.Drawing.Size(384, 448)
        Me.GrB1.TabIndex = 2
        Me.GrB1.TabStop = False
        '
        'CanGrad
        '
        Me.CanGrad.Location = New System.Drawing.Point(8, 213)
        Me.CanGrad.Name = "CanGrad"
        Me.CanGrad.Size = New System.Drawing.Size(225, 93)
        Me.CanGrad.TabIndex = 3
        Me.CanGrad.TabStop = False
        '
        'CanColPal
        '
        Me.CanColPal.Location = New System.Drawing.Point(128, 16)
        Me.CanColPal.Name = "CanColPal"
        Me.CanColPal.Size = New System.Drawing.Size(104, 88)
        Me.CanColPal.TabIndex = 2
        Me.CanColPal.TabStop = False
        '
        'CanCol
        '
        Me.CanCol.Location = New System.Drawing.Point(8, 16)
        Me.CanCol.Name = "CanCol"
        Me.CanCol.Size = New System.Drawing.Size(104, 88)
        Me.CanCol.TabIndex = 1
        Me.CanCol.TabStop = False
        '
        'CanSample
        '
        Me.CanSample.Location = New System.Drawing.Point(240, 16)
        Me.CanSample.Name = "CanSample"
        Me.CanSample.Size = New System.Drawing.Size(136, 424)
        Me.CanSample.TabIndex = 0
        Me.CanSample.TabStop = False
        '
        'SelFillGrad
        '
        Me.SelFillGrad.Location = New System.Drawing.Point(8, 314)
        Me.SelFillGrad.Name = "SelFillGrad"
        Me.SelFillGrad.Size = New System.Drawing.Size(225, 126)
        Me.SelFillGrad.TabIndex = 0
        Me.SelFillGrad.TabStop = False
        '
        'ColorDialog1
        '
        '
        'FrmFillInPalette
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 503)
        Me.ControlBox = False
        Me.Controls.Add(Me.GrB1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmFillInPalette"
        Me.Text = "FrmFillInPalette"
        Me.GrB1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
