' Stand-in for the Windows host's part of Visual Basic's AppActivate(Title): bring another program's
' top-level window whose title starts with Title to the front. Mono's runtime looks only at its own
' process's windows; this one asks the X server (libX11) for all windows and makes the
' match the active window, as a window manager does, so that program's form is activated. Without
' a match it fails as the runtime does (ArgumentException).
Imports System.Runtime.InteropServices

Public Module HostWindows
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal Name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal Display As IntPtr) As IntPtr
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Root As IntPtr, ByRef Parent As IntPtr, ByRef Children As IntPtr, ByRef Count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Name As IntPtr) As Integer
    Private Declare Function XFree Lib "libX11.so.6" (ByVal Data As IntPtr) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Name As String, ByVal OnlyIfExists As Boolean) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Prop As IntPtr, ByVal Type As IntPtr, ByVal Format As Integer, ByVal Mode As Integer, ByVal Data As IntPtr(), ByVal Count As Integer) As Integer
    Private Declare Function XRaiseWindow Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer

    Public Sub AppActivate(ByVal Title As String)
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim Found As IntPtr = IntPtr.Zero
        If Display <> IntPtr.Zero Then
            Dim Root As IntPtr = XDefaultRootWindow(Display)
            Found = FindWindow(Display, Root, Title)
            If Found <> IntPtr.Zero Then
                ' 33 is the X atom WINDOW; 0 replaces the property.
                XChangeProperty(Display, Root, XInternAtom(Display, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, New IntPtr() {Found}, 1)
                XRaiseWindow(Display, Found)
                XFlush(Display)
            End If
            XCloseDisplay(Display)
        End If
        If Found = IntPtr.Zero Then Throw New ArgumentException("Process '" & Title & "' was not found.")
    End Sub

    ' The first window under Parent, at any depth (a window manager puts the program's window
    ' inside its frame), whose title starts with Title.
    Public Function FindWindow(ByVal Display As IntPtr, ByVal Parent As IntPtr, ByVal Title As String) As IntPtr
        Dim Root, Above, Children As IntPtr
        Dim Count As Integer
        Dim Found As IntPtr = IntPtr.Zero
        XQueryTree(Display, Parent, Root, Above, Children, Count)
        For i As Integer = 0 To Count - 1
            Dim Window As IntPtr = Marshal.ReadIntPtr(Children, i * IntPtr.Size)
            Dim Name As IntPtr
            If XFetchName(Display, Window, Name) <> 0 AndAlso Name <> IntPtr.Zero Then
                If Marshal.PtrToStringAnsi(Name).StartsWith(Title, StringComparison.OrdinalIgnoreCase) Then Found = Window
                XFree(Name)
            End If
            If Found = IntPtr.Zero Then Found = FindWindow(Display, Window, Title)
            If Found <> IntPtr.Zero Then Exit For
        Next
        If Children <> IntPtr.Zero Then XFree(Children)
        Return Found
    End Function
End Module
