' Stand-in for the CRM host's SDK, namespaces Act.Framework.MutableEntities, .ComponentModel,
' .Contacts, .Companies and .Lookups: records with named fields, the contacts and their lookups.
Namespace Act.Framework.MutableEntities

    Public Enum FieldNameType
        Code
        Name
        Friendly
    End Enum

    ''' <summary>A record of a table; its fields are read and written through Fields.</summary>
    Public MustInherit Class MutableEntity
        Friend Store As CrmStore
        Friend Row As XElement

        Public ReadOnly Property Fields As FieldValues
            Get
                Return New FieldValues(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Field values by "Table.Field". With realName the field part is the column name, otherwise its
    ''' display name or column name.
    ''' </summary>
    Public Class FieldValues
        Private ReadOnly Entity As MutableEntity

        Friend Sub New(ByVal pEntity As MutableEntity)
            Entity = pEntity
        End Sub

        Default Public Property Item(ByVal name As String) As Object
            Get
                Return Item(name, False)
            End Get
            Set(ByVal value As Object)
                Item(name, False) = value
            End Set
        End Property

        Default Public Property Item(ByVal name As String, ByVal realName As Boolean) As Object
            Get
                Return CrmStore.Read(Entity.Row, Entity.Store.Column(name, realName))
            End Get
            Set(ByVal value As Object)
                CrmStore.Write(Entity.Row, Entity.Store.Column(name, realName), value)
            End Set
        End Property
    End Class

    Public Class MutableEntityManager
        Friend ReadOnly Fwk As ActFramework

        Friend Sub New(ByVal pFwk As ActFramework)
            Fwk = pFwk
        End Sub

        Public Function GetFieldDescriptors() As Global.Act.Framework.ComponentModel.DBFieldDescriptor()
            Dim t As XElement = Fwk.Store.Contacts
            Return t.Elements("column").Select(Function(c) New Global.Act.Framework.ComponentModel.DBFieldDescriptor(t, c)).ToArray()
        End Function
    End Class

End Namespace

Namespace Act.Framework.ComponentModel

    Public Class DBFieldDescriptor
        Private ReadOnly Table As XElement
        Private ReadOnly Column As XElement

        Friend Sub New(ByVal pTable As XElement, ByVal pColumn As XElement)
            Table = pTable
            Column = pColumn
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Table.@name & "." & Column.@name
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return Column.@display
            End Get
        End Property

        Public ReadOnly Property ACTFieldType As Global.Act.Framework.Database.FieldDataType
            Get
                Return [Enum].Parse(GetType(Global.Act.Framework.Database.FieldDataType), Column.@type)
            End Get
        End Property
    End Class

End Namespace

Namespace Act.Framework.Contacts

    Public Class Contact
        Inherits Global.Act.Framework.MutableEntities.MutableEntity

        Friend Sub New(ByVal pStore As CrmStore, ByVal pRow As XElement)
            Store = pStore
            Row = pRow
        End Sub

        Friend ReadOnly Property Id As String
            Get
                Return Row.@id
            End Get
        End Property

        Private ReadOnly Property Value(ByVal column As String) As String
            Get
                Return CStr(Fields("TBL_CONTACT." & column, True))
            End Get
        End Property

        Public ReadOnly Property FirstName As String
            Get
                Return Value("FIRSTNAME")
            End Get
        End Property

        Public ReadOnly Property LastName As String
            Get
                Return Value("LASTNAME")
            End Get
        End Property

        Public ReadOnly Property Company As String
            Get
                Return Value("COMPANYNAME")
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return Value("FULLNAME")
            End Get
        End Property

        Public ReadOnly Property RecordManager As String
            Get
                Return Value("MANAGERUSERNAME")
            End Get
        End Property
    End Class

    Public Class ContactList
        Implements IEnumerable(Of Contact)
        Private ReadOnly Items As List(Of Contact)

        Friend Sub New(ByVal pItems As IEnumerable(Of Contact))
            Items = pItems.ToList()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Contact
            Get
                Return Items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Contact) Implements IEnumerable(Of Contact).GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class ContactManager
        Inherits Global.Act.Framework.MutableEntities.MutableEntityManager

        Friend Sub New(ByVal pFwk As ActFramework)
            MyBase.New(pFwk)
        End Sub

        ''' <summary>The logged-on user's own contact.</summary>
        Public ReadOnly Property GetMyRecord As Contact
            Get
                Return New Contact(Fwk.Store, Fwk.UserRow)
            End Get
        End Property

        ''' <summary>Contacts in database order; users are the contacts with a logon name.</summary>
        Friend Function Where(ByVal test As Func(Of XElement, Boolean)) As ContactList
            Return New ContactList(Fwk.Store.Contacts.Elements("record").Where(test).Select(Function(r) New Contact(Fwk.Store, r)))
        End Function

        ''' <summary>The plug-in passes no sort order (Nothing).</summary>
        Public Function GetContactsUsers(ByVal sort As Global.Act.Shared.Collections.SortCriteria()) As ContactList
            Return Where(Function(r) r.@logon IsNot Nothing)
        End Function

        Public Function GetContactsNonUsers(ByVal sort As Global.Act.Shared.Collections.SortCriteria()) As ContactList
            Return Where(Function(r) r.@logon Is Nothing)
        End Function
    End Class

