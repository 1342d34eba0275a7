<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class FrmRecordSnd
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' As FrmF0Drucken's: the designer's client area again, with the title bar Mono left out.
        ClientSize = ClientSize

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

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PboxListen As System.Windows.Forms.PictureBox
    Friend WithEvents ButLoad As System.Windows.Forms.Button
    Friend WithEvents RecBox As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmRecordSnd))
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ButLoad = New System.Windows.Forms.Button
        Me.RecBox = New System.Windows.Forms.PictureBox
        Me.PboxListen = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button1.Location = New System.Drawing.Point(16, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(48, 48)
        Me.Button1.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(32, 64)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 22)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Ok"
        '
        'ButLoad
        '
        Me.ButLoad.Image = CType(resources.GetObject("ButLoad.Image"), System.Drawing.Image)
        Me.ButLoad.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ButLoad.Location = New System.Drawing.Point(72, 8)
        Me.ButLoad.Name = "ButLoad"
        Me.ButLoad.Size = New System.Drawing.Size(48, 48)
        Me.ButLoad.TabIndex = 2
        '
        'RecBox
        '
        Me.RecBox.Image = CType(resources.GetObject("RecBox.Image"), System.Drawing.Image)
        Me.RecBox.Location = New System.Drawing.Point(5000, 16)
        Me.RecBox.Name = "RecBox"
        Me.RecBox.Size = New System.Drawing.Size(12, 12)
        Me.RecBox.TabIndex = 3
        Me.RecBox.TabStop = False
        '
        'PboxListen
        '
        Me.PboxListen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PboxListen.Image = CType(resources.GetObject("PboxListen.Image"), System.Drawing.Image)
        Me.PboxListen.Location = New System.Drawing.Point(5000, 65)
        Me.PboxListen.Name = "PboxListen"
        Me.PboxListen.Size = New System.Drawing.Size(22, 20)
        Me.PboxListen.TabIndex = 4
        Me.PboxListen.TabStop = False
        '
        'FrmRecordSnd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(134, 93)
        Me.ControlBox = False
        Me.Controls.Add(Me.PboxListen)
        Me.Controls.Add(Me.RecBox)
        Me.Controls.Add(Me.ButLoad)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmRecordSnd"
        Me.Text = "FrmRecordSnd"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
