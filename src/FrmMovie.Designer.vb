<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMovie
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overschrijft de Dispose methode voor de opschoning componenten.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Vereist door de Windows Form Designer
    Private components As System.ComponentModel.IContainer

    '*********************************************************************
    '* InitializeComponent wordt door de Windows Form Designer vereist
    '* Gewijzigd met de Windows Form Designer.  
    '* Wijzig het niet met de editor voor de code.
    '*********************************************************************
    Friend WithEvents MP As AxMediaPlayer.AxMediaPlayer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMovie))
        Me.MP = New AxMediaPlayer.AxMediaPlayer
        CType(Me.MP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MP
        '
        Me.MP.Location = New System.Drawing.Point(0, 0)
        Me.MP.Name = "MP"
        Me.MP.OcxState = CType(resources.GetObject("MP.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MP.Size = New System.Drawing.Size(232, 192)
        Me.MP.TabIndex = 1
        '
        'FrmMovie
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(232, 192)
        Me.ControlBox = False
        Me.Controls.Add(Me.MP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmMovie"
        Me.Text = "Form2"
        Me.TopMost = True
        CType(Me.MP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