End Namespace

Namespace Act.Framework.Companies

    ''' <summary>The plug-in only declares a variable of this type.</summary>
    Public Class Company
    End Class

End Namespace

Namespace Act.Framework.Lookups

    Public Enum OperatorEnum
        Contains
        EqualTo
        CompOpEqual
    End Enum

    Public Enum LogicalOperator
        None
        [And]
        BeginGroup
        LOpNew
    End Enum

    Public Class CriteriaColumn
        Friend ReadOnly Column As XElement

        Friend Sub New(ByVal pColumn As XElement)
            Column = pColumn
        End Sub
    End Class

    ''' <summary>One condition of a lookup; the conditions of one lookup must all hold.</summary>
    Public Class Criteria
        Private ReadOnly Column As CriteriaColumn
        Private ReadOnly Comparison As OperatorEnum
        Private ReadOnly Value As String

        ''' <summary>
        ''' This stub ignores the logical operator and the open and close group counts, so a
        ''' lookup's conditions always join by And with no grouping; the host's own lookup joins
        ''' each condition to the one before by that operator and nests the conditions in those
        ''' groups.
        ''' </summary>
        Public Sub New(ByVal op As LogicalOperator, ByVal openGroups As Integer, ByVal closeGroups As Integer, ByVal pColumn As CriteriaColumn, ByVal pComparison As OperatorEnum, ByVal pValue As Object)
            Column = pColumn
            Comparison = pComparison
            Value = If(pValue Is Nothing, "", CStr(pValue))
        End Sub

        Friend Function Matches(ByVal row As XElement) As Boolean
            Dim text As String = CrmStore.Text(row, Column.Column)
            If Comparison = OperatorEnum.Contains Then Return text.IndexOf(Value, StringComparison.OrdinalIgnoreCase) >= 0
            Return CrmStore.Same(text, Value)
        End Function
    End Class

    Public Class ContactLookup
        Private ReadOnly Result As Global.Act.Framework.Contacts.ContactList

        Friend Sub New(ByVal pResult As Global.Act.Framework.Contacts.ContactList)
            Result = pResult
        End Sub

        ''' <summary>The plug-in passes no sort order (Nothing or none).</summary>
        Public Function GetContacts(Optional ByVal sort As Global.Act.Shared.Collections.SortCriteria() = Nothing) As Global.Act.Framework.Contacts.ContactList
            Return Result
        End Function
    End Class

    Public Class LookupManager
        Private ReadOnly Fwk As ActFramework

        Friend Sub New(ByVal pFwk As ActFramework)
            Fwk = pFwk
        End Sub

        Public Function GetCriteriaColumn(ByVal table As String, ByVal column As String, ByVal realName As Boolean) As CriteriaColumn
            Return New CriteriaColumn(Fwk.Store.Column(table & "." & column, realName))
        End Function

        ''' <summary>
        ''' The contacts that meet every condition. The two flags concern the host's own lookup view,
        ''' which a plug-in's lookup leaves as it is.
        ''' </summary>
        Public Function LookupContactsReplace(ByVal conditions As Criteria(), ByVal replace As Boolean, Optional ByVal showResult As Boolean = False) As ContactLookup
            Return New ContactLookup(Fwk.Contacts.Where(Function(r) conditions.All(Function(c) c.Matches(r))))
        End Function
    End Class

End Namespace
