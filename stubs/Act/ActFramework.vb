' Stand-in for the CRM host's SDK, namespace Act.Framework: the framework object the host hands to
' its plug-ins, with the logged-on user, the database services and the filter criteria.
Namespace Act.Framework

    Public Class ActFramework
        Friend Store As CrmStore
        Friend UserRow As XElement
        Private pWorkgroupPath As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The host's logon: opens the database file and signs the user in (Nothing: the first
        ''' administrator).
        ''' </summary>
        Friend Sub LogOn(ByVal databaseFile As String, ByVal workgroupPath As String, ByVal userLogOn As String)
            Store = New CrmStore(databaseFile)
            pWorkgroupPath = workgroupPath
            UserRow = Store.Contacts.Elements("record").FirstOrDefault(
                Function(r) If(userLogOn Is Nothing, r.@role = "Administrator", CrmStore.Same(r.@logon, userLogOn)))
            If UserRow Is Nothing Then Throw New ArgumentException("No such user: " & userLogOn)
        End Sub

        Public ReadOnly Property Contacts As Global.Act.Framework.Contacts.ContactManager
            Get
                Return New Global.Act.Framework.Contacts.ContactManager(Me)
            End Get
        End Property

        Public ReadOnly Property Lookups As Global.Act.Framework.Lookups.LookupManager
            Get
                Return New Global.Act.Framework.Lookups.LookupManager(Me)
            End Get
        End Property

        Public ReadOnly Property CustomEntities As Global.Act.Framework.CustomEntities.CustomEntityManager
            Get
                Return New Global.Act.Framework.CustomEntities.CustomEntityManager(Me)
            End Get
        End Property

        Public ReadOnly Property Features As Global.Act.Framework.Features.FeatureManager
            Get
                Return New Global.Act.Framework.Features.FeatureManager(Me)
            End Get
        End Property

        Public ReadOnly Property ActDatabase As DatabaseInfo
            Get
                Return New DatabaseInfo(Store)
            End Get
        End Property

        Private pDatabase As Global.Act.Framework.Database.DatabaseManager
        Public ReadOnly Property Database As Global.Act.Framework.Database.DatabaseManager
            Get
                If pDatabase Is Nothing Then pDatabase = New Global.Act.Framework.Database.DatabaseManager()
                Return pDatabase
            End Get
        End Property

        Public ReadOnly Property CurrentUser As User
            Get
                Return New User(UserRow)
            End Get
        End Property

        Public ReadOnly Property CurrentDatabase As String
            Get
                Return Store.Root.@name
            End Get
        End Property

        Public ReadOnly Property SupplementalFileManager As Global.Act.Framework.SupplementalFiles.SupplementalFileManager
            Get
                Return New Global.Act.Framework.SupplementalFiles.SupplementalFileManager(pWorkgroupPath)
            End Get
        End Property

        Public ReadOnly Property Histories As Global.Act.Framework.Histories.HistoryManager
            Get
                Return New Global.Act.Framework.Histories.HistoryManager(Store)
            End Get
        End Property

        Public ReadOnly Property Fields As Global.Act.Framework.Database.FieldManager
            Get
                Return New Global.Act.Framework.Database.FieldManager(Store)
            End Get
        End Property
    End Class

    Public Class DatabaseInfo
        Private ReadOnly Store As CrmStore

        Friend Sub New(ByVal pStore As CrmStore)
            Store = pStore
        End Sub

        ''' <summary>True for a remote copy that synchronises with a main database.</summary>
        Public ReadOnly Property IsSubscriber As Boolean
            Get
                Return Store.Root.@subscriber = "true"
            End Get
        End Property
    End Class

    Public Class User
        Private ReadOnly Row As XElement

        Friend Sub New(ByVal pRow As XElement)
            Row = pRow
        End Sub

        Public ReadOnly Property UserLogOn As String
            Get
                Return Row.@logon
            End Get
        End Property

        Public ReadOnly Property Role As Role
            Get
                Return New Role(Row.@role)
            End Get
        End Property
    End Class

    Public Class Role
        Private ReadOnly pName As String

        Friend Sub New(ByVal name As String)
            pName = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return pName
            End Get
        End Property
    End Class

    Public Interface IFilterCriteria
    End Interface

    ''' <summary>Keeps the records whose field text equals the value, without regard to case.</summary>
    Public Class ComparisonFilterCriteria
        Implements IFilterCriteria

        Public Enum Operation
            [Equals]
        End Enum

        Friend ReadOnly Field As Global.Act.Framework.CustomEntities.CustomEntityFieldDescriptor
        Friend ReadOnly Value As String

        Public Sub New(ByVal pField As Global.Act.Framework.CustomEntities.CustomEntityFieldDescriptor, ByVal op As Operation, ByVal pValue As String)
            Field = pField
            Value = pValue
        End Sub

        Friend Function Matches(ByVal row As XElement) As Boolean
            Return CrmStore.Same(CrmStore.Text(row, Field.Column), Value)
        End Function
    End Class

    Public Enum DatabaseLockReason
        Import
    End Enum

End Namespace

Namespace Act.Framework.Features

    Public Class FeatureManager
        Public Shared ReadOnly Database_DefineFields As String = "Database_DefineFields"
        Private ReadOnly Fwk As ActFramework

        Friend Sub New(ByVal pFwk As ActFramework)
            Fwk = pFwk
        End Sub

        ''' <summary>Defining fields and tables is for the Administrator role.</summary>
        Public Function IsAllowed(ByVal feature As String) As Boolean
            Return feature = Database_DefineFields AndAlso Fwk.CurrentUser.Role.Name = "Administrator"
        End Function
    End Class

End Namespace
