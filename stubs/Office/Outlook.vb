' Stand-in for Outlook's COM interop (Microsoft.Office.Interop.Outlook): the members src/frmPDFMerge.vb
' calls to make a mail. Instead of Outlook's folders, Display, Send and Save each write the message as a
' UTF-8 text file into Displayed, Outbox or Drafts under the root folder %OUTLOOK_ROOT% when set, else
' <My Documents>/Outlook.
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Class Application

        Public Function CreateItem(itemType As OlItemType) As Object
            Select Case itemType
                Case OlItemType.olMailItem
                    Return New MailItem
                Case Else
                    Throw New NotSupportedException("Item type " & itemType.ToString() & " is not supported.")
            End Select
        End Function

    End Class

    Public Class MailItem

        Private Shared myCounter As Integer = 0

        Public Property [To] As String = ""
        Public Property CC As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public ReadOnly Property Attachments As New Attachments

        Public Sub Display()
            WriteTo("Displayed")
        End Sub

        Public Sub Send()
            WriteTo("Outbox")
        End Sub

        Public Sub Save()
            WriteTo("Drafts")
        End Sub

        ' Writes To, CC, Subject, one line per attachment, a blank line and the body into a new file.
        Private Sub WriteTo(folderName As String)
            Dim wRoot As String = Environment.GetEnvironmentVariable("OUTLOOK_ROOT")
            If String.IsNullOrEmpty(wRoot) Then
                wRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Outlook")
            End If
            Dim wFolder As String = Path.Combine(wRoot, folderName)
            Directory.CreateDirectory(wFolder)

            Dim wText As New StringBuilder
            wText.Append("To: ").Append([To]).Append(vbCrLf)
            wText.Append("CC: ").Append(CC).Append(vbCrLf)
            wText.Append("Subject: ").Append(Subject).Append(vbCrLf)
            For Each wPath As String In Attachments.Paths
                wText.Append("Attachment: ").Append(wPath).Append(vbCrLf)
            Next
            wText.Append(vbCrLf).Append(Body)

            Dim wNumber As Integer = Threading.Interlocked.Increment(myCounter)
            Dim wName As String = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & wNumber.ToString("0000") & "-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".txt"
            File.WriteAllText(Path.Combine(wFolder, wName), wText.ToString(), New UTF8Encoding(False))
        End Sub

    End Class

    Public Class Attachments

        Friend ReadOnly Paths As New List(Of String)

        Public Sub Add(path As String)
            Paths.Add(path)
        End Sub

    End Class

End Namespace
