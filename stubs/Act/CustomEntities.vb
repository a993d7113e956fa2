' Stand-in for the CRM host's SDK, namespaces Act.Framework.CustomEntities and Act.Shared.Collections:
' custom tables of records that belong to contacts, their queries, and a list that data-binds with
' one column per chosen field and deletes a record when it is removed from the list.
Imports System.ComponentModel
Imports Act.Framework.MutableEntities

Namespace Act.Framework.CustomEntities

    Public Enum ParentEntity
        Contact
    End Enum

    Public Class CustomEntityDescriptor
        Friend ReadOnly Table As XElement

        Friend Sub New(ByVal pTable As XElement)
            Table = pTable
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Table.@name
            End Get
        End Property
    End Class

    Public Class CustomEntityFieldDescriptor
        Friend ReadOnly Column As XElement

        Friend Sub New(ByVal pColumn As XElement)
            Column = pColumn
        End Sub
    End Class

    Public Class CustomSubEntityInitializationState
        Friend ReadOnly Store As CrmStore
        Friend ReadOnly Table As XElement
        Friend ReadOnly Row As XElement

        Friend Sub New(ByVal pStore As CrmStore, ByVal pTable As XElement, ByVal pRow As XElement)
            Store = pStore
            Table = pTable
            Row = pRow
        End Sub
    End Class

    ''' <summary>A record of a custom table; a new one is stored by its first Update.</summary>
    Public Class CustomSubEntity
        Inherits MutableEntity
        Private ReadOnly Table As XElement

        Public Sub New(ByVal state As CustomSubEntityInitializationState)
            Store = state.Store
            Table = state.Table
            Row = If(state.Row, New XElement("record", New XAttribute("id", Guid.NewGuid().ToString()), New XAttribute("contacts", "")))
        End Sub

        ''' <summary>Links the record to these contacts only; Nothing links it to none.</summary>
        Public Sub SetContacts(ByVal contacts As Global.Act.Framework.Contacts.ContactList)
            Row.SetAttributeValue("contacts", If(contacts Is Nothing, "", String.Join(" ", contacts.Select(Function(c) c.Id))))
        End Sub

        Public Sub Update()
            If Row.Parent Is Nothing Then Table.Add(Row)
            Store.Save()
        End Sub

        Friend Sub Delete()
            Row.Remove()
            Store.Save()
        End Sub
    End Class

    Public Class CustomSubEntityManager(Of T As CustomSubEntity)
        Private ReadOnly Store As CrmStore
        Private ReadOnly Table As XElement

        Friend Sub New(ByVal pStore As CrmStore, ByVal pTable As XElement)
            Store = pStore
            Table = pTable
        End Sub

        ''' <summary>
        ''' A field by "Alias.Field" or by the bare field: Friendly names it by its display name, Code
        ''' and Name by its column name.
        ''' </summary>
        Public Function GetCustomEntityFieldDescriptor(ByVal name As String, Optional ByVal nameType As FieldNameType = FieldNameType.Friendly) As CustomEntityFieldDescriptor
            Dim dot As Integer = name.IndexOf("."c)
            If dot >= 0 Then
                If Not (CrmStore.Same(name.Substring(0, dot), Table.@alias) OrElse CrmStore.Same(name.Substring(0, dot), Table.@name)) Then
                    Throw New ArgumentException("Field of another table: " & name)
                End If
                name = name.Substring(dot + 1)
            End If
            Dim c As XElement = Table.Elements("column").FirstOrDefault(
                Function(x) If(nameType = FieldNameType.Friendly, CrmStore.Same(x.@display, name), CrmStore.Same(x.@name, name)))
            If c Is Nothing Then Throw New ArgumentException("No such field: " & Table.@name & "." & name)
            Return New CustomEntityFieldDescriptor(c)
        End Function

        Private Function Entity(ByVal row As XElement) As T
            Return CType(Activator.CreateInstance(GetType(T), New CustomSubEntityInitializationState(Store, Table, row)), T)
        End Function

        ''' <summary>The records linked to the contact that pass every filter, in the sort order.</summary>
        Public Function GetCustomSubEntities(ByVal contact As Global.Act.Framework.Contacts.Contact, ByVal sort As Global.Act.Shared.Collections.SortCriteria(), Optional ByVal filter As IFilterCriteria() = Nothing) As CustomEntityList(Of T)
            If contact Is Nothing Then Throw New ArgumentNullException(NameOf(contact))
            Dim rows As IEnumerable(Of XElement) = Table.Elements("record").Where(
                Function(r) r.@contacts.Split(" "c).Contains(contact.Id) AndAlso
                    (filter Is Nothing OrElse filter.All(Function(f) CType(f, ComparisonFilterCriteria).Matches(r))))
            Return New CustomEntityList(Of T)(Global.Act.Shared.Collections.SortCriteria.Sort(rows, sort).Select(AddressOf Entity))
        End Function

        Public Function CreateCustomEntity() As T
            Return Entity(Nothing)
        End Function
    End Class

    ''' <summary>
    ''' Records for binding: one column per added field descriptor, in the order added, showing the
    ''' field's text. Removing a record from the list deletes it from the database.
    ''' </summary>
    Public Class CustomEntityList(Of T As CustomSubEntity)
        Implements IList, ITypedList
        Private ReadOnly Items As List(Of T)
        Private ReadOnly pFieldDescriptors As New List(Of CustomEntityFieldDescriptor)

        Friend Sub New(ByVal pItems As IEnumerable(Of T))
            Items = pItems.ToList()
        End Sub

        Public ReadOnly Property FieldDescriptors As List(Of CustomEntityFieldDescriptor)
            Get
                Return pFieldDescriptors
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return Items(index)
            End Get
        End Property

        Private Property ListItem(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Items(index)
            End Get
            Set(ByVal value As Object)
                Throw New NotSupportedException()
            End Set
        End Property

        Private ReadOnly Property Count As Integer Implements ICollection.Count
            Get
                Return Items.Count
            End Get
        End Property

        Private ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
            Get
                Return Items
            End Get
        End Property

        Private ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Private Function Add(ByVal value As Object) As Integer Implements IList.Add
            Throw New NotSupportedException("Records are created through their manager.")
        End Function

        Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Throw New NotSupportedException("Records are created through their manager.")
        End Sub

        Private Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
            Return Items.Contains(TryCast(value, T))
        End Function

        Private Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            Return Items.IndexOf(TryCast(value, T))
        End Function

        Private Sub Remove(ByVal value As Object) Implements IList.Remove
            Dim i As Integer = IndexOf(value)
            If i >= 0 Then RemoveAt(i)
        End Sub

        Private Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
            Items(index).Delete()
            Items.RemoveAt(index)
        End Sub

        Private Sub Clear() Implements IList.Clear
            While Items.Count > 0
                RemoveAt(0)
            End While
        End Sub

        Private Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            CType(Items, ICollection).CopyTo(array, index)
        End Sub

        Private Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Private Function GetItemProperties(ByVal listAccessors As PropertyDescriptor()) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
            Return New PropertyDescriptorCollection(pFieldDescriptors.Select(Function(f) New BoundField(GetType(T), f.Column)).ToArray())
        End Function

        Private Function GetListName(ByVal listAccessors As PropertyDescriptor()) As String Implements ITypedList.GetListName
            Return GetType(T).Name
        End Function
    End Class

    ''' <summary>A bound column: the text of one field of each record.</summary>
    Friend Class BoundField
        Inherits PropertyDescriptor
        Private ReadOnly Owner As Type
        Private ReadOnly Column As XElement

        Friend Sub New(ByVal pOwner As Type, ByVal pColumn As XElement)
            MyBase.New(pColumn.@display, Nothing)
            Owner = pOwner
            Column = pColumn
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return Owner
            End Get
        End Property

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return GetType(String)
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return CrmStore.Text(CType(component, CustomSubEntity).Row, Column)
        End Function

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            Throw New NotSupportedException()
        End Sub

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

    Public Class CustomEntityManager
        Private ReadOnly Fwk As ActFramework

        Friend Sub New(ByVal pFwk As ActFramework)
            Fwk = pFwk
        End Sub

        ''' <summary>Throws when the database has no custom table of that name.</summary>
        Public Function GetCustomEntityDescriptor(ByVal name As String) As CustomEntityDescriptor
            Dim t As XElement = Fwk.Store.Table(name)
            If t Is Nothing OrElse t.@parent Is Nothing Then Throw New KeyNotFoundException("No such custom table: " & name)
            Return New CustomEntityDescriptor(t)
        End Function

        Public Function GetSubEntityManager(Of T As CustomSubEntity)(ByVal descriptor As CustomEntityDescriptor) As CustomSubEntityManager(Of T)
            Return New CustomSubEntityManager(Of T)(Fwk.Store, descriptor.Table)
        End Function

        Public Function CreateCustomSubEntity(ByVal name As String, ByVal [alias] As String, ByVal parent As ParentEntity, ByVal visible As Boolean, ByVal description As String) As CustomEntityDescriptor
            If Fwk.Store.Table(name) IsNot Nothing OrElse Fwk.Store.Table([alias]) IsNot Nothing Then
                Throw New InvalidOperationException("The table exists: " & name)
            End If
            Dim t As New XElement("table", New XAttribute("name", name), New XAttribute("alias", [alias]),
                                  New XAttribute("parent", parent.ToString()), New XAttribute("description", description))
            Fwk.Store.Root.Add(t)
            Fwk.Store.Save()
            Return New CustomEntityDescriptor(t)
        End Function
    End Class

End Namespace

Namespace Act.Shared.Collections

    Public Class SortCriteria
        Private ReadOnly Field As Global.Act.Framework.CustomEntities.CustomEntityFieldDescriptor
        Private ReadOnly Direction As ListSortDirection

        Public Sub New(ByVal pField As Global.Act.Framework.CustomEntities.CustomEntityFieldDescriptor, ByVal pDirection As ListSortDirection)
            Field = pField
            Direction = pDirection
        End Sub

        ''' <summary>Orders records by the criteria's field texts, without regard to case.</summary>
        Friend Shared Function Sort(ByVal rows As IEnumerable(Of XElement), ByVal criteria As SortCriteria()) As IEnumerable(Of XElement)
            Dim sorted As IOrderedEnumerable(Of XElement) = Nothing
            For Each c As SortCriteria In If(criteria, {})
                Dim key As Func(Of XElement, String) = Function(r) CrmStore.Text(r, c.Field.Column)
                If sorted Is Nothing Then
                    sorted = If(c.Direction = ListSortDirection.Ascending, rows.OrderBy(key, StringComparer.OrdinalIgnoreCase), rows.OrderByDescending(key, StringComparer.OrdinalIgnoreCase))
                Else
                    sorted = If(c.Direction = ListSortDirection.Ascending, sorted.ThenBy(key, StringComparer.OrdinalIgnoreCase), sorted.ThenByDescending(key, StringComparer.OrdinalIgnoreCase))
                End If
            Next
            Return If(sorted, rows)
        End Function
    End Class

End Namespace
