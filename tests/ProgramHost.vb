Imports System.Runtime.InteropServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts WinMB once per test run as its user does: WinMB.exe's own entry point (Module1.Main) on
' an STA thread, with the (temporary) home folder the test command gives, so that Form1_Load finds WinMB as
' the entry assembly. Test steps then run on the program's UI thread.
Public Module ProgramHost
    Private MainThread As Thread
    ' Steps reach the UI thread through a control of their own: Mono does not run a step sent
    ' to a window that a dialog has disabled.
    Private Steps As Control
    Private MainFailure As Exception

    ' Mono keeps the test host's arguments for Command(); the program is started without any.
    <DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(ByVal argc As Integer, <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPStr)> ByVal argv As String()) As Integer
    End Function

    Public ReadOnly Property Home As String
        Get
            Return Environment.GetEnvironmentVariable("HOME")
        End Get
    End Property

    Public Sub Start()
        If MainThread IsNot Nothing Then Return
        Dim Exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WinMB.exe")
        mono_runtime_set_main_args(1, New String() {Exe})
        MainThread = New Thread(Sub()
                                    Try
                                        AppDomain.CurrentDomain.ExecuteAssembly(Exe)
                                    Catch ex As Exception
                                        MainFailure = ex
                                    End Try
                                End Sub)
        MainThread.SetApartmentState(ApartmentState.STA)
        MainThread.IsBackground = True
        MainThread.Start()
        WaitUntil(Function() MainFailure IsNot Nothing OrElse (Module1.MainForm.IsHandleCreated AndAlso Module1.MainForm.Visible))
        If MainFailure IsNot Nothing Then Throw New Exception("WinMB did not start", MainFailure)
        ' The window manager takes the new main window before the first step opens a dialog.
        Thread.Sleep(1000)
        Module1.MainForm.Invoke(Sub()
                                    Steps = New Control
                                    Steps.CreateControl()
                                End Sub)
    End Sub

    Public Sub WaitUntil(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 30)
        Dim Deadline As Date = Date.Now.AddSeconds(Seconds)
        Do Until Condition()
            If Date.Now > Deadline Then Throw New TimeoutException("Condition not reached")
            Thread.Sleep(20)
        Loop
    End Sub

    ' Runs a step on the UI thread and waits for it.
    Public Sub Ui(ByVal Work As Action)
        Start()
        If Steps.InvokeRequired Then Finish(Steps.BeginInvoke(Work)) Else Work()
    End Sub

    Public Function Ui(Of T)(ByVal Work As Func(Of T)) As T
        Start()
        If Steps.InvokeRequired Then Return CType(Finish(Steps.BeginInvoke(Work)), T)
        Return Work()
    End Function

    ' A step that never returns fails its test instead of stopping the run.
    Private Function Finish(ByVal Step_ As IAsyncResult) As Object
        If Not Step_.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("The program's UI thread did not finish the step")
        Return Steps.EndInvoke(Step_)
    End Function

    ' Starts a step that opens a modal dialog; the test answers the dialog, then waits for the
    ' step with the returned handle.
    Public Function UiBegin(ByVal Work As Action) As IAsyncResult
        Start()
        Return Steps.BeginInvoke(Work)
    End Function

    ' Waits for the step, then, unless an outer dialog is still open, until the windows the dialog
    ' disabled are enabled again, as they are for the user's next click.
    Public Sub UiEnd(ByVal Step_ As IAsyncResult)
        Finish(Step_)
        WaitUntil(Function() Ui(Function() Application.OpenForms.Cast(Of Form)().All(Function(Window) Window.Enabled) OrElse
                                           Application.OpenForms.Cast(Of Form)().Any(Function(Window) Window.Modal AndAlso Window.Visible)))
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal Name As String) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal Display As IntPtr, ByVal Screen As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal Delay As IntPtr) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal Display As IntPtr, ByVal Button As Integer, ByVal Press As Boolean, ByVal Delay As IntPtr) As Integer

    ' A drag with the X server's mouse (XTest), as a user's: press, hold past the drag timer, move, release.
    Public Sub MouseDrag(ByVal From As Point, ByVal Dest As Point)
        Dim Display As IntPtr = XOpenDisplay(Environment.GetEnvironmentVariable("DISPLAY"))
        XTestFakeMotionEvent(Display, -1, From.X, From.Y, IntPtr.Zero)
        XTestFakeButtonEvent(Display, 1, True, IntPtr.Zero)
        XFlush(Display)
        Threading.Thread.Sleep(1000)
        For i As Integer = 1 To 10
            XTestFakeMotionEvent(Display, -1, From.X + (Dest.X - From.X) * i \ 10, From.Y + (Dest.Y - From.Y) * i \ 10, IntPtr.Zero)
            XFlush(Display)
            Threading.Thread.Sleep(100)
        Next
        XTestFakeButtonEvent(Display, 1, False, IntPtr.Zero)
        XFlush(Display)
        XCloseDisplay(Display)
    End Sub
End Module
