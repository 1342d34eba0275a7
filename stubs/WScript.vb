' Stand-in for the Windows Script Host object model (wshom.ocx): "WScript.Shell" for the user's
' special folders and IWshRuntimeLibrary's drive list, as WinMB calls them. Linux has one root
' drive, "/", which is fixed and ready.
Imports System.Runtime.InteropServices

Namespace WScript
    <ProgId("WScript.Shell")>
    Public Class Shell
        Public Function SpecialFolders(ByVal Name As String) As String
            Select Case Name
                Case "Desktop"
                    Dim Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                    ' Makes the folder if it is missing; the Windows Script Host SpecialFolders
                    ' only reports the path.
                    System.IO.Directory.CreateDirectory(Desktop)
                    Return Desktop
                Case "MyDocuments"
                    Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Select
            Return ""
        End Function
    End Class
End Namespace

Namespace IWshRuntimeLibrary
    Public Enum DriveTypeConst
        UnknownType = 0
        Removable = 1
        Fixed = 2
        Remote = 3
        CDRom = 4
        RamDisk = 5
    End Enum

    Public Class Drive
        Public ReadOnly Property DriveLetter() As String
            Get
                Return "/"
            End Get
        End Property

        Public ReadOnly Property DriveType() As DriveTypeConst
            Get
                Return DriveTypeConst.Fixed
            End Get
        End Property

        Public ReadOnly Property IsReady() As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class Drives
        Implements IEnumerable

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' A single drive, where the Windows Drives collection lists every drive on the
            ' machine.
            Return New Drive() {New Drive}.GetEnumerator()
        End Function
    End Class

    Public Class FileSystemObjectClass
        Public ReadOnly Property Drives() As Drives
            Get
                Return New Drives
            End Get
        End Property
    End Class
End Namespace
