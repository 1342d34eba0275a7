' Declares the state and controls of a Windows Forms editing form, along with its constructor, its
' Dispose override and a helper that allocates a bitmap. The constructor runs InitializeComponent
' before anything else. The controls are declared WithEvents, which lets Handles clauses bind
' event handlers to them. The private Integer and Boolean fields are form-level, so mouse, drag
' and selection values set in one event are still there for the next. GetPictBox and BackDragBox
' are created with the form, but their bitmaps are not: BackDrag stays Nothing until InitBackDrag
' runs.
Partial Public Class FrmEdit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents fields start as Nothing, so the base constructor and InitializeComponent run
    ''' first, before any code that touches the controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The disposing flag is True only on an explicit Dispose call. The components container is
    ''' released only in that case, because a finalizer must not touch other managed objects. The
    ''' base Dispose runs in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The components container can be Nothing, so it is checked before it is disposed.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Drag and selection state shared between mouse events. The Integers start at 0 and the
    ''' Booleans at False, and each keeps its value until a handler overwrites it.
    ''' </summary>
    Private WasSelected As Boolean, OldTimerMode As Boolean, What2Do As Integer, CanTop As Integer, downx As Integer, downy As Integer
    Private OffsetX As Integer, OffsetY As Integer, WasDragged As Integer
    ''' <summary>
    ''' Coordinate pairs for the drag. Keeping them as fields lets a later mouse event read values
    ''' that an earlier one stored.
    ''' </summary>
    Private x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer, Xtemp As Integer, Ytemp As Integer, OldX As Integer, OldY As Integer
    Private StartX As Integer, StartY As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so (3) gives four elements, indexed 0 through 3.
    ''' </summary>
    Private BvBArrValue(3) As Boolean
    ''' <summary>
    ''' The PictureBox objects are built when the form is constructed. The Bitmap fields beside them
    ''' stay Nothing until something assigns them.
    ''' </summary>
    Public GetPictBox As New PictureBox
    Public GetPict As Bitmap
    Public BackDragBox As New PictureBox
    Public BackDrag As Bitmap
    Private NoTextChange As Boolean
    Private MouseIsMoved As Boolean
    Private PointIsSelected As Boolean
    Private MoveIt As Boolean
    Private NotFirstOpen1 As Boolean
    Private NotFirstOpen2 As Boolean
    ''' <summary>
    ''' NoInfo is the only Boolean here with an initializer, so it starts True while all the others
    ''' start False.
    ''' </summary>
    Private NoInfo As Boolean = True
    Private uu As Integer
    Private SelPoint As Integer
    ' Pending text (ToolBar1 button 8 in text state 2): VectDef on entry, the start definition
    ' carried on from it, and the label holding the text's own font and colour.
    Private VectDefVanaf, DefStart As String
    ''' <summary>
    ''' In a VB declaration list, the trailing As Boolean applies to every name in it, so all four
    ''' of these fields are Boolean.
    ''' </summary>
    Private ModProperties, ModSet, TextBurst, AddTag As Boolean
    Private SttTekst As New Label

    ''' <summary>
    ''' Builds a new blank BackDrag bitmap sized MaxPrWidth by MaxPrHeight and makes it
    ''' BackDragBox's image, so drawing on BackDrag is what the box shows. A width or height of zero
    ''' or less makes the Bitmap constructor throw ArgumentException.
    ''' </summary>
    Sub InitBackDrag()
        BackDrag = New Bitmap(MaxPrWidth, MaxPrHeight)
        BackDragBox.Image = BackDrag
    End Sub
#End Region

    Friend WithEvents BvbIn As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A ToolBarButton has no Click event of its own. Clicks are raised through its ToolBar's
    ''' ButtonClick event, which passes the pressed button in its arguments.
    ''' </summary>
    Friend WithEvents ToolBarButton9 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Pub1 As System.Windows.Forms.Button
    Friend WithEvents CanE As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Each ContextMenu holds the MenuItem fields declared with it, and every MenuItem raises its
    ''' own Click event.
    ''' </summary>
    Friend WithEvents MnuHidden As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can use these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MnuRotate As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents EdF As System.Windows.Forms.RichTextBox
    Friend WithEvents BvBFixText As System.Windows.Forms.Button
    Friend WithEvents SttHelp As System.Windows.Forms.Label
    Friend WithEvents mnuSwap As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuBehind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBackward As System.Windows.Forms.MenuItem
    Friend WithEvents mnuForward As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFront As System.Windows.Forms.MenuItem
    Friend WithEvents SttMov0 As System.Windows.Forms.Label
    ''' <summary>
    ''' The scroll bars report their position through their Value property and the Scroll and
    ''' ValueChanged events.
    ''' </summary>
    Friend WithEvents LitArr As System.Windows.Forms.VScrollBar
    Friend WithEvents SttMov1 As System.Windows.Forms.Label
    Friend WithEvents mnuLoadPict As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents ChkBitmap As System.Windows.Forms.CheckBox
    Friend WithEvents ToolBarButton10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents littleArrows2 As System.Windows.Forms.HScrollBar
    Friend WithEvents ToolBarButton11 As System.Windows.Forms.ToolBarButton
    Friend WithEvents littleArrows1 As System.Windows.Forms.HScrollBar
    Friend WithEvents EdfTextM As System.Windows.Forms.TextBox
    Friend WithEvents BvbVectFont As System.Windows.Forms.Button
    Friend WithEvents EditY As System.Windows.Forms.Label
    Friend WithEvents EditX As System.Windows.Forms.Label
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeselect As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BvbOut As System.Windows.Forms.PictureBox
    Friend WithEvents CMnuBckGrd As System.Windows.Forms.ContextMenu
    Friend WithEvents BckNew As System.Windows.Forms.MenuItem
    Friend WithEvents BckErase As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The form has several ToolBar fields (ToolBar1, TBObj, TBImg and vTB). Each one raises
    ''' ButtonClick for its own buttons only.
    ''' </summary>
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TBObj As System.Windows.Forms.ToolBar
    Friend WithEvents ToolBarButton12 As System.Windows.Forms.ToolBarButton
    Friend WithEvents PanelTBO As System.Windows.Forms.Panel
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents TBImg As System.Windows.Forms.ToolBar
    Friend WithEvents ToolBarButton13 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents EdfPenSize As System.Windows.Forms.ComboBox
    Friend WithEvents CMnuHdFt As System.Windows.Forms.ContextMenu
    Friend WithEvents CanOutFill As System.Windows.Forms.PictureBox
    Friend WithEvents PanelTBimg As System.Windows.Forms.Panel
    Friend WithEvents ToolBarButton18 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuHeader As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CanInFill As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton28 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton27 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton26 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton25 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton14 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton24 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton23 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton22 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton21 As System.Windows.Forms.ToolBarButton
    Friend WithEvents vTB As System.Windows.Forms.ToolBar
    ''' <summary>
    ''' ColorDialog and FontDialog are modal. A choice counts only when ShowDialog returns
    ''' DialogResult.OK, and the result is then read from Color or Font.
    ''' </summary>
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents PanEdit As System.Windows.Forms.Panel
    Friend WithEvents RecInfo As System.Windows.Forms.Panel
    Friend WithEvents ToolBarButton19 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton20 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuVertical As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton17 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton15 As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuFooter As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton16 As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' CMnuMirror is the last context menu declared. Like the others, it appears only when it is
    ''' attached to a control or shown by code.
    ''' </summary>
    Friend WithEvents CMnuMirror As System.Windows.Forms.ContextMenu
End Class
