' Stand-in for the PDF4NET library (namespaces O2S.Components.PDF4NET and O2S.Components.PDF4NET.Forms):
' only what src/frmFieldMapping.vb and clsPDFFill.MergePDF call (open a PDF form, list its fields by
' name, set text fields, save). The served package PDFsharp 6.2.4 does the work.
Imports PdfSharp.Pdf.AcroForms
Imports PdfSharp.Pdf.IO
Imports O2S.Components.PDF4NET.Forms

Namespace O2S.Components.PDF4NET

    Public Class PDFDocument

        Private ReadOnly myDocument As PdfSharp.Pdf.PdfDocument

        Shared Sub New()
            ' Under Mono, PDFsharp needs a font resolver to read and write the fields' text.
            If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then
                PdfSharp.Fonts.GlobalFontSettings.FontResolver = New PdfSharp.Snippets.Font.FailsafeFontResolver()
            End If
        End Sub

        Public Sub New(path As String)
            myDocument = PdfReader.Open(path, PdfDocumentOpenMode.Modify)
            ' A PDF without a form has no fields (PDFsharp's AcroForm throws when the catalog has none).
            Dim wAcroForm As PdfAcroForm = Nothing
            If myDocument.Internals.Catalog.Elements.ContainsKey("/AcroForm") Then wAcroForm = myDocument.AcroForm
            Form = New PDFForm(wAcroForm)
        End Sub

        Public ReadOnly Property Form As PDFForm

        ''' <summary>Saves the document, with the values set, to path (not the template's own path).</summary>
        Public Sub Save(path As String)
            myDocument.Save(path)
        End Sub

    End Class

End Namespace

Namespace O2S.Components.PDF4NET.Forms

    Public Class PDFForm

        Friend Sub New(acroForm As PdfAcroForm)
            Fields = New PDFFieldCollection(acroForm)
        End Sub

        Public ReadOnly Property Fields As PDFFieldCollection

    End Class

    ''' <summary>The form's fields: the top-level fields of the AcroForm, or none without one.</summary>
    Public Class PDFFieldCollection

        Private ReadOnly myAcroForm As PdfAcroForm

        Friend Sub New(acroForm As PdfAcroForm)
            myAcroForm = acroForm
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                If myAcroForm Is Nothing Then Return 0
                Return myAcroForm.Fields.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As PDFField
            Get
                Return New PDFField(myAcroForm.Fields(index))
            End Get
        End Property

    End Class

    Public Class PDFField

        Private ReadOnly myField As PdfAcroField

        Friend Sub New(field As PdfAcroField)
            myField = field
        End Sub

        ''' <summary>The field's full name (a top-level field's name is its full name).</summary>
        Public ReadOnly Property Name As String
            Get
                Return myField.Name
            End Get
        End Property

        ''' <summary>The text of a text field; other kinds of field throw NotSupportedException.</summary>
        Public Property Value As String
            Get
                Return TextField().Text
            End Get
            Set(value As String)
                TextField().Text = value
            End Set
        End Property

        Private Function TextField() As PdfTextField
            Dim wText As PdfTextField = TryCast(myField, PdfTextField)
            If wText Is Nothing Then
                Throw New NotSupportedException("Field '" & myField.Name & "' is not a text field.")
            End If
            Return wText
        End Function

    End Class

End Namespace
