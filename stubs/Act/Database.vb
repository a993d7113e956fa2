' Stand-in for the CRM host's SDK, namespace Act.Framework.Database: field definitions, the schema
' service that saves them into a table, and the database lock.
Namespace Act.Framework.Database

    Public Enum FieldDataType
        Text = 0
        [Decimal] = 1
        [Boolean] = 2
        Currency = 5
    End Enum

    Public Enum FieldProperty
        Length
    End Enum

    Public Class LengthAttribute
        Friend ReadOnly Length As Integer

        Public Sub New(ByVal pLength As Integer)
            Length = pLength
        End Sub
    End Class

    ''' <summary>A field to be added to a custom table by FieldManager.Save.</summary>
    Public Class FieldDescriptor
        Friend ReadOnly DisplayName As String
        Friend ReadOnly ColumnName As String
        Friend ReadOnly Table As Global.Act.Framework.CustomEntities.CustomEntityDescriptor
        Friend ReadOnly DataType As FieldDataType
        Friend Length As Integer

        Public Sub New(ByVal pDisplayName As String, ByVal pColumnName As String, ByVal pTable As Global.Act.Framework.CustomEntities.CustomEntityDescriptor, ByVal pType As FieldDataType)
            DisplayName = pDisplayName
            ColumnName = pColumnName
            Table = pTable
            DataType = pType
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return DisplayName
            End Get
        End Property

        Public Property AllowEmpty As Boolean = True

        Public WriteOnly Property Attributes(ByVal key As FieldProperty) As LengthAttribute
            Set(ByVal value As LengthAttribute)
                Length = value.Length
            End Set
        End Property
    End Class

    Public Class FieldManager
        Private ReadOnly Store As CrmStore

        Friend Sub New(ByVal pStore As CrmStore)
            Store = pStore
        End Sub

        ''' <summary>Adds the field to its table, or redefines it when the table already has it.</summary>
        Public Sub Save(ByVal field As FieldDescriptor)
            Dim t As XElement = Store.Table(field.Table.Name)
            If t Is Nothing Then Throw New InvalidOperationException("No such table: " & field.Table.Name)
            Dim c As XElement = t.Elements("column").FirstOrDefault(Function(x) CrmStore.Same(x.@name, field.ColumnName))
            If c Is Nothing Then
                c = New XElement("column")
                t.Add(c)
            End If
            c.SetAttributeValue("name", field.ColumnName)
            c.SetAttributeValue("display", field.DisplayName)
            c.SetAttributeValue("type", field.DataType.ToString())
            c.SetAttributeValue("length", field.Length)
            c.SetAttributeValue("allowEmpty", field.AllowEmpty)
            Store.Save()
        End Sub
    End Class

    Public Class DatabaseLockInformation
        Friend ReadOnly Reason As DatabaseLockReason

        Friend Sub New(ByVal pReason As DatabaseLockReason)
            Reason = pReason
        End Sub
    End Class

    Public Delegate Sub DatabaseLockHandler(ByVal sender As Object, ByVal lockInfo As DatabaseLockInformation)

    Public Class DatabaseManager
        Friend Locked As Boolean
        Public Event BeforeDatabaseLock As DatabaseLockHandler

        Public Sub LockDatabase(ByVal reason As DatabaseLockReason)
            If Locked Then Throw New InvalidOperationException("The database is already locked.")
            RaiseEvent BeforeDatabaseLock(Me, New DatabaseLockInformation(reason))
            Locked = True
        End Sub

        Public Sub UnlockDatabase()
            Locked = False
        End Sub
    End Class

End Namespace
