' Stand-in for Word's COM interop (Microsoft.Office.Interop.Word): the members src/frmPDFMerge.vb calls
' to read an e-mail template. Open reads the template file as plain UTF-8 text; WholeStory selects all of
' it and Copy puts the selection on the Windows Forms clipboard as text.
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Word

    Public Interface _Application
        Sub Quit()
    End Interface

    Public Interface _Document
        ReadOnly Property ActiveWindow As Window
        Sub Close(ByRef SaveChanges As Object, ByRef OriginalFormat As Object, ByRef RouteDocument As Object)
    End Interface

    Public Class Application
        Implements _Application

        Public ReadOnly Property Documents As New Documents

        ''' <summary>Closes the documents still open.</summary>
        Public Sub Quit() Implements _Application.Quit
            For Each wDocument As Document In Documents.OpenDocuments.ToArray()
                wDocument.Close(Nothing, Nothing, Nothing)
            Next
        End Sub

    End Class

    Public Class Documents

        Friend ReadOnly OpenDocuments As New List(Of Document)

        ''' <summary>Opens the file FileName as plain UTF-8 text; the other arguments are ignored.</summary>
        Public Function Open(ByRef FileName As Object, ByRef Unused2 As Object, ByRef Unused3 As Object, ByRef Unused4 As Object,
                             ByRef Unused5 As Object, ByRef Unused6 As Object, ByRef Unused7 As Object, ByRef Unused8 As Object,
                             ByRef Unused9 As Object, ByRef Unused10 As Object, ByRef Unused11 As Object, ByRef Unused12 As Object,
                             ByRef Unused13 As Object, ByRef Unused14 As Object, ByRef Unused15 As Object, ByRef Unused16 As Object) As _Document
            Dim wDocument As New Document(Me, File.ReadAllText(CStr(FileName), Encoding.UTF8))
            OpenDocuments.Add(wDocument)
            Return wDocument
        End Function

    End Class

    Public Class Document
        Implements _Document

        Private ReadOnly myOwner As Documents

        Friend Sub New(owner As Documents, text As String)
            myOwner = owner
            ActiveWindow = New Window(text)
        End Sub

        Public ReadOnly Property ActiveWindow As Window Implements _Document.ActiveWindow

        ''' <summary>Closes the document; nothing is saved (the stand-in never changes it).</summary>
        Public Sub Close(ByRef SaveChanges As Object, ByRef OriginalFormat As Object, ByRef RouteDocument As Object) Implements _Document.Close
            myOwner.OpenDocuments.Remove(Me)
        End Sub

    End Class

    Public Class Window

        Friend Sub New(text As String)
            Selection = New Selection(text)
        End Sub

        Public ReadOnly Property Selection As Selection

    End Class

    Public Class Selection

        Private ReadOnly myStory As String
        Private mySelected As String = ""

        Friend Sub New(story As String)
            myStory = story
        End Sub

        ''' <summary>Selects the whole text of the document.</summary>
        Public Sub WholeStory()
            mySelected = myStory
        End Sub

        ''' <summary>Puts the selected text on the clipboard as text (an empty selection gives an empty text).</summary>
        Public Sub Copy()
            Dim wData As New System.Windows.Forms.DataObject
            wData.SetData(System.Windows.Forms.DataFormats.Text, mySelected)
            System.Windows.Forms.Clipboard.SetDataObject(wData, True)
        End Sub

    End Class

End Namespace
