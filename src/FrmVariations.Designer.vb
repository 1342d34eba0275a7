Partial Class FrmVariations
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents CanPrev0 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev1 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev2 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev5 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev4 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev3 As System.Windows.Forms.PictureBox
    Friend WithEvents SttFilter0 As System.Windows.Forms.Label
    Friend WithEvents CanPrev8 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev7 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev6 As System.Windows.Forms.PictureBox
    Friend WithEvents SttFilter2 As System.Windows.Forms.Label
    Friend WithEvents SttFilter4 As System.Windows.Forms.Label
    Friend WithEvents SttFilter1 As System.Windows.Forms.Label
    Friend WithEvents SttFilter3 As System.Windows.Forms.Label
    Friend WithEvents SttFilter5 As System.Windows.Forms.Label
    Friend WithEvents CanScroll As System.Windows.Forms.PictureBox
    Friend WithEvents CmdOk As System.Windows.Forms.Button
    Friend WithEvents ScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents ScrollBar2 As System.Windows.Forms.VScrollBar
    Friend WithEvents PubUndo As System.Windows.Forms.Button
    Friend WithEvents PubRedo As System.Windows.Forms.Button
    Friend WithEvents pBar As System.Windows.Forms.ProgressBar
    Friend WithEvents CanPrev11 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev10 As System.Windows.Forms.PictureBox
    Friend WithEvents CanPrev9 As System.Windows.Forms.PictureBox
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CanPrev0 = New System.Windows.Forms.PictureBox
        Me.CanPrev1 = New System.Windows.Forms.PictureBox
        Me.CanPrev2 = New System.Windows.Forms.PictureBox
        Me.CanPrev5 = New System.Windows.Forms.PictureBox
        Me.CanPrev4 = New System.Windows.Forms.PictureBox
        Me.CanPrev3 = New System.Windows.Forms.PictureBox
        Me.SttFilter0 = New System.Windows.Forms.Label
        Me.CanPrev8 = New System.Windows.Forms.PictureBox
        Me.CanPrev7 = New System.Windows.Forms.PictureBox
        Me.CanPrev6 = New System.Windows.Forms.PictureBox
        Me.SttFilter2 = New System.Windows.Forms.Label
        Me.SttFilter4 = New System.Windows.Forms.Label
        Me.SttFilter1 = New System.Windows.Forms.Label
        Me.SttFilter3 = New System.Windows.Forms.Label
        Me.SttFilter5 = New System.Windows.Forms.Label
        Me.CanScroll = New System.Windows.Forms.PictureBox
        Me.ScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.ScrollBar2 = New System.Windows.Forms.VScrollBar
        Me.CmdOk = New System.Windows.Forms.Button
        Me.PubUndo = New System.Windows.Forms.Button
        Me.PubRedo = New System.Windows.Forms.Button
        Me.pBar = New System.Windows.Forms.ProgressBar
        Me.CanPrev11 = New System.Windows.Forms.PictureBox
        Me.CanPrev10 = New System.Windows.Forms.PictureBox
        Me.CanPrev9 = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'CanPrev0
        '
        Me.CanPrev0.BackColor = System.Drawing.Color.Black
        Me.CanPrev0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev0.Location = New System.Drawing.Point(96, 8)
        Me.CanPrev0.Name = "CanPrev0"
        Me.CanPrev0.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev0.TabIndex = 0
        Me.CanPrev0.TabStop = False
        '
        'CanPrev1
        '
        Me.CanPrev1.BackColor = System.Drawing.Color.Black
        Me.CanPrev1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev1.Location = New System.Drawing.Point(184, 8)
        Me.CanPrev1.Name = "CanPrev1"
        Me.CanPrev1.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev1.TabIndex = 1
        Me.CanPrev1.TabStop = False
        '
        'CanPrev2
        '
        Me.CanPrev2.BackColor = System.Drawing.Color.Black
        Me.CanPrev2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev2.Location = New System.Drawing.Point(272, 8)
        Me.CanPrev2.Name = "CanPrev2"
        Me.CanPrev2.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev2.TabIndex = 2
        Me.CanPrev2.TabStop = False
        '
        'CanPrev5
        '
        Me.CanPrev5.BackColor = System.Drawing.Color.Black
        Me.CanPrev5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev5.Location = New System.Drawing.Point(272, 104)
        Me.CanPrev5.Name = "CanPrev5"
        Me.CanPrev5.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev5.TabIndex = 5
        Me.CanPrev5.TabStop = False
        '
        'CanPrev4
        '
        Me.CanPrev4.BackColor = System.Drawing.Color.Black
        Me.CanPrev4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev4.Location = New System.Drawing.Point(184, 104)
        Me.CanPrev4.Name = "CanPrev4"
        Me.CanPrev4.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev4.TabIndex = 4
        Me.CanPrev4.TabStop = False
        '
        'CanPrev3
        '
        Me.CanPrev3.BackColor = System.Drawing.Color.Black
        Me.CanPrev3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev3.Location = New System.Drawing.Point(96, 104)
        Me.CanPrev3.Name = "CanPrev3"
        Me.CanPrev3.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev3.TabIndex = 3
        Me.CanPrev3.TabStop = False
        '
        'SttFilter0
        '
        Me.SttFilter0.Location = New System.Drawing.Point(8, 88)
        Me.SttFilter0.Name = "SttFilter0"
        Me.SttFilter0.Size = New System.Drawing.Size(168, 16)
        Me.SttFilter0.TabIndex = 6
        Me.SttFilter0.Text = "Label1"
        Me.SttFilter0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CanPrev8
        '
        Me.CanPrev8.BackColor = System.Drawing.Color.Black
        Me.CanPrev8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev8.Location = New System.Drawing.Point(272, 200)
        Me.CanPrev8.Name = "CanPrev8"
        Me.CanPrev8.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev8.TabIndex = 9
        Me.CanPrev8.TabStop = False
        '
        'CanPrev7
        '
        Me.CanPrev7.BackColor = System.Drawing.Color.Black
        Me.CanPrev7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev7.Location = New System.Drawing.Point(184, 200)
        Me.CanPrev7.Name = "CanPrev7"
        Me.CanPrev7.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev7.TabIndex = 8
        Me.CanPrev7.TabStop = False
        '
        'CanPrev6
        '
        Me.CanPrev6.BackColor = System.Drawing.Color.Black
        Me.CanPrev6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev6.Location = New System.Drawing.Point(96, 200)
        Me.CanPrev6.Name = "CanPrev6"
        Me.CanPrev6.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev6.TabIndex = 7
        Me.CanPrev6.TabStop = False
        '
        'SttFilter2
        '
        Me.SttFilter2.Location = New System.Drawing.Point(8, 184)
        Me.SttFilter2.Name = "SttFilter2"
        Me.SttFilter2.Size = New System.Drawing.Size(168, 16)
        Me.SttFilter2.TabIndex = 10
        Me.SttFilter2.Text = "Label1"
        Me.SttFilter2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SttFilter4
        '
        Me.SttFilter4.Location = New System.Drawing.Point(8, 280)
        Me.SttFilter4.Name = "SttFilter4"
        Me.SttFilter4.Size = New System.Drawing.Size(168, 16)
        Me.SttFilter4.TabIndex = 11
        Me.SttFilter4.Text = "Label1"
        Me.SttFilter4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SttFilter1
        '
        Me.SttFilter1.Location = New System.Drawing.Point(184, 88)
        Me.SttFilter1.Name = "SttFilter1"
        Me.SttFilter1.Size = New System.Drawing.Size(168, 16)
        Me.SttFilter1.TabIndex = 12
        Me.SttFilter1.Text = "Label1"
        Me.SttFilter1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SttFilter3
        '
        Me.SttFilter3.Location = New System.Drawing.Point(184, 184)
        Me.SttFilter3.Name = "SttFilter3"
        Me.SttFilter3.Size = New System.Drawing.Size(168, 16)
        Me.SttFilter3.TabIndex = 13
        Me.SttFilter3.Text = "Label1"
        Me.SttFilter3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SttFilter5
        '
        Me.SttFilter5.Location = New System.Drawing.Point(184, 280)
        Me.SttFilter5.Name = "SttFilter5"
        Me.SttFilter5.Size = New System.Drawing.Size(168, 16)
        Me.SttFilter5.TabIndex = 14
        Me.SttFilter5.Text = "Label1"
        Me.SttFilter5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CanScroll
        '
        Me.CanScroll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanScroll.Location = New System.Drawing.Point(360, 8)
        Me.CanScroll.Name = "CanScroll"
        Me.CanScroll.Size = New System.Drawing.Size(269, 271)
        Me.CanScroll.TabIndex = 15
        Me.CanScroll.TabStop = False
        '
        'ScrollBar1
        '
        Me.ScrollBar1.Location = New System.Drawing.Point(360, 279)
        Me.ScrollBar1.Name = "ScrollBar1"
        Me.ScrollBar1.Size = New System.Drawing.Size(270, 16)
        Me.ScrollBar1.TabIndex = 16
        '
        'ScrollBar2
        '
        Me.ScrollBar2.Location = New System.Drawing.Point(629, 7)
        Me.ScrollBar2.Name = "ScrollBar2"
        Me.ScrollBar2.Size = New System.Drawing.Size(16, 271)
        Me.ScrollBar2.TabIndex = 17
        '
        'CmdOk
        '
        Me.CmdOk.Location = New System.Drawing.Point(280, 336)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(104, 24)
        Me.CmdOk.TabIndex = 18
        Me.CmdOk.Text = "Ok"
        '
        'PubUndo
        '
        Me.PubUndo.Location = New System.Drawing.Point(496, 304)
        Me.PubUndo.Name = "PubUndo"
        Me.PubUndo.Size = New System.Drawing.Size(80, 24)
        Me.PubUndo.TabIndex = 19
        Me.PubUndo.Text = "Undo"
        '
        'PubRedo
        '
        Me.PubRedo.Location = New System.Drawing.Point(416, 304)
        Me.PubRedo.Name = "PubRedo"
        Me.PubRedo.Size = New System.Drawing.Size(80, 24)
        Me.PubRedo.TabIndex = 20
        Me.PubRedo.Text = "Redo"
        '
        'pBar
        '
        Me.pBar.Location = New System.Drawing.Point(8, 304)
        Me.pBar.Maximum = 200
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(344, 16)
        Me.pBar.Step = 1
        Me.pBar.TabIndex = 21
        Me.pBar.Visible = False
        '
        'CanPrev11
        '
        Me.CanPrev11.BackColor = System.Drawing.Color.Black
        Me.CanPrev11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev11.Location = New System.Drawing.Point(8, 200)
        Me.CanPrev11.Name = "CanPrev11"
        Me.CanPrev11.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev11.TabIndex = 24
        Me.CanPrev11.TabStop = False
        '
        'CanPrev10
        '
        Me.CanPrev10.BackColor = System.Drawing.Color.Black
        Me.CanPrev10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev10.Location = New System.Drawing.Point(8, 104)
        Me.CanPrev10.Name = "CanPrev10"
        Me.CanPrev10.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev10.TabIndex = 23
        Me.CanPrev10.TabStop = False
        '
        'CanPrev9
        '
        Me.CanPrev9.BackColor = System.Drawing.Color.Black
        Me.CanPrev9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CanPrev9.Location = New System.Drawing.Point(8, 8)
        Me.CanPrev9.Name = "CanPrev9"
        Me.CanPrev9.Size = New System.Drawing.Size(80, 80)
        Me.CanPrev9.TabIndex = 22
        Me.CanPrev9.TabStop = False
        '
        'FrmVariations
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(656, 365)
        Me.ControlBox = False
        Me.Controls.Add(Me.CanPrev11)
        Me.Controls.Add(Me.CanPrev10)
        Me.Controls.Add(Me.CanPrev9)
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.PubRedo)
        Me.Controls.Add(Me.PubUndo)
        Me.Controls.Add(Me.CmdOk)
        Me.Controls.Add(Me.ScrollBar2)
        Me.Controls.Add(Me.ScrollBar1)
        Me.Controls.Add(Me.CanScroll)
        Me.Controls.Add(Me.SttFilter5)
        Me.Controls.Add(Me.SttFilter3)
        Me.Controls.Add(Me.SttFilter1)
        Me.Controls.Add(Me.SttFilter4)
        Me.Controls.Add(Me.SttFilter2)
        Me.Controls.Add(Me.CanPrev8)
        Me.Controls.Add(Me.CanPrev7)
        Me.Controls.Add(Me.CanPrev6)
        Me.Controls.Add(Me.SttFilter0)
        Me.Controls.Add(Me.CanPrev5)
        Me.Controls.Add(Me.CanPrev4)
        Me.Controls.Add(Me.CanPrev3)
        Me.Controls.Add(Me.CanPrev2)
        Me.Controls.Add(Me.CanPrev1)
        Me.Controls.Add(Me.CanPrev0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmVariations"
        Me.Text = "FrmVariations"
        Me.ResumeLayout(False)

    End Sub

End Class
