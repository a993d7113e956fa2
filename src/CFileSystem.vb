' Wraps a path in either a DirectoryInfo or a FileInfo, chosen once in the constructor. Delete,
' Exists, FullName and Name forward to whichever one was kept, and mblnIsDirectory picks the
' branch in each member.
Imports System.IO

Public Class CFileSystem
    Inherits FileSystemInfo

    Dim mobjFileInfo As FileInfo
    Dim mobjDirectoryInfo As DirectoryInfo
    ''' <summary>
    ''' Starts as True, so a path is treated as a directory unless the constructor finds an
    ''' extension.
    ''' </summary>
    Dim mblnIsDirectory As Boolean = True

    Public Sub New(ByVal xstrFilePath As String)

        Try
            mobjDirectoryInfo = New DirectoryInfo(xstrFilePath)

            ' The choice rests only on the text of the path. "C:\Data\report.pdf" has the
            ' extension ".pdf" and becomes a file, while "C:\Data" stays a directory, whether or
            ' not either exists on disk.
            If mobjDirectoryInfo.Extension.Length <> 0 Then
                mblnIsDirectory = False
                mobjDirectoryInfo = Nothing
                mobjFileInfo = New FileInfo(xstrFilePath)
            End If
        Catch ex As Exception
            ' A bad path is only written to the console, so the object is still built.
            Console.WriteLine(ex.ToString)
        End Try

    End Sub

    Public Overrides Sub Delete()
        If mblnIsDirectory Then
            mobjDirectoryInfo.Delete()
        Else
            mobjFileInfo.Delete()
        End If
    End Sub

    Public Overrides ReadOnly Property Exists() As Boolean
        Get
            If mblnIsDirectory Then
                Return mobjDirectoryInfo.Exists
            Else
                Return mobjFileInfo.Exists
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property FullName() As String
        Get
            If mblnIsDirectory Then
                Return mobjDirectoryInfo.FullName
            Else
                Return mobjFileInfo.FullName
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            If mblnIsDirectory Then
                Return mobjDirectoryInfo.Name
            Else
                Return mobjFileInfo.Name
            End If
        End Get
    End Property

    Public ReadOnly Property IsDirectory() As Boolean
        Get
            Return mblnIsDirectory
        End Get
    End Property

    Public ReadOnly Property IsFile() As Boolean
        Get
            Return Not mblnIsDirectory
        End Get
    End Property

End Class
