' Stand-in for the Microsoft Scripting Runtime (scrrun.dll, "Scripting.FileSystemObject"), which
' has no Linux build: the members WinMB calls, doing the real work over System.IO. Paths may use
' "\" and names are found without regard to case, as on Windows.
Imports System.IO

Namespace Scripting

    Public Class FileSystemObject

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return Directory.Exists(PathTools.Resolve(FolderSpec))
        End Function

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return System.IO.File.Exists(PathTools.Resolve(FileSpec))
        End Function

        Public Function CreateFolder(ByVal Path As String) As Folder
            Dim Full As String = PathTools.Resolve(Path)
            If Directory.Exists(Full) Then Throw New IOException("File already exists", 58)
            If Not Directory.Exists(System.IO.Path.GetDirectoryName(Full.TrimEnd("/"c))) Then Throw New DirectoryNotFoundException(Path)
            Directory.CreateDirectory(Full)
            Return New Folder(Full)
        End Function

        Public Function GetFolder(ByVal FolderPath As String) As Folder
            Dim Full As String = PathTools.Resolve(FolderPath)
            If Not Directory.Exists(Full) Then Throw New DirectoryNotFoundException(FolderPath)
            Return New Folder(Full)
        End Function

        ''' <summary>
        ''' Wildcards in Source are not expanded, and a Destination ending in a separator is not
        ''' taken as a folder to copy into, as the library's CopyFile does; both go to File.Copy as
        ''' they are.
        ''' </summary>
        Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
            System.IO.File.Copy(PathTools.Resolve(Source), PathTools.Resolve(Destination), OverWriteFiles)
        End Sub

        ''' <summary>
        ''' Force is ignored, and a missing file gives no error because File.Delete raises none,
        ''' whereas the library's DeleteFile raises an error for a missing file and, with Force
        ''' False, refuses read-only files.
        ''' </summary>
        Public Sub DeleteFile(ByVal FileSpec As String, Optional ByVal Force As Boolean = False)
            System.IO.File.Delete(PathTools.Resolve(FileSpec))
        End Sub

        ''' <summary>
        ''' Force is ignored here; the library deletes read-only files and folders only when Force
        ''' is True.
        ''' </summary>
        Public Sub DeleteFolder(ByVal FolderSpec As String, Optional ByVal Force As Boolean = False)
            Directory.Delete(PathTools.Resolve(FolderSpec), True)
        End Sub
    End Class

    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class Folder
        Private ReadOnly FullPath As String

        Friend Sub New(ByVal Path As String)
            FullPath = Path.TrimEnd("/"c)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return System.IO.Path.GetFileName(FullPath)
            End Get
        End Property

        Public ReadOnly Property Files() As FileCollection
            Get
                Return New FileCollection(PathTools.Sorted(Directory.GetFiles(FullPath)))
            End Get
        End Property

        Public ReadOnly Property SubFolders() As IEnumerable
            Get
                Dim List As New ArrayList
                For Each Dir As String In PathTools.Sorted(Directory.GetDirectories(FullPath))
                    List.Add(New Folder(Dir))
                Next
                Return List
            End Get
        End Property

        ''' <summary>
        ''' As DeleteFolder: Force is ignored, unlike the library.
        ''' </summary>
        Public Sub Delete(Optional ByVal Force As Boolean = False)
            Directory.Delete(FullPath, True)
        End Sub
    End Class

    Public Class FileCollection
        Implements IEnumerable
        Private ReadOnly Items As New ArrayList

        Friend Sub New(ByVal Paths As String())
            For Each P As String In Paths
                Items.Add(New FileSystemTypes.File(P))
            Next
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ' File sits in a standard module so that an unqualified File in a file that imports both
    ' Scripting and System.IO still means System.IO.File; Scripting.File binds here.
    Public Module FileSystemTypes
        Public Class File
            Private ReadOnly FullPath As String

            Friend Sub New(ByVal Path As String)
                FullPath = Path
            End Sub

            Public ReadOnly Property Name() As String
                Get
                    Return System.IO.Path.GetFileName(FullPath)
                End Get
            End Property

            Public ReadOnly Property Path() As String
                Get
                    Return FullPath
                End Get
            End Property
        End Class
    End Module

    Friend Module PathTools
        ' Turns "\" into "/" and finds each existing part of the path without regard to case.
        Function Resolve(ByVal Spec As String) As String
            Dim Parts As String() = Spec.Replace("\"c, "/"c).Split("/"c)
            Dim Result As String = Parts(0)
            For I As Integer = 1 To Parts.Length - 1
                Dim Part As String = Parts(I)
                If Part <> "" AndAlso Directory.Exists(If(Result = "", "/", Result)) Then
                    Dim Exact As String = Result & "/" & Part
                    If Not System.IO.File.Exists(Exact) AndAlso Not Directory.Exists(Exact) Then
                        For Each Entry As String In Directory.GetFileSystemEntries(If(Result = "", "/", Result))
                            If String.Equals(System.IO.Path.GetFileName(Entry), Part, StringComparison.OrdinalIgnoreCase) Then
                                Part = System.IO.Path.GetFileName(Entry)
                                Exit For
                            End If
                        Next
                    End If
                End If
                Result = Result & "/" & Part
            Next
            Return Result
        End Function

        Function Sorted(ByVal Paths As String()) As String()
            Array.Sort(Paths, StringComparer.OrdinalIgnoreCase)
            Return Paths
        End Function
    End Module
End Namespace
