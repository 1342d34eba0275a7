<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Data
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

    Friend WithEvents RechtsD As System.Windows.Forms.PictureBox
    Friend WithEvents RechtsU As System.Windows.Forms.PictureBox
    Friend WithEvents LinksU As System.Windows.Forms.PictureBox
    Friend WithEvents LinksD As System.Windows.Forms.PictureBox
    Friend WithEvents AnglePict As System.Windows.Forms.PictureBox
    Friend WithEvents imgUnlocked As System.Windows.Forms.PictureBox
    Friend WithEvents imgLocked As System.Windows.Forms.PictureBox
    Friend WithEvents F0 As System.Windows.Forms.PictureBox
    Friend WithEvents F1 As System.Windows.Forms.PictureBox
    Friend WithEvents F3 As System.Windows.Forms.PictureBox
    Friend WithEvents F2 As System.Windows.Forms.PictureBox
    Friend WithEvents F7 As System.Windows.Forms.PictureBox
    Friend WithEvents F6 As System.Windows.Forms.PictureBox
    Friend WithEvents F5 As System.Windows.Forms.PictureBox
    Friend WithEvents F4 As System.Windows.Forms.PictureBox
    Friend WithEvents F9 As System.Windows.Forms.PictureBox
    Friend WithEvents F8 As System.Windows.Forms.PictureBox
    Friend WithEvents F19 As System.Windows.Forms.PictureBox
    Friend WithEvents F18 As System.Windows.Forms.PictureBox
    Friend WithEvents F17 As System.Windows.Forms.PictureBox
    Friend WithEvents F16 As System.Windows.Forms.PictureBox
    Friend WithEvents F15 As System.Windows.Forms.PictureBox
    Friend WithEvents F14 As System.Windows.Forms.PictureBox
    Friend WithEvents F13 As System.Windows.Forms.PictureBox
    Friend WithEvents F12 As System.Windows.Forms.PictureBox
    Friend WithEvents F11 As System.Windows.Forms.PictureBox
    Friend WithEvents F10 As System.Windows.Forms.PictureBox
    Friend WithEvents F29 As System.Windows.Forms.PictureBox
    Friend WithEvents F28 As System.Windows.Forms.PictureBox
    Friend WithEvents F27 As System.Windows.Forms.PictureBox
    Friend WithEvents F26 As System.Windows.Forms.PictureBox
    Friend WithEvents F25 As System.Windows.Forms.PictureBox
    Friend WithEvents F24 As System.Windows.Forms.PictureBox
    Friend WithEvents F23 As System.Windows.Forms.PictureBox
    Friend WithEvents F22 As System.Windows.Forms.PictureBox
    Friend WithEvents F21 As System.Windows.Forms.PictureBox
    Friend WithEvents F20 As System.Windows.Forms.PictureBox
    Friend WithEvents F39 As System.Windows.Forms.PictureBox
    Friend WithEvents F38 As System.Windows.Forms.PictureBox
    Friend WithEvents F37 As System.Windows.Forms.PictureBox
    Friend WithEvents F36 As System.Windows.Forms.PictureBox
    Friend WithEvents F35 As System.Windows.Forms.PictureBox
    Friend WithEvents F34 As System.Windows.Forms.PictureBox
    Friend WithEvents F33 As System.Windows.Forms.PictureBox
    Friend WithEvents F32 As System.Windows.Forms.PictureBox
    Friend WithEvents F31 As System.Windows.Forms.PictureBox
    Friend WithEvents F30 As System.Windows.Forms.PictureBox
    Friend WithEvents M23 As System.Windows.Forms.PictureBox
    Friend WithEvents M22 As System.Windows.Forms.PictureBox
    Friend WithEvents M21 As System.Windows.Forms.PictureBox
    Friend WithEvents M20 As System.Windows.Forms.PictureBox
    Friend WithEvents M19 As System.Windows.Forms.PictureBox
    Friend WithEvents M18 As System.Windows.Forms.PictureBox
    Friend WithEvents M17 As System.Windows.Forms.PictureBox
    Friend WithEvents M16 As System.Windows.Forms.PictureBox
    Friend WithEvents M15 As System.Windows.Forms.PictureBox
    Friend WithEvents M14 As System.Windows.Forms.PictureBox
    Friend WithEvents M13 As System.Windows.Forms.PictureBox
    Friend WithEvents M12 As System.Windows.Forms.PictureBox
    Friend WithEvents M11 As System.Windows.Forms.PictureBox
    Friend WithEvents M10 As System.Windows.Forms.PictureBox
    Friend WithEvents M9 As System.Windows.Forms.PictureBox
    Friend WithEvents M8 As System.Windows.Forms.PictureBox
    Friend WithEvents M7 As System.Windows.Forms.PictureBox
    Friend WithEvents M6 As System.Windows.Forms.PictureBox
    Friend WithEvents M5 As System.Windows.Forms.PictureBox
    Friend WithEvents M4 As System.Windows.Forms.PictureBox
    Friend WithEvents M3 As System.Windows.Forms.PictureBox
    Friend WithEvents M2 As System.Windows.Forms.PictureBox
    Friend WithEvents M1 As System.Windows.Forms.PictureBox
    Friend WithEvents M0 As System.Windows.Forms.PictureBox
    Friend WithEvents ImgMovie As System.Windows.Forms.PictureBox
    Friend WithEvents imgSound As System.Windows.Forms.PictureBox
    Friend WithEvents imgLink As System.Windows.Forms.PictureBox
    Friend WithEvents imgHD As System.Windows.Forms.PictureBox
    Friend WithEvents ImgAnim As System.Windows.Forms.ImageList
    Friend WithEvents SonClipArt As System.Windows.Forms.PictureBox
    Friend WithEvents ImgCorbeille As System.Windows.Forms.PictureBox
    Friend WithEvents ImgCorbeilleD As System.Windows.Forms.PictureBox
    Friend WithEvents ImgTeo As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Data))
        Me.RechtsD = New System.Windows.Forms.PictureBox()
        Me.RechtsU = New System.Windows.Forms.PictureBox()
        Me.LinksU = New System.Windows.Forms.PictureBox()
        Me.LinksD = New System.Windows.Forms.PictureBox()
        Me.AnglePict = New System.Windows.Forms.PictureBox()
        Me.imgUnlocked = New System.Windows.Forms.PictureBox()
        Me.imgLocked = New System.Windows.Forms.PictureBox()
        Me.F0 = New System.Windows.Forms.PictureBox()
        Me.F1 = New System.Windows.Forms.PictureBox()
        Me.F3 = New System.Windows.Forms.PictureBox()
        Me.F2 = New System.Windows.Forms.PictureBox()
        Me.F7 = New System.Windows.Forms.PictureBox()
        Me.F6 = New System.Windows.Forms.PictureBox()
        Me.F5 = New System.Windows.Forms.PictureBox()
        Me.F4 = New System.Windows.Forms.PictureBox()
        Me.F9 = New System.Windows.Forms.PictureBox()
        Me.F8 = New System.Windows.Forms.PictureBox()
        Me.F19 = New System.Windows.Forms.PictureBox()
        Me.F18 = New System.Windows.Forms.PictureBox()
        Me.F17 = New System.Windows.Forms.PictureBox()
        Me.F16 = New System.Windows.Forms.PictureBox()
        Me.F15 = New System.Windows.Forms.PictureBox()
        Me.F14 = New System.Windows.Forms.PictureBox()
        Me.F13 = New System.Windows.Forms.PictureBox()
        Me.F12 = New System.Windows.Forms.PictureBox()
        Me.F11 = New System.Windows.Forms.PictureBox()
        Me.F10 = New System.Windows.Forms.PictureBox()
        Me.F29 = New System.Windows.Forms.PictureBox()
        Me.F28 = New System.Windows.Forms.PictureBox()
        Me.F27 = New System.Windows.Forms.PictureBox()
        Me.F26 = New System.Windows.Forms.PictureBox()
        Me.F25 = New System.Windows.Forms.PictureBox()
        Me.F24 = New System.Windows.Forms.PictureBox()
        Me.F23 = New System.Windows.Forms.PictureBox()
        Me.F22 = New System.Windows.Forms.PictureBox()
        Me.F21 = New System.Windows.Forms.PictureBox()
        Me.F20 = New System.Windows.Forms.PictureBox()
        Me.F39 = New System.Windows.Forms.PictureBox()
        Me.F38 = New System.Windows.Forms.PictureBox()
        Me.F37 = New System.Windows.Forms.PictureBox()
        Me.F36 = New System.Windows.Forms.PictureBox()
        Me.F35 = New System.Windows.Forms.PictureBox()
        Me.F34 = New System.Windows.Forms.PictureBox()
        Me.F33 = New System.Windows.Forms.PictureBox()
        Me.F32 = New System.Windows.Forms.PictureBox()
        Me.F31 = New System.Windows.Forms.PictureBox()
        Me.F30 = New System.Windows.Forms.PictureBox()
        Me.M23 = New System.Windows.Forms.PictureBox()
        Me.M22 = New System.Windows.Forms.PictureBox()
        Me.M21 = New System.Windows.Forms.PictureBox()
        Me.M20 = New System.Windows.Forms.PictureBox()
        Me.M19 = New System.Windows.Forms.PictureBox()
        Me.M18 = New System.Windows.Forms.PictureBox()
        Me.M17 = New System.Windows.Forms.PictureBox()
        Me.M16 = New System.Windows.Forms.PictureBox()
        Me.M15 = New System.Windows.Forms.PictureBox()
        Me.M14 = New System.Windows.Forms.PictureBox()
        Me.M13 = New System.Windows.Forms.PictureBox()
        Me.M12 = New System.Windows.Forms.PictureBox()
        Me.M11 = New System.Windows.Forms.PictureBox()
        Me.M10 = New System.Windows.Forms.PictureBox()
        Me.M9 = New System.Windows.Forms.PictureBox()
        Me.M8 = New System.Windows.Forms.PictureBox()
        Me.M7 = New System.Windows.Forms.PictureBox()
        Me.M6 = New System.Windows.Forms.PictureBox()
        Me.M5 = New System.Windows.Forms.PictureBox()
        Me.M4 = New System.Windows.Forms.PictureBox()
        Me.M3 = New System.Windows.Forms.PictureBox()
        Me.M2 = New System.Windows.Forms.PictureBox()
        Me.M1 = New System.Windows.Forms.PictureBox()
        Me.M0 = New System.Windows.Forms.PictureBox()
        Me.ImgMovie = New System.Windows.Forms.PictureBox()
        Me.imgSound = New System.Windows.Forms.PictureBox()
        Me.imgLink = New System.Windows.Forms.PictureBox()
        Me.imgHD = New System.Windows.Forms.PictureBox()
        Me.ImgAnim = New System.Windows.Forms.ImageList(Me.components)
        Me.SonClipArt = New System.Windows.Forms.PictureBox()
        Me.ImgCorbeille = New System.Windows.Forms.PictureBox()
        Me.ImgCorbeilleD = New System.Windows.Forms.PictureBox()
        Me.ImgTeo = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'RechtsD
        '
        Me.RechtsD.Image = CType(resources.GetObject("RechtsD.Image"), System.Drawing.Image)
        Me.RechtsD.Location = New System.Drawing.Point(8, 8)
        Me.RechtsD.Name = "RechtsD"
        Me.RechtsD.Size = New System.Drawing.Size(68, 32)
        Me.RechtsD.TabIndex = 0
        Me.RechtsD.TabStop = False
        '
        'RechtsU
        '
        Me.RechtsU.Image = CType(resources.GetObject("RechtsU.Image"), System.Drawing.Image)
        Me.RechtsU.Location = New System.Drawing.Point(80, 8)
        Me.RechtsU.Name = "RechtsU"
        Me.RechtsU.Size = New System.Drawing.Size(40, 32)
        Me.RechtsU.TabIndex = 1
        Me.RechtsU.TabStop = False
        '
        'LinksU
        '
        Me.LinksU.Image = CType(resources.GetObject("LinksU.Image"), System.Drawing.Image)
        Me.LinksU.Location = New System.Drawing.Point(80, 48)
        Me.LinksU.Name = "LinksU"
        Me.LinksU.Size = New System.Drawing.Size(40, 32)
        Me.LinksU.TabIndex = 3
        Me.LinksU.TabStop = False
        '
        'LinksD
        '
        Me.LinksD.Image = CType(resources.GetObject("LinksD.Image"), System.Drawing.Image)
        Me.LinksD.Location = New System.Drawing.Point(8, 48)
        Me.LinksD.Name = "LinksD"
        Me.LinksD.Size = New System.Drawing.Size(68, 32)
        Me.LinksD.TabIndex = 2
        Me.LinksD.TabStop = False
        '
        'AnglePict
        '
        Me.AnglePict.Image = CType(resources.GetObject("AnglePict.Image"), System.Drawing.Image)
        Me.AnglePict.Location = New System.Drawing.Point(160, 8)
        Me.AnglePict.Name = "AnglePict"
        Me.AnglePict.Size = New System.Drawing.Size(96, 88)
        Me.AnglePict.TabIndex = 5
        Me.AnglePict.TabStop = False
        '
        'imgUnlocked
        '
        Me.imgUnlocked.Image = CType(resources.GetObject("imgUnlocked.Image"), System.Drawing.Image)
        Me.imgUnlocked.Location = New System.Drawing.Point(400, 112)
        Me.imgUnlocked.Name = "imgUnlocked"
        Me.imgUnlocked.Size = New System.Drawing.Size(28, 24)
        Me.imgUnlocked.TabIndex = 47
        Me.imgUnlocked.TabStop = False
        '
        'imgLocked
        '
        Me.imgLocked.Image = CType(resources.GetObject("imgLocked.Image"), System.Drawing.Image)
        Me.imgLocked.Location = New System.Drawing.Point(368, 112)
        Me.imgLocked.Name = "imgLocked"
        Me.imgLocked.Size = New System.Drawing.Size(28, 24)
        Me.imgLocked.TabIndex = 46
        Me.imgLocked.TabStop = False
        '
        'F0
        '
        Me.F0.Image = CType(resources.GetObject("F0.Image"), System.Drawing.Image)
        Me.F0.Location = New System.Drawing.Point(568, 8)
        Me.F0.Name = "F0"
        Me.F0.Size = New System.Drawing.Size(16, 16)
        Me.F0.TabIndex = 48
        Me.F0.TabStop = False
        '
        'F1
        '
        Me.F1.Image = CType(resources.GetObject("F1.Image"), System.Drawing.Image)
        Me.F1.Location = New System.Drawing.Point(592, 8)
        Me.F1.Name = "F1"
        Me.F1.Size = New System.Drawing.Size(16, 16)
        Me.F1.TabIndex = 49
        Me.F1.TabStop = False
        '
        'F3
        '
        Me.F3.Image = CType(resources.GetObject("F3.Image"), System.Drawing.Image)
        Me.F3.Location = New System.Drawing.Point(640, 8)
        Me.F3.Name = "F3"
        Me.F3.Size = New System.Drawing.Size(16, 16)
        Me.F3.TabIndex = 51
        Me.F3.TabStop = False
        '
        'F2
        '
        Me.F2.Image = CType(resources.GetObject("F2.Image"), System.Drawing.Image)
        Me.F2.Location = New System.Drawing.Point(616, 8)
        Me.F2.Name = "F2"
        Me.F2.Size = New System.Drawing.Size(16, 16)
        Me.F2.TabIndex = 50
        Me.F2.TabStop = False
        '
        'F7
        '
        Me.F7.Image = CType(resources.GetObject("F7.Image"), System.Drawing.Image)
        Me.F7.Location = New System.Drawing.Point(736, 8)
        Me.F7.Name = "F7"
        Me.F7.Size = New System.Drawing.Size(16, 16)
        Me.F7.TabIndex = 55
        Me.F7.TabStop = False
        '
        'F6
        '
        Me.F6.Image = CType(resources.GetObject("F6.Image"), System.Drawing.Image)
        Me.F6.Location = New System.Drawing.Point(712, 8)
        Me.F6.Name = "F6"
        Me.F6.Size = New System.Drawing.Size(16, 16)
        Me.F6.TabIndex = 54
        Me.F6.TabStop = False
        '
        'F5
        '
        Me.F5.Image = CType(resources.GetObject("F5.Image"), System.Drawing.Image)
        Me.F5.Location = New System.Drawing.Point(688, 8)
        Me.F5.Name = "F5"
        Me.F5.Size = New System.Drawing.Size(16, 16)
        Me.F5.TabIndex = 53
        Me.F5.TabStop = False
        '
        'F4
        '
        Me.F4.Image = CType(resources.GetObject("F4.Image"), System.Drawing.Image)
        Me.F4.Location = New System.Drawing.Point(664, 8)
        Me.F4.Name = "F4"
        Me.F4.Size = New System.Drawing.Size(16, 16)
        Me.F4.TabIndex = 52
        Me.F4.TabStop = False
        '
        'F9
        '
        Me.F9.Image = CType(resources.GetObject("F9.Image"), System.Drawing.Image)
        Me.F9.Location = New System.Drawing.Point(784, 8)
        Me.F9.Name = "F9"
        Me.F9.Size = New System.Drawing.Size(16, 16)
        Me.F9.TabIndex = 57
        Me.F9.TabStop = False
        '
        'F8
        '
        Me.F8.Image = CType(resources.GetObject("F8.Image"), System.Drawing.Image)
        Me.F8.Location = New System.Drawing.Point(760, 8)
        Me.F8.Name = "F8"
        Me.F8.Size = New System.Drawing.Size(16, 16)
        Me.F8.TabIndex = 56
        Me.F8.TabStop = False
        '
        'F19
        '
        Me.F19.Image = CType(resources.GetObject("F19.Image"), System.Drawing.Image)
        Me.F19.Location = New System.Drawing.Point(784, 32)
        Me.F19.Name = "F19"
        Me.F19.Size = New System.Drawing.Size(16, 16)
        Me.F19.TabIndex = 67
        Me.F19.TabStop = False
        '
        'F18
        '
        Me.F18.Image = CType(resources.GetObject("F18.Image"), System.Drawing.Image)
        Me.F18.Location = New System.Drawing.Point(760, 32)
        Me.F18.Name = "F18"
        Me.F18.Size = New System.Drawing.Size(16, 16)
        Me.F18.TabIndex = 66
        Me.F18.TabStop = False
        '
        'F17
        '
        Me.F17.Image = CType(resources.GetObject("F17.Image"), System.Drawing.Image)
        Me.F17.Location = New System.Drawing.Point(736, 32)
        Me.F17.Name = "F17"
        Me.F17.Size = New System.Drawing.Size(16, 16)
        Me.F17.TabIndex = 65
        Me.F17.TabStop = False
        '
        'F16
        '
        Me.F16.Image = CType(resources.GetObject("F16.Image"), System.Drawing.Image)
        Me.F16.Location = New System.Drawing.Point(712, 32)
        Me.F16.Name = "F16"
        Me.F16.Size = New System.Drawing.Size(16, 16)
        Me.F16.TabIndex = 64
        Me.F16.TabStop = False
        '
        'F15
        '
        Me.F15.Image = CType(resources.GetObject("F15.Image"), System.Drawing.Image)
        Me.F15.Location = New System.Drawing.Point(688, 32)
        Me.F15.Name = "F15"
        Me.F15.Size = New System.Drawing.Size(16, 16)
        Me.F15.TabIndex = 63
        Me.F15.TabStop = False
        '
        'F14
        '
        Me.F14.Image = CType(resources.GetObject("F14.Image"), System.Drawing.Image)
        Me.F14.Location = New System.Drawing.Point(664, 32)
        Me.F14.Name = "F14"
        Me.F14.Size = New System.Drawing.Size(16, 16)
        Me.F14.TabIndex = 62
        Me.F14.TabStop = False
        '
        'F13
        '
        Me.F13.Image = CType(resources.GetObject("F13.Image"), System.Drawing.Image)
        Me.F13.Location = New System.Drawing.Point(640, 32)
        Me.F13.Name = "F13"
        Me.F13.Size = New System.Drawing.Size(16, 16)
        Me.F13.TabIndex = 61
        Me.F13.TabStop = False
        '
        'F12
        '
        Me.F12.Image = CType(resources.GetObject("F12.Image"), System.Drawing.Image)
        Me.F12.Location = New System.Drawing.Point(616, 32)
        Me.F12.Name = "F12"
        Me.F12.Size = New System.Drawing.Size(16, 16)
        Me.F12.TabIndex = 60
        Me.F12.TabStop = False
        '
        'F11
        '
        Me.F11.Image = CType(resources.GetObject("F11.Image"), System.Drawing.Image)
        Me.F11.Location = New System.Drawing.Point(592, 32)
        Me.F11.Name = "F11"
        Me.F11.Size = New System.Drawing.Size(16, 16)
        Me.F11.TabIndex = 59
        Me.F11.TabStop = False
        '
        'F10
        '
        Me.F10.Image = CType(resources.GetObject("F10.Image"), System.Drawing.Image)
        Me.F10.Location = New System.Drawing.Point(568, 32)
        Me.F10.Name = "F10"
        Me.F10.Size = New System.Drawing.Size(16, 16)
        Me.F10.TabIndex = 58
        Me.F10.TabStop = False
        '
        'F29
        '
        Me.F29.Image = CType(resources.GetObject("F29.Image"), System.Drawing.Image)
        Me.F29.Location = New System.Drawing.Point(784, 56)
        Me.F29.Name = "F29"
        Me.F29.Size = New System.Drawing.Size(16, 16)
        Me.F29.TabIndex = 77
        Me.F29.TabStop = False
        '
        'F28
        '
        Me.F28.Image = CType(resources.GetObject("F28.Image"), System.Drawing.Image)
        Me.F28.Location = New System.Drawing.Point(760, 56)
        Me.F28.Name = "F28"
        Me.F28.Size = New System.Drawing.Size(16, 16)
        Me.F28.TabIndex = 76
        Me.F28.TabStop = False
        '
        'F27
        '
        Me.F27.Image = CType(resources.GetObject("F27.Image"), System.Drawing.Image)
        Me.F27.Location = New System.Drawing.Point(736, 56)
        Me.F27.Name = "F27"
        Me.F27.Size = New System.Drawing.Size(16, 16)
        Me.F27.TabIndex = 75
        Me.F27.TabStop = False
        '
        'F26
        '
        Me.F26.Image = CType(resources.GetObject("F26.Image"), System.Drawing.Image)
        Me.F26.Location = New System.Drawing.Point(712, 56)
        Me.F26.Name = "F26"
        Me.F26.Size = New System.Drawing.Size(16, 16)
        Me.F26.TabIndex = 74
        Me.F26.TabStop = False
        '
        'F25
        '
        Me.F25.Image = CType(resources.GetObject("F25.Image"), System.Drawing.Image)
        Me.F25.Location = New System.Drawing.Point(688, 56)
        Me.F25.Name = "F25"
        Me.F25.Size = New System.Drawing.Size(16, 16)
        Me.F25.TabIndex = 73
        Me.F25.TabStop = False
        '
        'F24
        '
        Me.F24.Image = CType(resources.GetObject("F24.Image"), System.Drawing.Image)
        Me.F24.Location = New System.Drawing.Point(664, 56)
        Me.F24.Name = "F24"
        Me.F24.Size = New System.Drawing.Size(16, 16)
        Me.F24.TabIndex = 72
        Me.F24.TabStop = False
        '
        'F23
        '
        Me.F23.Image = CType(resources.GetObject("F23.Image"), System.Drawing.Image)
        Me.F23.Location = New System.Drawing.Point(640, 56)
        Me.F23.Name = "F23"
        Me.F23.Size = New System.Drawing.Size(16, 16)
        Me.F23.TabIndex = 71
        Me.F23.TabStop = False
        '
        'F22
        '
        Me.F22.Image = CType(resources.GetObject("F22.Image"), System.Drawing.Image)
        Me.F22.Location = New System.Drawing.Point(616, 56)
        Me.F22.Name = "F22"
        Me.F22.Size = New System.Drawing.Size(16, 16)
        Me.F22.TabIndex = 70
        Me.F22.TabStop = False
        '
        'F21
        '
        Me.F21.Image = CType(resources.GetObject("F21.Image"), System.Drawing.Image)
        Me.F21.Location = New System.Drawing.Point(592, 56)
        Me.F21.Name = "F21"
        Me.F21.Size = New System.Drawing.Size(16, 16)
        Me.F21.TabIndex = 69
        Me.F21.TabStop = False
        '
        'F20
        '
        Me.F20.Image = CType(resources.GetObject("F20.Image"), System.Drawing.Image)
        Me.F20.Location = New System.Drawing.Point(568, 56)
        Me.F20.Name = "F20"
        Me.F20.Size = New System.Drawing.Size(16, 16)
        Me.F20.TabIndex = 68
        Me.F20.TabStop = False
        '
        'F39
        '
        Me.F39.Image = CType(resources.GetObject("F39.Image"), System.Drawing.Image)
        Me.F39.Location = New System.Drawing.Point(784, 80)
        Me.F39.Name = "F39"
        Me.F39.Size = New System.Drawing.Size(16, 16)
        Me.F39.TabIndex = 87
        Me.F39.TabStop = False
        '
        'F38
        '
        Me.F38.Image = CType(resources.GetObject("F38.Image"), System.Drawing.Image)
        Me.F38.Location = New System.Drawing.Point(760, 80)
        Me.F38.Name = "F38"
        Me.F38.Size = New System.Drawing.Size(16, 16)
        Me.F38.TabIndex = 86
        Me.F38.TabStop = False
        '
        'F37
        '
        Me.F37.Image = CType(resources.GetObject("F37.Image"), System.Drawing.Image)
        Me.F37.Location = New System.Drawing.Point(736, 80)
        Me.F37.Name = "F37"
        Me.F37.Size = New System.Drawing.Size(16, 16)
        Me.F37.TabIndex = 85
        Me.F37.TabStop = False
        '
        'F36
        '
        Me.F36.Image = CType(resources.GetObject("F36.Image"), System.Drawing.Image)
        Me.F36.Location = New System.Drawing.Point(712, 80)
        Me.F36.Name = "F36"
        Me.F36.Size = New System.Drawing.Size(16, 16)
        Me.F36.TabIndex = 84
        Me.F36.TabStop = False
        '
        'F35
        '
        Me.F35.Image = CType(resources.GetObject("F35.Image"), System.Drawing.Image)
        Me.F35.Location = New System.Drawing.Point(688, 80)
        Me.F35.Name = "F35"
        Me.F35.Size = New System.Drawing.Size(16, 16)
        Me.F35.TabIndex = 83
        Me.F35.TabStop = False
        '
        'F34
        '
        Me.F34.Image = CType(resources.GetObject("F34.Image"), System.Drawing.Image)
        Me.F34.Location = New System.Drawing.Point(664, 80)
        Me.F34.Name = "F34"
        Me.F34.Size = New System.Drawing.Size(16, 16)
        Me.F34.TabIndex = 82
        Me.F34.TabStop = False
        '
        'F33
        '
        Me.F33.Image = CType(resources.GetObject("F33.Image"), System.Drawing.Image)
        Me.F33.Location = New System.Drawing.Point(640, 80)
        Me.F33.Name = "F33"
        Me.F33.Size = New System.Drawing.Size(16, 16)
        Me.F33.TabIndex = 81
        Me.F33.TabStop = False
        '
        'F32
        '
        Me.F32.Image = CType(resources.GetObject("F32.Image"), System.Drawing.Image)
        Me.F32.Location = New System.Drawing.Point(616, 80)
        Me.F32.Name = "F32"
        Me.F32.Size = New System.Drawing.Size(16, 16)
        Me.F32.TabIndex = 80
        Me.F32.TabStop = False
        '
        'F31
        '
        Me.F31.Image = CType(resources.GetObject("F31.Image"), System.Drawing.Image)
        Me.F31.Location = New System.Drawing.Point(592, 80)
        Me.F31.Name = "F31"
        Me.F31.Size = New System.Drawing.Size(16, 16)
        Me.F31.TabIndex = 79
        Me.F31.TabStop = False
        '
        'F30
        '
        Me.F30.Image = CType(resources.GetObject("F30.Image"), System.Drawing.Image)
        Me.F30.Location = New System.Drawing.Point(568, 80)
        Me.F30.Name = "F30"
        Me.F30.Size = New System.Drawing.Size(16, 16)
        Me.F30.TabIndex = 78
        Me.F30.TabStop = False
        '
        'M23
        '
        Me.M23.Image = CType(resources.GetObject("M23.Image"), System.Drawing.Image)
        Me.M23.Location = New System.Drawing.Point(640, 160)
        Me.M23.Name = "M23"
        Me.M23.Size = New System.Drawing.Size(16, 16)
        Me.M23.TabIndex = 111
        Me.M23.TabStop = False
        '
        'M22
        '
        Me.M22.Image = CType(resources.GetObject("M22.Image"), System.Drawing.Image)
        Me.M22.Location = New System.Drawing.Point(616, 160)
        Me.M22.Name = "M22"
        Me.M22.Size = New System.Drawing.Size(16, 16)
        Me.M22.TabIndex = 110
        Me.M22.TabStop = False
        '
        'M21
        '
        Me.M21.Image = CType(resources.GetObject("M21.Image"), System.Drawing.Image)
        Me.M21.Location = New System.Drawing.Point(592, 160)
        Me.M21.Name = "M21"
        Me.M21.Size = New System.Drawing.Size(16, 16)
        Me.M21.TabIndex = 109
        Me.M21.TabStop = False
        '
        'M20
        '
        Me.M20.Image = CType(resources.GetObject("M20.Image"), System.Drawing.Image)
        Me.M20.Location = New System.Drawing.Point(568, 160)
        Me.M20.Name = "M20"
        Me.M20.Size = New System.Drawing.Size(16, 16)
        Me.M20.TabIndex = 108
        Me.M20.TabStop = False
        '
        'M19
        '
        Me.M19.Image = CType(resources.GetObject("M19.Image"), System.Drawing.Image)
        Me.M19.Location = New System.Drawing.Point(784, 136)
        Me.M19.Name = "M19"
        Me.M19.Size = New System.Drawing.Size(16, 16)
        Me.M19.TabIndex = 107
        Me.M19.TabStop = False
        '
        'M18
        '
        Me.M18.Image = CType(resources.GetObject("M18.Image"), System.Drawing.Image)
        Me.M18.Location = New System.Drawing.Point(760, 136)
        Me.M18.Name = "M18"
        Me.M18.Size = New System.Drawing.Size(16, 16)
        Me.M18.TabIndex = 106
        Me.M18.TabStop = False
        '
        'M17
        '
        Me.M17.Image = CType(resources.GetObject("M17.Image"), System.Drawing.Image)
        Me.M17.Location = New System.Drawing.Point(736, 136)
        Me.M17.Name = "M17"
        Me.M17.Size = New System.Drawing.Size(16, 16)
        Me.M17.TabIndex = 105
        Me.M17.TabStop = False
        '
        'M16
        '
        Me.M16.Image = CType(resources.GetObject("M16.Image"), System.Drawing.Image)
        Me.M16.Location = New System.Drawing.Point(712, 136)
        Me.M16.Name = "M16"
        Me.M16.Size = New System.Drawing.Size(16, 16)
        Me.M16.TabIndex = 104
        Me.M16.TabStop = False
        '
        'M15
        '
        Me.M15.Image = CType(resources.GetObject("M15.Image"), System.Drawing.Image)
        Me.M15.Location = New System.Drawing.Point(688, 136)
        Me.M15.Name = "M15"
        Me.M15.Size = New System.Drawing.Size(16, 16)
        Me.M15.TabIndex = 103
        Me.M15.TabStop = False
        '
        'M14
        '
        Me.M14.Image = CType(resources.GetObject("M14.Image"), System.Drawing.Image)
        Me.M14.Location = New System.Drawing.Point(664, 136)
        Me.M14.Name = "M14"
        Me.M14.Size = New System.Drawing.Size(16, 16)
        Me.M14.TabIndex = 102
        Me.M14.TabStop = False
        '
        'M13
        '
        Me.M13.Image = CType(resources.GetObject("M13.Image"), System.Drawing.Image)
        Me.M13.Location = New System.Drawing.Point(640, 136)
        Me.M13.Name = "M13"
        Me.M13.Size = New System.Drawing.Size(16, 16)
        Me.M13.TabIndex = 101
        Me.M13.TabStop = False
        '
        'M12
        '
        Me.M12.Image = CType(resources.GetObject("M12.Image"), System.Drawing.Image)
        Me.M12.Location = New System.Drawing.Point(616, 136)
        Me.M12.Name = "M12"
        Me.M12.Size = New System.Drawing.Size(16, 16)
        Me.M12.TabIndex = 100
        Me.M12.TabStop = False
        '
        'M11
        '
        Me.M11.Image = CType(resources.GetObject("M11.Image"), System.Drawing.Image)
        Me.M11.Location = New System.Drawing.Point(592, 136)
        Me.M11.Name = "M11"
        Me.M11.Size = New System.Drawing.Size(16, 16)
        Me.M11.TabIndex = 99
        Me.M11.TabStop = False
        '
        'M10
        '
        Me.M10.Image = CType(resources.GetObject("M10.Image"), System.Drawing.Image)
        Me.M10.Location = New System.Drawing.Point(568, 136)
        Me.M10.Name = "M10"
        Me.M10.Size = New System.Drawing.Size(16, 16)
        Me.M10.TabIndex = 98
        Me.M10.TabStop = False
        '
        'M9
        '
        Me.M9.Image = CType(resources.GetObject("M9.Image"), System.Drawing.Image)
        Me.M9.Location = New System.Drawing.Point(784, 112)
        Me.M9.Name = "M9"
        Me.M9.Size = New System.Drawing.Size(16, 16)
        Me.M9.TabIndex = 97
        Me.M9.TabStop = False
        '
        'M8
        '
        Me.M8.Image = CType(resources.GetObject("M8.Image"), System.Drawing.Image)
        Me.M8.Location = New System.Drawing.Point(760, 112)
        Me.M8.Name = "M8"
        Me.M8.Size = New System.Drawing.Size(16, 16)
        Me.M8.TabIndex = 96
        Me.M8.TabStop = False
        '
        'M7
        '
        Me.M7.Image = CType(resources.GetObject("M7.Image"), System.Drawing.Image)
        Me.M7.Location = New System.Drawing.Point(736, 112)
        Me.M7.Name = "M7"
        Me.M7.Size = New System.Drawing.Size(16, 16)
        Me.M7.TabIndex = 95
        Me.M7.TabStop = False
        '
        'M6
        '
        Me.M6.Image = CType(resources.GetObject("M6.Image"), System.Drawing.Image)
        Me.M6.Location = New System.Drawing.Point(712, 112)
        Me.M6.Name = "M6"
        Me.M6.Size = New System.Drawing.Size(16, 16)
        Me.M6.TabIndex = 94
        Me.M6.TabStop = False
        '
        'M5
        '
        Me.M5.Image = CType(resources.GetObject("M5.Image"), System.Drawing.Image)
        Me.M5.Location = New System.Drawing.Point(688, 112)
        Me.M5.Name = "M5"
        Me.M5.Size = New System.Drawing.Size(16, 16)
        Me.M5.TabIndex = 93
        Me.M5.TabStop = False
        '
        'M4
        '
        Me.M4.Image = CType(resources.GetObject("M4.Image"), System.Drawing.Image)
        Me.M4.Location = New System.Drawing.Point(664, 112)
        Me.M4.Name = "M4"
        Me.M4.Size = New System.Drawing.Size(16, 16)
        Me.M4.TabIndex = 92
        Me.M4.TabStop = False
        '
        'M3
        '
        Me.M3.Image = CType(resources.GetObject("M3.Image"), System.Drawing.Image)
        Me.M3.Location = New System.Drawing.Point(640, 112)
        Me.M3.Name = "M3"
        Me.M3.Size = New System.Drawing.Size(16, 16)
        Me.M3.TabIndex = 91
        Me.M3.TabStop = False
        '
        'M2
        '
        Me.M2.Image = CType(resources.GetObject("M2.Image"), System.Drawing.Image)
        Me.M2.Location = New System.Drawing.Point(616, 112)
        Me.M2.Name = "M2"
        Me.M2.Size = New System.Drawing.Size(16, 16)
        Me.M2.TabIndex = 90
        Me.M2.TabStop = False
        '
        'M1
        '
        Me.M1.Image = CType(resources.GetObject("M1.Image"), System.Drawing.Image)
        Me.M1.Location = New System.Drawing.Point(592, 112)
        Me.M1.Name = "M1"
        Me.M1.Size = New System.Drawing.Size(16, 16)
        Me.M1.TabIndex = 89
        Me.M1.TabStop = False
        '
        'M0
        '
        Me.M0.Image = CType(resources.GetObject("M0.Image"), System.Drawing.Image)
        Me.M0.Location = New System.Drawing.Point(568, 112)
        Me.M0.Name = "M0"
        Me.M0.Size = New System.Drawing.Size(16, 16)
        Me.M0.TabIndex = 88
        Me.M0.TabStop = False
        '
        'ImgMovie
        '
        Me.ImgMovie.Image = CType(resources.GetObject("ImgMovie.Image"), System.Drawing.Image)
        Me.ImgMovie.Location = New System.Drawing.Point(312, 24)
        Me.ImgMovie.Name = "ImgMovie"
        Me.ImgMovie.Size = New System.Drawing.Size(16, 16)
        Me.ImgMovie.TabIndex = 112
        Me.ImgMovie.TabStop = False
        '
        'imgSound
        '
        Me.imgSound.Image = CType(resources.GetObject("imgSound.Image"), System.Drawing.Image)
        Me.imgSound.Location = New System.Drawing.Point(344, 32)
        Me.imgSound.Name = "imgSound"
        Me.imgSound.Size = New System.Drawing.Size(16, 16)
        Me.imgSound.TabIndex = 113
        Me.imgSound.TabStop = False
        '
        'imgLink
        '
        Me.imgLink.Image = CType(resources.GetObject("imgLink.Image"), System.Drawing.Image)
        Me.imgLink.Location = New System.Drawing.Point(376, 32)
        Me.imgLink.Name = "imgLink"
        Me.imgLink.Size = New System.Drawing.Size(24, 16)
        Me.imgLink.TabIndex = 118
        Me.imgLink.TabStop = False
        '
        'imgHD
        '
        Me.imgHD.Image = CType(resources.GetObject("imgHD.Image"), System.Drawing.Image)
        Me.imgHD.Location = New System.Drawing.Point(32, 120)
        Me.imgHD.Name = "imgHD"
        Me.imgHD.Size = New System.Drawing.Size(56, 40)
        Me.imgHD.TabIndex = 119
        Me.imgHD.TabStop = False
        '
        'ImgAnim
        '
        Me.ImgAnim.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImgAnim.ImageStream = CType(resources.GetObject("ImgAnim.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgAnim.TransparentColor = System.Drawing.Color.Transparent
        '
        'SonClipArt
        '
        Me.SonClipArt.Image = CType(resources.GetObject("SonClipArt.Image"), System.Drawing.Image)
        Me.SonClipArt.Location = New System.Drawing.Point(368, 184)
        Me.SonClipArt.Name = "SonClipArt"
        Me.SonClipArt.Size = New System.Drawing.Size(328, 152)
        Me.SonClipArt.TabIndex = 120
        Me.SonClipArt.TabStop = False
        '
        'ImgCorbeille
        '
        Me.ImgCorbeille.Image = CType(resources.GetObject("ImgCorbeille.Image"), System.Drawing.Image)
        Me.ImgCorbeille.Location = New System.Drawing.Point(8, 176)
        Me.ImgCorbeille.Name = "ImgCorbeille"
        Me.ImgCorbeille.Size = New System.Drawing.Size(48, 48)
        Me.ImgCorbeille.TabIndex = 122
        Me.ImgCorbeille.TabStop = False
        '
        'ImgCorbeilleD
        '
        Me.ImgCorbeilleD.Image = CType(resources.GetObject("ImgCorbeilleD.Image"), System.Drawing.Image)
        Me.ImgCorbeilleD.Location = New System.Drawing.Point(8, 232)
        Me.ImgCorbeilleD.Name = "ImgCorbeilleD"
        Me.ImgCorbeilleD.Size = New System.Drawing.Size(48, 48)
        Me.ImgCorbeilleD.TabIndex = 123
        Me.ImgCorbeilleD.TabStop = False
        '
        'ImgTeo
        '
        Me.ImgTeo.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ImgTeo.ImageSize = New System.Drawing.Size(80, 80)
        Me.ImgTeo.ImageStream = CType(resources.GetObject("ImgTeo.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTeo.TransparentColor = System.Drawing.Color.White
        '
        'Data
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(816, 373)
        Me.Controls.Add(Me.ImgCorbeilleD)
        Me.Controls.Add(Me.ImgCorbeille)
        Me.Controls.Add(Me.SonClipArt)
        Me.Controls.Add(Me.imgHD)
        Me.Controls.Add(Me.imgLink)
        Me.Controls.Add(Me.imgSound)
        Me.Controls.Add(Me.ImgMovie)
        Me.Controls.Add(Me.M23)
        Me.Controls.Add(Me.M22)
        Me.Controls.Add(Me.M21)
        Me.Controls.Add(Me.M20)
        Me.Controls.Add(Me.M19)
        Me.Controls.Add(Me.M18)
        Me.Controls.Add(Me.M17)
        Me.Controls.Add(Me.M16)
        Me.Controls.Add(Me.M15)
        Me.Controls.Add(Me.M14)
        Me.Controls.Add(Me.M13)
        Me.Controls.Add(Me.M12)
        Me.Controls.Add(Me.M11)
        Me.Controls.Add(Me.M10)
        Me.Controls.Add(Me.M9)
        Me.Controls.Add(Me.M8)
        Me.Controls.Add(Me.M7)
        Me.Controls.Add(Me.M6)
        Me.Controls.Add(Me.M5)
        Me.Controls.Add(Me.M4)
        Me.Controls.Add(Me.M3)
        Me.Controls.Add(Me.M2)
        Me.Controls.Add(Me.M1)
        Me.Controls.Add(Me.M0)
        Me.Controls.Add(Me.F39)
        Me.Controls.Add(Me.F38)
        Me.Controls.Add(Me.F37)
        Me.Controls.Add(Me.F36)
        Me.Controls.Add(Me.F35)
        Me.Controls.Add(Me.F34)
        Me.Controls.Add(Me.F33)
        Me.Controls.Add(Me.F32)
        Me.Controls.Add(Me.F31)
        Me.Controls.Add(Me.F30)
        Me.Controls.Add(Me.F29)
        Me.Controls.Add(Me.F28)
        Me.Controls.Add(Me.F27)
        Me.Controls.Add(Me.F26)
        Me.Controls.Add(Me.F25)
        Me.Controls.Add(Me.F24)
        Me.Controls.Add(Me.F23)
        Me.Controls.Add(Me.F22)
        Me.Controls.Add(Me.F21)
        Me.Controls.Add(Me.F20)
        Me.Controls.Add(Me.F19)
        Me.Controls.Add(Me.F18)
        Me.Controls.Add(Me.F17)
        Me.Controls.Add(Me.F16)
        Me.Controls.Add(Me.F15)
        Me.Controls.Add(Me.F14)
        Me.Controls.Add(Me.F13)
        Me.Controls.Add(Me.F12)
        Me.Controls.Add(Me.F11)
        Me.Controls.Add(Me.F10)
        Me.Controls.Add(Me.F9)
        Me.Controls.Add(Me.F8)
        Me.Controls.Add(Me.F7)
        Me.Controls.Add(Me.F6)
        Me.Controls.Add(Me.F5)
        Me.Controls.Add(Me.F4)
        Me.Controls.Add(Me.F3)
        Me.Controls.Add(Me.F2)
        Me.Controls.Add(Me.F1)
        Me.Controls.Add(Me.F0)
        Me.Controls.Add(Me.imgUnlocked)
        Me.Controls.Add(Me.imgLocked)
        Me.Controls.Add(Me.AnglePict)
        Me.Controls.Add(Me.LinksU)
        Me.Controls.Add(Me.LinksD)
        Me.Controls.Add(Me.RechtsU)
        Me.Controls.Add(Me.RechtsD)
        Me.Name = "Data"
        Me.Text = "Data"
        Me.ResumeLayout(False)

    End Sub

End Class
