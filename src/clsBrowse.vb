' Wraps a folder picker and a file-open picker that write the chosen path into a caller's TextBox
' and also return it. Browse presets the folder dialog from the box's current path or a fallback
' start path. FileDialog builds a filter from a BrowseFileType value and opens in the given
' directory. Both create a fresh dialog on each call, and both return an empty string when nothing
' is chosen, leaving the box as it was.
Imports System.IO
Imports Act.Framework
Imports Microsoft.Win32
Imports O2S.Components.PDF4NET
Imports Act.Shared

Public Class clsBrowse

    Public Enum BrowseFileType
        ConfigFile = 1
        TextFile = 2
        PDFFile = 3
        ADTFiles = 4
    End Enum


    Dim OpenFileDialog1 As New OpenFileDialog
    Dim FolderBrowserDialog1 As New FolderBrowserDialog

    ''' <summary>
    ''' Maps a BrowseFileType number to a dialog filter string of description|pattern pairs; any
    ''' other number, such as 0, gets the all-files filter.
    ''' </summary>
    Private Function GetFileType(ByVal wFileType As Integer) As String

        Select Case wFileType
            Case BrowseFileType.ConfigFile
                Return "Configuration File (*.config)|*.config|All files|*.*"
            Case BrowseFileType.TextFile
                Return "Text File(*.txt)|*.txt|All Files|*.*"
            Case BrowseFileType.PDFFile
                Return "PDF File(*.pdf)|*.pdf|All Files|*.*"
            Case BrowseFileType.ADTFiles
                Return "Act Word Template File(*.adt)|*.adt|All Files|*.*"
            Case Else
                Return "All Files|*.*"
        End Select

    End Function
    Public Function Browse(ByVal wTextBox As TextBox, ByVal wBrowseFileType As String, ByVal wStartPath As String) As String

        FolderBrowserDialog1 = New FolderBrowserDialog

        'Set the Default Path in the File open Dialogue
        ' either from the Text Box or the start path

        If Trim(wTextBox.Text) <> "" Then
            ' An existing entry reopens the dialog in that entry's directory, via
            ' GetFileDirectory, rather than at the start path.
            FolderBrowserDialog1.SelectedPath = GetFileDirectory(wTextBox.Text)
        Else
            FolderBrowserDialog1.SelectedPath = wStartPath
        End If

        ' Cancel chooses nothing, whatever folder the dialog was preset to.
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Return ""

        If (FolderBrowserDialog1.SelectedPath <> "") And (FolderBrowserDialog1.SelectedPath <> "OpenFileDialog1") Then
            wTextBox.Text = FolderBrowserDialog1.SelectedPath

            Browse = wTextBox.Text
        Else
            Browse = ""

        End If

    End Function
    Public Function FileDialog(ByVal wTextBox As TextBox, ByVal wBrowseFileType As String, ByVal wStartPath As String) As String

        OpenFileDialog1 = New OpenFileDialog

        OpenFileDialog1.Filter = GetFileType(wBrowseFileType)
        ' Clearing the name makes a cancelled dialog leave FileName empty, which the check below
        ' treats as no choice, since ShowDialog's result is not read.
        OpenFileDialog1.FileName = ""

        'Set the Default Path in the File open Dialogue
        ' either from the Text Box or the start path

        If (Trim(wStartPath) <> "") Then
            OpenFileDialog1.InitialDirectory = wStartPath
        Else
            OpenFileDialog1.InitialDirectory = "C:\"
        End If

        OpenFileDialog1.ShowDialog()

        If (OpenFileDialog1.FileName <> "") And (OpenFileDialog1.FileName <> "OpenFileDialog1") Then
            wTextBox.Text = OpenFileDialog1.FileName

            FileDialog = Trim(wTextBox.Text)
        Else
            FileDialog = ""

        End If


    End Function
End Class
