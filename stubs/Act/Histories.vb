' Stand-in for the CRM host's SDK, namespaces Act.Framework.SupplementalFiles and .Histories: the
' workgroup folder, file attachments, and the history entries stored on a contact.
Namespace Act.Framework.SupplementalFiles

    Public Enum AttachmentMate
        Library
    End Enum

    ''' <summary>A file attached where it lies (Library mode).</summary>
    Public Class Attachment
        Friend ReadOnly Path As String
        Friend ReadOnly DisplayName As String

        Friend Sub New(ByVal pPath As String, ByVal pDisplayName As String)
            Path = pPath
            DisplayName = pDisplayName
        End Sub
    End Class

    Public Class Workgroup
        Private ReadOnly pPath As String

        Friend Sub New(ByVal path As String)
            pPath = path
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return pPath
            End Get
        End Property
    End Class

    Public Class SupplementalFileManager
        Private ReadOnly WorkgroupPath As String

        Friend Sub New(ByVal pWorkgroupPath As String)
            WorkgroupPath = pWorkgroupPath
        End Sub

        Public ReadOnly Property Workgroup As Workgroup
            Get
                Return New Workgroup(WorkgroupPath)
            End Get
        End Property

        Public Function CreateAttachment(ByVal mode As AttachmentMate, ByVal path As String, ByVal displayName As String, ByVal shortcut As Boolean) As Attachment
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("No file to attach", path)
            Return New Attachment(path, displayName)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Histories

    Public Enum SystemHistoryType
        UserDefined5
    End Enum

    Public Class HistoryType
        Friend ReadOnly Type As SystemHistoryType

        Public Sub New(ByVal pType As SystemHistoryType)
            Type = pType
        End Sub
    End Class

    ''' <summary>A history entry; Update stores it on its contact.</summary>
    Public Class History
        Private ReadOnly Store As CrmStore
        Private ReadOnly ContactRow As XElement
        Private ReadOnly Entry As XElement

        Friend Sub New(ByVal pStore As CrmStore, ByVal pContactRow As XElement, ByVal pEntry As XElement)
            Store = pStore
            ContactRow = pContactRow
            Entry = pEntry
        End Sub

        Public Sub Update()
            If Entry.Parent Is Nothing Then ContactRow.Add(Entry)
            Store.Save()
        End Sub
    End Class

    Public Class HistoryManager
        Private ReadOnly Store As CrmStore

        Friend Sub New(ByVal pStore As CrmStore)
            Store = pStore
        End Sub

        Public Function CreateHistory(ByVal contact As Global.Act.Framework.Contacts.Contact, ByVal activityId As Guid, ByVal type As HistoryType, ByVal isPrivate As Boolean,
                                      ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal regarding As String, ByVal details As String,
                                      ByVal attachment As Global.Act.Framework.SupplementalFiles.Attachment) As History
            Dim entry As New XElement("history",
                New XAttribute("type", type.Type.ToString()), New XAttribute("start", startTime.ToString("s")),
                New XAttribute("end", endTime.ToString("s")), New XAttribute("regarding", regarding), New XAttribute("details", details),
                New XAttribute("private", isPrivate), New XAttribute("activity", activityId))
            If attachment IsNot Nothing Then entry.Add(New XAttribute("attachment", attachment.DisplayName), New XAttribute("file", attachment.Path))
            Return New History(Store, contact.Row, entry)
        End Function
    End Class

End Namespace
