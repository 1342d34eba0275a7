' Declares the main form's controls as WithEvents fields, plus three private state fields, a
' constructor and a Dispose override. Construction runs in a fixed order: MyBase.New, then the
' field initializer that creates _lameShell, then InitializeComponent. Each assignment to a
' WithEvents field reattaches any method that names that field in a Handles clause. Dispose frees
' the components container only on an explicit dispose, then always hands off to the base Form.
Imports WMPLib
Imports System.Drawing.Printing
Imports System.Security.Permissions
Imports System.Windows.Forms.Form

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every control below is Friend WithEvents. Assigning the field wires up the Handles-clause
    ''' handlers for the new object, and setting it to Nothing unwires them. Replacing a control any
    ''' other way leaves its events unhandled.
    ''' </summary>
    Friend WithEvents BvbLeftMin As System.Windows.Forms.Button
    Friend WithEvents PBoxTeoPopUp As System.Windows.Forms.PictureBox
    Friend WithEvents BvbLeft As System.Windows.Forms.Button
    Friend WithEvents ToolBarButton11 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton9 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BvbEdit As System.Windows.Forms.Button
    Friend WithEvents BvbRight As System.Windows.Forms.Button
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuUndo As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImgLstTB As System.Windows.Forms.ImageList
    Friend WithEvents TBmenu As System.Windows.Forms.ToolBar
    ''' <summary>
    ''' Because this field is WithEvents, its handlers bind only after something assigns it. Until
    ''' then it is Nothing, and any access to its members throws NullReferenceException.
    ''' </summary>
    Friend WithEvents MCIwave As AxMCI.AxMMControl
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents BvbRightMax As System.Windows.Forms.Button
    Friend WithEvents MacPC As System.Windows.Forms.MenuItem
    Friend WithEvents PanMain As System.Windows.Forms.Panel
    Friend WithEvents BvbLaunchTeo As System.Windows.Forms.Button
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHClear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHCopy As System.Windows.Forms.MenuItem
    Friend WithEvents FileFormat2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHcut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintVue As System.Windows.Forms.MenuItem
    Friend WithEvents FileFormat1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents PageSetupDialog As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents EdFM As System.Windows.Forms.RichTextBox
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuQuit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPageSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHLoadPic As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Unlike the controls, this object is built by a field initializer. VB runs that right after
    ''' MyBase.New and before InitializeComponent, so it already exists, with its events hooked,
    ''' while the controls are still being created.
    ''' </summary>
    Private WithEvents _lameShell As LameShell = New LameShell()
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents CanM1 As System.Windows.Forms.PictureBox
    Friend WithEvents PrintPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents mnuPrefs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuVue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuA4Vue As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuGlobalVue As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CanM0 As System.Windows.Forms.PictureBox
    Friend WithEvents mnuTravail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlbum As System.Windows.Forms.MenuItem
    Friend WithEvents CanPr As System.Windows.Forms.PictureBox
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents StTSeit1 As System.Windows.Forms.Label
    Friend WithEvents mnuNormal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents Contextmnu As System.Windows.Forms.ContextMenu
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents StTSeit0 As System.Windows.Forms.Label
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Rec1 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents Rec0 As System.Windows.Forms.Panel

    ''' <summary>
    ''' The code here never assigns TimerIndex or DrawBulle, so both start at the Integer default of
    ''' 0.
    ''' </summary>
    Private TimerIndex As Integer
    Private DrawBulle As Integer
    ''' <summary>
    ''' A String field with no initializer starts as Nothing, not an empty string. A comparison with
    ''' = "" still treats it as empty, but calling an instance method on it throws until it is
    ''' assigned.
    ''' </summary>
    Private StatusMP3 As String

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The constructor body runs after the field initializers, so _lameShell is usable inside
    ''' InitializeComponent and everything that follows it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is False when the runtime finalizes the form. In that case the
        ' managed components must not be touched, because they may already be finalized, so the
        ' block is skipped.
        If disposing Then
            ' The components container can be Nothing when nothing was ever added to it, and the
            ' check stops a NullReferenceException during shutdown.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Form call runs on both paths. It releases the window handle and the child
        ' controls, so skipping it would leak them even when disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

End Class
