' Reads and writes rows of a custom sub-entity table that store a display name together with
' table, field, combined and override values, all mirrored in this object's string properties.
' Rows hang off an admin contact, found by matching the preference's AdminUser against contact
' full names, and each query filters on the upper-cased, trimmed display name. GetACTDisplayName
' loads the first matching row into the properties. SaveRecord copies the caller's property values
' through SetRecord into the matching row, or into a new row linked to the admin contact. Lookup
' state such as the descriptor, criteria and contact list lives in class fields reassigned on each
' call.
Imports Act.Framework
Imports Microsoft.Win32
Imports O2S.Components.PDF4NET
Imports Act.Framework.CustomEntities
Imports System.ComponentModel
Imports Act.Framework.Contacts
Imports Act.Framework.MutableEntities
Imports Act.Framework.Internal
Imports Act.Shared
Imports Act.Shared.Collections
Imports Act.Framework.ExceptionHandling
Imports Act.Framework.Configuration
Imports Act.Framework.Accounts
Imports Act.Framework.Events
Imports Act.Framework.Lookups
Imports Act.Framework.Addresses
Imports Act.Framework.Products
Imports Act.Framework.Activities
Imports Act.Framework.Categories
Public Class clsKCISYSFlds

    Private pmyRecord As Contact
    Private pAdminRecord As Contact
    Private myPreference As clsPreference

    Private strACTCombined As String
    Private strACTTable As String
    Private strACTField As String
    Private strACTFieldDisplay As String
    Private strOverRideField As String

    Public Property ACTFieldDisplay() As String 'ACT Field 
        Get
            Return strACTFieldDisplay
        End Get
        Set(ByVal value As String)
            strACTFieldDisplay = value
        End Set
    End Property

    Public Property OverRideField() As String 'Override Flag
        Get
            Return strOverRideField
        End Get
        Set(ByVal value As String)
            strOverRideField = value
        End Set
    End Property


    Public Property ACTCombined() As String 'Combined
        Get
            Return strACTCombined
        End Get
        Set(ByVal value As String)
            strACTCombined = value
        End Set
    End Property

    Public Property ACTTable() As String 'Table
        Get
            Return strACTTable
        End Get
        Set(ByVal value As String)
            strACTTable = value
        End Set
    End Property

    Public Property ActField() As String 'Field
        Get
            Return strACTField
        End Get
        Set(ByVal value As String)
            strACTField = value
        End Set
    End Property

    ' Property Form definition
    Public lvFormVariables As ListView 'Form

    Public Property MyRecord() As Contact
        Get
            Return pmyRecord
        End Get
        Set(ByVal value As Contact)
            pmyRecord = value
        End Set
    End Property

    Public Property AdminRecord() As Contact
        Get
            Return pAdminRecord
        End Get
        Set(ByVal value As Contact)
            pAdminRecord = value
        End Set
    End Property


    ''' <summary>
    ''' Keeps the framework handles and preferences for later lookups and loads the current user's
    ''' contact into MyRecord; queries elsewhere go through ActApp.ActFramework rather than ActFwk.
    ''' </summary>
    Public Sub New(ByVal pActFwk As ActFramework, ByVal pActApp As ActApplication, ByVal pPreference As clsPreference)

        ActFwk = pActFwk

        ActApp = pActApp
        myPreference = pPreference

        ' Set My Record
        Me.MyRecord = ActApp.ActFramework.Contacts.GetMyRecord()
    End Sub

    Dim ActFwk As ActFramework
    Dim ActApp As ActApplication

    ''' <summary>
    ''' Contacts from the last admin lookup; SaveRecord links new rows to this whole list, and it is
    ''' Nothing after a failed lookup.
    ''' </summary>
    Dim cList As ContactList

    Private CustomEntityList As CustomEntityList(Of tblKCISYSFlds)
    ''' <summary>
    ''' Typed manager for the table, so queries and new rows come back as tblKCISYSFlds
    ''' sub-entities.
    ''' </summary>
    Private cSOLVALIASysFields As CustomSubEntityManager(Of tblKCISYSFlds)

    Dim Descriptor As CustomEntityDescriptor
    Dim sCriteria() As Act.Shared.Collections.SortCriteria
    Dim T As CustomSubEntity = Nothing
    Dim cContact As Contact
    Dim fCriteria() As IFilterCriteria = Nothing
    Dim field As CustomEntityFieldDescriptor
    ''' <summary>
    ''' Returns True and fills the five properties from the first row whose ACTFIELDDISPLAY equals
    ''' the trimmed, upper-cased argument, so "  Company " is searched as "COMPANY". An empty result
    ''' makes CustomEntityList(0) throw, which lands in the outer Catch, clears every property and
    ''' returns False; a Nothing result clears them and returns the default False.
    ''' </summary>
    Public Function GetACTDisplayName(ByVal wACTDisplayName As String) As Boolean

        T = Nothing
        Descriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISYSFLDS)

        ' Rows are queried under the admin contact, so AdminRecord is refreshed first; if that
        ' lookup fails, whatever AdminRecord held before is used.
        AssignAdminRecord()
        cContact = AdminRecord

        cSOLVALIASysFields = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblKCISYSFlds)(Descriptor)

        Try


            sCriteria = New Act.Shared.Collections.SortCriteria() _
            {
                New Act.Shared.Collections.SortCriteria(cSOLVALIASysFields.GetCustomEntityFieldDescriptor("ACTFIELDDISPLAY", FieldNameType.Name), System.ComponentModel.ListSortDirection.Descending)
            }
            fCriteria = Nothing
            field = cSOLVALIASysFields.GetCustomEntityFieldDescriptor("ACTFIELDDISPLAY", FieldNameType.Name)

            ReDim fCriteria(0)
            fCriteria(0) = New ComparisonFilterCriteria(field, ComparisonFilterCriteria.Operation.Equals, UCase(Trim(wACTDisplayName)))

            CustomEntityList = cSOLVALIASysFields.GetCustomSubEntities(cContact, sCriteria, fCriteria)

            If (Not CustomEntityList Is Nothing) Then
                GetACTDisplayName = True
                Dim oSOLVALIASysFields As CustomSubEntity = CustomEntityList(0)

                'SOLVALIASetup
                Try
                    OverRideField = oSOLVALIASysFields.Fields.Item("KCISYSFLDS.OverRideField", False)
                Catch ex As Exception
                    OverRideField = ""
                End Try

                Try
                    ACTCombined = oSOLVALIASysFields.Fields.Item("KCISYSFLDS.ACTCombined", False)
                Catch ex As Exception
                    ACTCombined = ""
                End Try

                Try
                    ACTTable = oSOLVALIASysFields.Fields.Item("KCISYSFLDS.ACTTable", False)
                Catch ex As Exception
                    ACTTable = ""
                End Try

                Try
                    ActField = oSOLVALIASysFields.Fields.Item("KCISYSFLDS.ACTField", False)
                Catch ex As Exception
                    ActField = ""
                End Try

                Try
                    ACTFieldDisplay = oSOLVALIASysFields.Fields.Item("KCISYSFLDS.ACTFieldDisplay", False)
                Catch ex As Exception
                    ACTFieldDisplay = ""
                End Try
            Else


                ACTCombined = ""
                ACTTable = ""
                ActField = ""
                ACTFieldDisplay = ""
                OverRideField = ""


            End If

        Catch ex As Exception

            ACTCombined = ""
            ACTTable = ""
            ActField = ""
            ACTFieldDisplay = ""
            OverRideField = ""
            GetACTDisplayName = False

        End Try

    End Function

    ''' <summary>
    ''' Updates the first row matching ACTFieldDisplay. If the query or indexing throws, for example
    ''' because no row matches, a new row is created instead; a matching row that fails to update
    ''' throws to the caller. If the query returns Nothing, nothing is written. Returns True once a
    ''' row is written.
    ''' </summary>
    Public Function SaveRecord() As Boolean

        T = Nothing
        Descriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCISYSFLDS)

        AssignAdminRecord()
        cContact = AdminRecord

        cSOLVALIASysFields = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblKCISYSFlds)(Descriptor)
        Dim oSOLVALIASysFields As CustomSubEntity = Nothing

        Try


            sCriteria = New Act.Shared.Collections.SortCriteria() _
            {
                New Act.Shared.Collections.SortCriteria(cSOLVALIASysFields.GetCustomEntityFieldDescriptor("ACTFIELDDISPLAY", FieldNameType.Name), System.ComponentModel.ListSortDirection.Descending)
            }
            fCriteria = Nothing
            field = cSOLVALIASysFields.GetCustomEntityFieldDescriptor("ACTFIELDDISPLAY", FieldNameType.Name)

            ReDim fCriteria(0)
            ' The key comes from the ACTFieldDisplay property, so callers set all properties
            ' before calling SaveRecord; the same trimming and upper-casing as in
            ' GetACTDisplayName applies.
            fCriteria(0) = New ComparisonFilterCriteria(field, ComparisonFilterCriteria.Operation.Equals, UCase(Trim(ACTFieldDisplay)))

            CustomEntityList = cSOLVALIASysFields.GetCustomSubEntities(cContact, sCriteria, fCriteria)

            If (Not CustomEntityList Is Nothing) Then

                ' With no match, indexing the empty list throws before oSOLVALIASysFields is set,
                ' which sends control to the create path in the Catch.
                oSOLVALIASysFields = CustomEntityList(0)

                ' Query succeeded. The variable contains the newly queried field data.
                oSOLVALIASysFields = SetRecord(oSOLVALIASysFields)

                ' Update the field data back to the database.
                oSOLVALIASysFields.Update()
                SaveRecord = True


            End If

        Catch ex As Exception
            ' Exceptions raised inside this Catch are not handled here and reach the caller, as
            ' does the failure of a matching row, which is not duplicated.
            If oSOLVALIASysFields IsNot Nothing Then Throw
            Dim NewoSOLVALIASysFields As CustomSubEntity
            ' The new row gets the current property values, then is attached to freshly looked-up
            ' admin contacts before its first Update.
            NewoSOLVALIASysFields = cSOLVALIASysFields.CreateCustomEntity

            NewoSOLVALIASysFields = SetRecord(NewoSOLVALIASysFields)
            AssignAdminRecord()
            NewoSOLVALIASysFields.SetContacts(cList)
            NewoSOLVALIASysFields.Update()
            SaveRecord = True

        End Try
    End Function

    ''' <summary>
    ''' Copies the five trimmed properties into the entity's fields in a fixed order and returns the
    ''' same entity. One Try covers all five writes, so a failure logs the message and leaves the
    ''' later fields unwritten, yet the entity is still returned and saved by the caller.
    ''' </summary>
    Private Function SetRecord(ByVal pEntity As CustomSubEntity) As CustomSubEntity

        Try

            'Set the field data object back to the variable before updating the database.
            pEntity.Fields.Item("KCISYSFLDS.OverRideField", False) = Trim(OverRideField)

            pEntity.Fields.Item("KCISYSFLDS.ACTCombined", False) = Trim(ACTCombined)

            pEntity.Fields.Item("KCISYSFLDS.ACTTable", False) = Trim(ACTTable)

            pEntity.Fields.Item("KCISYSFLDS.ACTField", False) = Trim(ActField)

            pEntity.Fields.Item("KCISYSFLDS.ACTFieldDisplay", False) = Trim(ACTFieldDisplay)


        Catch ex As Exception

            LogIt(ex.Message, "clsKCISYSFlds_SetRecord")


        End Try

        Return pEntity
    End Function

    ''' <summary>
    ''' Finds contacts whose FULLNAME equals the trimmed AdminUser preference and takes the first as
    ''' AdminRecord, keeping the whole result in cList. On any failure, including no match, the
    ''' message is logged and cList becomes Nothing while AdminRecord keeps its earlier value.
    ''' </summary>
    Private Sub AssignAdminRecord()
        Try

            Dim fullNameField As String = "FULLNAME"
            Dim fullNameConstraint As CriteriaColumn
            Dim fullNameOperator As Act.Framework.Lookups.OperatorEnum = OperatorEnum.EqualTo
            Dim fullNameValue As String = Trim(myPreference.AdminUser)
            fullNameConstraint = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", fullNameField, True)
            Dim oL As ContactLookup
            Dim fullNameCriteria() As Act.Framework.Lookups.Criteria = New Act.Framework.Lookups.Criteria() _
                {
            New Act.Framework.Lookups.Criteria(LogicalOperator.None, 0, 0, fullNameConstraint, fullNameOperator, fullNameValue)
                }

            oL = ActApp.ActFramework.Lookups.LookupContactsReplace(fullNameCriteria, True, True)
            cList = oL.GetContacts(Nothing)
            AdminRecord = cList.Item(0)


        Catch ex As Exception

            LogIt(ex.Message, "clsKCISYSFlds_SetAdminRecord")
            cList = Nothing
        End Try


    End Sub
End Class
