Partial Class FrmAnimation
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CanCov As System.Windows.Forms.PictureBox
    Friend WithEvents CanPap As System.Windows.Forms.PictureBox
    Friend WithEvents CanText As System.Windows.Forms.PictureBox
    Friend WithEvents CanLoad As System.Windows.Forms.PictureBox
    Friend WithEvents CanCover As System.Windows.Forms.PictureBox
    Friend WithEvents CanPaper As System.Windows.Forms.PictureBox
    Friend WithEvents Deckel As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents BvbOk As System.Windows.Forms.Button
    Friend WithEvents WstAnim As System.Windows.Forms.RichTextBox
    Friend WithEvents CanLaunchTeo As System.Windows.Forms.PictureBox
    Friend WithEvents CanCtxt As System.Windows.Forms.PictureBox

    'NOTE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne pas la modifier à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmAnimation))
        Me.CanCov = New System.Windows.Forms.PictureBox
        Me.CanPap = New System.Windows.Forms.PictureBox
        Me.CanText = New System.Windows.Forms.PictureBox
        Me.CanLoad = New System.Windows.Forms.PictureBox
        Me.CanCover = New System.Windows.Forms.PictureBox
        Me.CanPaper = New System.Windows.Forms.PictureBox
        Me.Deckel = New System.Windows.Forms.PictureBox
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.BvbOk = New System.Windows.Forms.Button
        Me.WstAnim = New System.Windows.Forms.RichTextBox
        Me.CanLaunchTeo = New System.Windows.Forms.PictureBox
        Me.CanCtxt = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'CanCov
        '
        Me.CanCov.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanCov.Location = New System.Drawing.Point(8, 8)
        Me.CanCov.Name = "CanCov"
        Me.CanCov.Size = New System.Drawing.Size(41, 41)
        Me.CanCov.TabIndex = 0
        Me.CanCov.TabStop = False
        '
        'CanPap
        '
        Me.CanPap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanPap.Location = New System.Drawing.Point(56, 8)
        Me.CanPap.Name = "CanPap"
        Me.CanPap.Size = New System.Drawing.Size(41, 41)
        Me.CanPap.TabIndex = 1
        Me.CanPap.TabStop = False
        '
        'CanText
        '
        Me.CanText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanText.Image = CType(resources.GetObject("CanText.Image"), System.Drawing.Image)
        Me.CanText.Location = New System.Drawing.Point(104, 8)
        Me.CanText.Name = "CanText"
        Me.CanText.Size = New System.Drawing.Size(41, 41)
        Me.CanText.TabIndex = 2
        Me.CanText.TabStop = False
        '
        'CanLoad
        '
        Me.CanLoad.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CanLoad.Image = CType(resources.GetObject("CanLoad.Image"), System.Drawing.Image)
        Me.CanLoad.Location = New System.Drawing.Point(152, 8)
        Me.CanLoad.Name = "CanLoad"
        Me.CanLoad.Size = New System.Drawing.Size(41, 41)
        Me.CanLoad.TabIndex = 3
        Me.CanLoad.TabStop = False
        '
        'CanCover
        '
        Me.CanCover.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanCover.Location = New System.Drawing.Point(30, 48)
        Me.CanCover.Name = "CanCover"
        Me.CanCover.Size = New System.Drawing.Size(212, 210)
        Me.CanCover.TabIndex = 4
        Me.CanCover.TabStop = False
        Me.CanCover.Visible = False
        '
        'CanPaper
        '
        Me.CanPaper.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPaper.Location = New System.Drawing.Point(50, 48)
        Me.CanPaper.Name = "CanPaper"
        Me.CanPaper.Size = New System.Drawing.Size(212, 210)
        Me.CanPaper.TabIndex = 5
        Me.CanPaper.TabStop = False
        Me.CanPaper.Visible = False
        '
        'Deckel
        '
        Me.Deckel.BackColor = System.Drawing.Color.Black
        Me.Deckel.Location = New System.Drawing.Point(152, 72)
        Me.Deckel.Name = "Deckel"
        Me.Deckel.Size = New System.Drawing.Size(512, 240)
        Me.Deckel.TabIndex = 6
        Me.Deckel.TabStop = False
        '
        'ButtonOk
        '
        Me.ButtonOk.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonOk.Location = New System.Drawing.Point(300, 680)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(200, 24)
        Me.ButtonOk.TabIndex = 7
        Me.ButtonOk.Text = "Ok"
        '
        'BvbOk
        '
        Me.BvbOk.BackColor = System.Drawing.SystemColors.Control
        Me.BvbOk.Location = New System.Drawing.Point(480, 344)
        Me.BvbOk.Name = "BvbOk"
        Me.BvbOk.Size = New System.Drawing.Size(96, 24)
        Me.BvbOk.TabIndex = 8
        Me.BvbOk.Text = "Ok"
        Me.BvbOk.Visible = False
        '
        'WstAnim
        '
        Me.WstAnim.Location = New System.Drawing.Point(50, 328)
        Me.WstAnim.Name = "WstAnim"
        Me.WstAnim.Size = New System.Drawing.Size(98, 96)
        Me.WstAnim.TabIndex = 9
        Me.WstAnim.Text = "MiniBook Animation"
        Me.WstAnim.Visible = False
        '
        'CanLaunchTeo
        '
        Me.CanLaunchTeo.Image = CType(resources.GetObject("CanLaunchTeo.Image"), System.Drawing.Image)
        Me.CanLaunchTeo.Location = New System.Drawing.Point(392, 40)
        Me.CanLaunchTeo.Name = "CanLaunchTeo"
        Me.CanLaunchTeo.Size = New System.Drawing.Size(25, 26)
        Me.CanLaunchTeo.TabIndex = 10
        Me.CanLaunchTeo.TabStop = False
        Me.CanLaunchTeo.Visible = False
        '
        'CanCtxt
        '
        Me.CanCtxt.Image = CType(resources.GetObject("CanCtxt.Image"), System.Drawing.Image)
        Me.CanCtxt.Location = New System.Drawing.Point(408, 8)
        Me.CanCtxt.Name = "CanCtxt"
        Me.CanCtxt.Size = New System.Drawing.Size(25, 77)
        Me.CanCtxt.TabIndex = 11
        Me.CanCtxt.TabStop = False
        Me.CanCtxt.Visible = False
        '
        'FrmAnimation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(794, 715)
        Me.ControlBox = False
        Me.Controls.Add(Me.CanCtxt)
        Me.Controls.Add(Me.CanLaunchTeo)
        Me.Controls.Add(Me.CanPaper)
        Me.Controls.Add(Me.CanCover)
        Me.Controls.Add(Me.WstAnim)
        Me.Controls.Add(Me.BvbOk)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.Deckel)
        Me.Controls.Add(Me.CanLoad)
        Me.Controls.Add(Me.CanText)
        Me.Controls.Add(Me.CanPap)
        Me.Controls.Add(Me.CanCov)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmAnimation"
        Me.Text = "FrmAnimation"
        Me.ResumeLayout(False)

    End Sub

End Class
