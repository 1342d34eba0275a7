Partial Class FrmTextPalette
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Erforderlich für den Windows  Formular-Designer 
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BvBFont As System.Windows.Forms.Button
    Friend WithEvents FontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents ButUndo As System.Windows.Forms.Button
    Friend WithEvents ButRedo As System.Windows.Forms.Button
    Friend WithEvents BvbSelFarw As System.Windows.Forms.Button
    Friend WithEvents BvbJustL As System.Windows.Forms.Button
    Friend WithEvents BvbJustM As System.Windows.Forms.Button
    Friend WithEvents BvbJustR As System.Windows.Forms.Button
    Friend WithEvents BvbG As System.Windows.Forms.Button
    Friend WithEvents BvbI As System.Windows.Forms.Button
    Friend WithEvents BvbU As System.Windows.Forms.Button
    Friend WithEvents BvbIndx As System.Windows.Forms.Button
    Friend WithEvents BvbExp As System.Windows.Forms.Button
    Friend WithEvents TbFontSize As System.Windows.Forms.TrackBar
    Friend WithEvents LblFontSize As System.Windows.Forms.Label
    'HINWEIS: Die folgende Prozedur ist für den Windows  Formular-Designer erforderlich
    'Sie kann mit dem Windows  Formular-Designer geändert werden.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmTextPalette))
        Me.BvBFont = New System.Windows.Forms.Button
        Me.ButUndo = New System.Windows.Forms.Button
        Me.ButRedo = New System.Windows.Forms.Button
        Me.FontDialog = New System.Windows.Forms.FontDialog
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.BvbSelFarw = New System.Windows.Forms.Button
        Me.BvbJustL = New System.Windows.Forms.Button
        Me.BvbJustM = New System.Windows.Forms.Button
        Me.BvbJustR = New System.Windows.Forms.Button
        Me.BvbG = New System.Windows.Forms.Button
        Me.BvbI = New System.Windows.Forms.Button
        Me.BvbU = New System.Windows.Forms.Button
        Me.BvbIndx = New System.Windows.Forms.Button
        Me.BvbExp = New System.Windows.Forms.Button
        Me.TbFontSize = New System.Windows.Forms.TrackBar
        Me.LblFontSize = New System.Windows.Forms.Label
        CType(Me.TbFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BvBFont
        '
        Me.BvBFont.Location = New System.Drawing.Point(8, 7)
        Me.BvBFont.Name = "BvBFont"
        Me.BvBFont.Size = New System.Drawing.Size(168, 24)
        Me.BvBFont.TabIndex = 0
        Me.BvBFont.Text = "Button1"
        '
        'ButUndo
        '
        Me.ButUndo.Location = New System.Drawing.Point(7, 136)
        Me.ButUndo.Name = "ButUndo"
        Me.ButUndo.Size = New System.Drawing.Size(86, 23)
        Me.ButUndo.TabIndex = 13
        Me.ButUndo.Text = "Wiederrufen"
        '
        'ButRedo
        '
        Me.ButRedo.Location = New System.Drawing.Point(93, 136)
        Me.ButRedo.Name = "ButRedo"
        Me.ButRedo.Size = New System.Drawing.Size(80, 23)
        Me.ButRedo.TabIndex = 14
        Me.ButRedo.Text = "Button2"
        '
        'BvbSelFarw
        '
        Me.BvbSelFarw.Image = CType(resources.GetObject("BvbSelFarw.Image"), System.Drawing.Image)
        Me.BvbSelFarw.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbSelFarw.Location = New System.Drawing.Point(8, 72)
        Me.BvbSelFarw.Name = "BvbSelFarw"
        Me.BvbSelFarw.Size = New System.Drawing.Size(32, 27)
        Me.BvbSelFarw.TabIndex = 15
        '
        'BvbJustL
        '
        Me.BvbJustL.Image = CType(resources.GetObject("BvbJustL.Image"), System.Drawing.Image)
        Me.BvbJustL.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbJustL.Location = New System.Drawing.Point(42, 72)
        Me.BvbJustL.Name = "BvbJustL"
        Me.BvbJustL.Size = New System.Drawing.Size(32, 27)
        Me.BvbJustL.TabIndex = 16
        '
        'BvbJustM
        '
        Me.BvbJustM.Image = CType(resources.GetObject("BvbJustM.Image"), System.Drawing.Image)
        Me.BvbJustM.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbJustM.Location = New System.Drawing.Point(76, 72)
        Me.BvbJustM.Name = "BvbJustM"
        Me.BvbJustM.Size = New System.Drawing.Size(32, 27)
        Me.BvbJustM.TabIndex = 17
        '
        'BvbJustR
        '
        Me.BvbJustR.Image = CType(resources.GetObject("BvbJustR.Image"), System.Drawing.Image)
        Me.BvbJustR.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbJustR.Location = New System.Drawing.Point(110, 72)
        Me.BvbJustR.Name = "BvbJustR"
        Me.BvbJustR.Size = New System.Drawing.Size(32, 27)
        Me.BvbJustR.TabIndex = 18
        '
        'BvbG
        '
        Me.BvbG.Image = CType(resources.GetObject("BvbG.Image"), System.Drawing.Image)
        Me.BvbG.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbG.Location = New System.Drawing.Point(8, 104)
        Me.BvbG.Name = "BvbG"
        Me.BvbG.Size = New System.Drawing.Size(32, 27)
        Me.BvbG.TabIndex = 19
        '
        'BvbI
        '
        Me.BvbI.Image = CType(resources.GetObject("BvbI.Image"), System.Drawing.Image)
        Me.BvbI.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbI.Location = New System.Drawing.Point(42, 104)
        Me.BvbI.Name = "BvbI"
        Me.BvbI.Size = New System.Drawing.Size(32, 27)
        Me.BvbI.TabIndex = 20
        '
        'BvbU
        '
        Me.BvbU.Image = CType(resources.GetObject("BvbU.Image"), System.Drawing.Image)
        Me.BvbU.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbU.Location = New System.Drawing.Point(76, 104)
        Me.BvbU.Name = "BvbU"
        Me.BvbU.Size = New System.Drawing.Size(32, 27)
        Me.BvbU.TabIndex = 21
        '
        'BvbIndx
        '
        Me.BvbIndx.Image = CType(resources.GetObject("BvbIndx.Image"), System.Drawing.Image)
        Me.BvbIndx.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbIndx.Location = New System.Drawing.Point(110, 104)
        Me.BvbIndx.Name = "BvbIndx"
        Me.BvbIndx.Size = New System.Drawing.Size(32, 27)
        Me.BvbIndx.TabIndex = 22
        '
        'BvbExp
        '
        Me.BvbExp.Image = CType(resources.GetObject("BvbExp.Image"), System.Drawing.Image)
        Me.BvbExp.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.BvbExp.Location = New System.Drawing.Point(144, 104)
        Me.BvbExp.Name = "BvbExp"
        Me.BvbExp.Size = New System.Drawing.Size(32, 27)
        Me.BvbExp.TabIndex = 23
        '
        'TbFontSize
        '
        Me.TbFontSize.LargeChange = 10
        Me.TbFontSize.Location = New System.Drawing.Point(48, 36)
        Me.TbFontSize.Maximum = 256
        Me.TbFontSize.Minimum = 3
        Me.TbFontSize.Name = "TbFontSize"
        Me.TbFontSize.Size = New System.Drawing.Size(136, 42)
        Me.TbFontSize.TabIndex = 24
        Me.TbFontSize.TickFrequency = 10
        Me.TbFontSize.Value = 12
        '
        'LblFontSize
        '
        Me.LblFontSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFontSize.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblFontSize.Location = New System.Drawing.Point(8, 36)
        Me.LblFontSize.Name = "LblFontSize"
        Me.LblFontSize.Size = New System.Drawing.Size(40, 23)
        Me.LblFontSize.TabIndex = 25
        Me.LblFontSize.Text = "12"
        Me.LblFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmTextPalette
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(186, 136)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblFontSize)
        Me.Controls.Add(Me.BvbExp)
        Me.Controls.Add(Me.BvbIndx)
        Me.Controls.Add(Me.BvbU)
        Me.Controls.Add(Me.BvbI)
        Me.Controls.Add(Me.BvbG)
        Me.Controls.Add(Me.BvbJustR)
        Me.Controls.Add(Me.BvbJustM)
        Me.Controls.Add(Me.BvbJustL)
        Me.Controls.Add(Me.BvbSelFarw)
        Me.Controls.Add(Me.ButRedo)
        Me.Controls.Add(Me.ButUndo)
        Me.Controls.Add(Me.BvBFont)
        Me.Controls.Add(Me.TbFontSize)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmTextPalette"
        Me.Text = "FrmTextPalette"
        Me.TopMost = True
        CType(Me.TbFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
