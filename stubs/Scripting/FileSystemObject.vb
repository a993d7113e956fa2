' Stand-in for the COM Scripting Runtime's Scripting.FileSystemObject: the three methods that
' src/FileFunctions.vb calls, doing the file work through System.IO.
Imports System.IO

Namespace Scripting

    Public Class FileSystemObject

        ''' <summary>
        ''' Deletes a file; throws when there is none (the runtime's "File not found"). A read-only file is
        ''' deleted only when force is True.
        ''' </summary>
        Public Sub DeleteFile(path As String, force As Boolean)
            If Not File.Exists(path) Then Throw New FileNotFoundException("File not found", path)
            If (File.GetAttributes(path) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                If Not force Then Throw New UnauthorizedAccessException("Permission denied: " & path)
                File.SetAttributes(path, File.GetAttributes(path) And Not FileAttributes.ReadOnly)
            End If
            File.Delete(path)
        End Sub

        Public Sub CopyFile(source As String, destination As String, overwrite As Boolean)
            File.Copy(source, destination, overwrite)
        End Sub

        ''' <summary>Creates a folder; throws when it already exists.</summary>
        Public Sub CreateFolder(path As String)
            If Directory.Exists(path) Then Throw New IOException("Folder already exists: " & path)
            Directory.CreateDirectory(path)
        End Sub

    End Class

End Namespace
