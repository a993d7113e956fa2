''' <summary>
''' Gathers path and file helpers: splitting a path string into folder and name, looking up a file
''' version, and deleting or copying the files of a folder. The helpers mix System.IO,
''' Scripting.FileSystemObject and the Visual Basic Dir function. ClearDirectory and CopyDirectory
''' walk a folder with Dir(path) followed by repeated Dir() calls, which share one enumeration, so
''' nothing else should call Dir while those loops run. Failures inside those loops and in
''' CopyFiletoDirectory are logged through EventLog.LogIt. The loops then go on to the next file,
''' and CopyFiletoDirectory returns False instead of throwing.
''' </summary>
Module FileFunctions
    Public Sub CheckDirExists(ByVal Dir As String)
        Dim myFl As New IO.DirectoryInfo(Dir)
        If Not myFl.Exists Then
            myFl.Create()
        End If
    End Sub
    Public Function GetFilename(ByVal Path As String) As String
        ' Takes the later of the last backslash and the last forward slash. For "C:\Temp\x.txt"
        ' lasti is 7 and "x.txt" is returned; with no separator, -1 + 1 gives the whole string.
        Dim lasti As Integer = Path.LastIndexOf("\")
        Dim Lastf As Integer = Path.LastIndexOf("/")
        If Lastf > lasti Then lasti = Lastf
        Return Path.Substring(lasti + 1)
    End Function
    Public Function GetPath(ByVal Path As String) As String
        ' InStrRev gives a 1-based position, so Substring keeps the separator: "C:\Temp\x.txt"
        ' gives 8 and returns "C:\Temp\". With no separator the result is empty.
        Dim lasti As Long = InStrRev(Path, "\")
        Dim Lastf As Long = InStrRev(Path, "/")
        If Lastf > lasti Then lasti = Lastf
        Return Path.Substring(0, CInt(lasti))
    End Function
    Public Function GetFileVersion(ByVal wFileExePath As String) As String

        Return FileVersionInfo.GetVersionInfo(wFileExePath).FileVersion

    End Function
    Public Function GetFileDirectory(ByVal wFileExePath As String) As String
        Dim wDirectory As String
        Try
            ' Dir returns the name only when the file exists. For "C:\Temp\x.txt" wNum becomes 6
            ' and "C:\Temp" is returned without the trailing backslash.
            Dim wNum As Integer = Len(Dir(wFileExePath))
            wNum = wNum + 1
            wDirectory = Mid(wFileExePath, 1, Len(wFileExePath) - wNum)
        Catch ex As Exception
            wDirectory = "c:\"
        End Try

        Return wDirectory
    End Function

    ''' <summary>
    ''' Deletes every file in the folder wDirPath. The folder and its subfolders stay.
    ''' </summary>
    Public Function DeleteFilesinDirectory(ByVal wDirPath As String) As Boolean
        Dim xfs As New CFileSystem(wDirPath)
        For Each wFile As String In IO.Directory.GetFiles(xfs.FullName)
            IO.File.Delete(wFile)
        Next
        Return True

    End Function
    Public Function DeleteFile(ByVal wFilePath As String) As Boolean
        Dim fs As New Scripting.FileSystemObject
        fs.DeleteFile(wFilePath, True)
        Return True
    End Function
    Public Function ClearDirectory(ByVal wDirPath As String) As Boolean
        Dim fs As New Scripting.FileSystemObject
        Dim myDirectory As String
        Dim myTmp = wDirPath
        ' Removes the name Dir finds, so myDirectory keeps its trailing separator, which the later
        ' concatenation with each file name relies on.
        Dim wNum = Len(Dir(myTmp))
        myDirectory = Mid(myTmp, 1, Len(myTmp) - wNum)
        myTmp = myDirectory
        Dim myFile As String = Dir(myTmp)

        While myFile <> ""
            Try
                If myFile <> "" Then
                    fs.DeleteFile(myDirectory & myFile, True)
                End If

            Catch ex As Exception
                Call EventLog.LogIt(ex.Message, "Cannot Delete file")
            End Try

            ' Dir() with no argument continues the listing begun above, and returns an empty
            ' string when no files remain, ending the loop.
            myFile = Dir()
        End While
    End Function

    Public Function CopyDirectory(ByVal wSourcePath As String, ByVal wDestinationPath As String) As Boolean
        Dim fs As New Scripting.FileSystemObject
        Dim myDirectory As String
        Dim myDestDirectory As String
        Dim wNum As Integer
        Dim myTmp = wSourcePath
        wNum = Len(Dir(myTmp))
        myDirectory = Mid(myTmp, 1, Len(myTmp) - wNum)
        ' The destination's own last name is cut off, keeping its folder with the separator.
        myDestDirectory = Mid(wDestinationPath, 1, Len(wDestinationPath) - Len(GetFilename(wDestinationPath)))
        myTmp = myDirectory
        Dim myFile As String = Dir(myTmp)

        While myFile <> ""
            Try
                If myFile <> "" Then
                    fs.CopyFile(myDirectory & myFile, myDestDirectory & myFile, True)
                End If

            Catch ex As Exception
                Call EventLog.LogIt(ex.Message, "Cannot Delete file")
            End Try

            myFile = Dir()
        End While
    End Function

    Public Function CreateFolder(ByVal wDestinationPath As String)
        Dim fs As New Scripting.FileSystemObject
        Try
            fs.CreateFolder(wDestinationPath)
            Return True
        Catch ex As Exception
            Return False
        Finally
            fs = Nothing
        End Try
    End Function
    Public Function CopyFiletoDirectory(ByVal wDestinationPath As String, ByVal wSourcePath As String) As Boolean
        Dim fs As New Scripting.FileSystemObject
        Dim myBool As Boolean
        Try
            fs.CopyFile(wSourcePath, wDestinationPath, True)
            myBool = True
        Catch ex As Exception
            Call EventLog.LogIt(ex.Message, "Error trying to Copy File")
            myBool = False
        Finally
            fs = Nothing
        End Try

        Return myBool
    End Function
End Module
