Imports Act.Framework.Contacts

Public Class clsPDFFill
    Private myPDFFile As String
    Private ActFwk As Act.Framework.ActFramework
    Private ActApp As Act.UI.ActApplication
    Private myPreferences As clsPreference


    Private cContact As Contact
    Private myContact As Contact
    Private myMapfile As clsKCIPDFMap

    Sub New(ByVal pPDFFile As String, ByVal pActFwk As Act.Framework.ActFramework, ByVal pActApp As Act.UI.ActApplication, ByVal pPreferences As clsPreference)
        myPDFFile = pPDFFile
        ActFwk = pActFwk
        ActApp = pActApp
        myPreferences = pPreferences
    End Sub

    ''' <summary>
    ''' Fills each field of the template that has a mapping for this form, from the merged contact or,
    ''' where the mapping's My Record switch is "Y", from the user's own record, and saves the result to
    ''' outFilePath. Fields without a mapping keep the template's value.
    ''' </summary>
    Public Sub MergePDF(ByVal outFilePath As String, ByVal formName As String, ByVal pContact As Contact)
        cContact = pContact
        myContact = myPreferences.MyRecord
        myMapfile = New clsKCIPDFMap(ActFwk, ActApp, myPreferences)

        Dim Document As New O2S.Components.PDF4NET.PDFDocument(myPDFFile)
        For i As Integer = 0 To Document.Form.Fields.Count - 1
            myMapfile.GetFormVariable(formName, Document.Form.Fields(i).Name)
            If Trim(myMapfile.PDFFieldName) <> "" Then
                Document.Form.Fields(i).Value = CheckSpecialField(Document.Form.Fields(i).Name, myMapfile.MyRecordSwitch = "Y")
            End If
        Next i
        Document.Save(outFilePath)
    End Sub

    ''' <summary>
    ''' Reads the field named by myMapfile.ACTCombined; wFieldName is not used. UseMyContact picks
    ''' myContact instead of cContact.
    ''' </summary>
    Private Function CheckSpecialField(ByVal wFieldName As String, ByVal UseMyContact As Boolean) As String
        Dim myVal As String = ""

        Select Case Trim(myMapfile.ACTCombined)

            ' Record manager comes from the RecordManager property rather than through Fields.
            Case "TBL_CONTACT.MANAGERUSERNAME"
                If UseMyContact = False Then
                    myVal = Trim(cContact.RecordManager)
                Else
                    myVal = Trim(myContact.RecordManager)
                End If
            Case Else
                If UseMyContact = False Then
                    myVal = Trim(cContact.Fields(Trim(myMapfile.ACTCombined), True))
                Else
                    myVal = Trim(myContact.Fields(Trim(myMapfile.ACTCombined), True))
                End If

        End Select

        Return myVal
    End Function

End Class
