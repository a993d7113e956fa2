' Stores and reads mappings between PDF form field names and ACT fields as tblKCIPDFMap custom
' sub-entities attached to an admin contact, which is found by matching contact full name to the
' preference's AdminUser. Each public method first calls AssignAdminRecord, then gets a sub-entity
' manager and filters by FORMNAME, and for a single mapping also by PDFFIELDNAME, under that
' contact. GetListView fills a new ListView with a form's mappings. GetFormVariable copies one
' mapping into the string properties, and SaveRecord writes them back through SetRecord, either
' updating the first match or creating a new entity. Form names are trimmed and upper-cased both
' when written and when looked up, so " invoice " and "INVOICE" find the same rows; PDF field
' names are only trimmed.
Option Explicit On

Imports Act.UI

Public Class clsKCIPDFMap

    Private pmyRecord As Act.Framework.Contacts.Contact
    ''' <summary>
    ''' Owner of every mapping queried or saved here; AssignAdminRecord refreshes it before each
    ''' call and leaves the previous value in place when the lookup fails.
    ''' </summary>
    Private pAdminRecord As Act.Framework.Contacts.Contact

    Private strFormName As String
    Private strPDFFieldName As String
    Private strCustomTable As String
    Private strACTCombined As String
    Private strACTTable As String
    Private strACTField As String
    Private strMyRecordSwitch As String
    Private strACTFieldDisplay As String

    Private myPreference As clsPreference
    ''' <summary>
    ''' Replaced by a fresh ListView on every GetListView call, so callers must read it again after
    ''' each call.
    ''' </summary>
    Public lvFormVariables As ListView

    Private ActFwk As Act.Framework.ActFramework
    Private ActApp As Act.UI.ActApplication

    ''' <summary>
    ''' All contacts whose full name matched AdminUser in the last AssignAdminRecord call;
    ''' SaveRecord links newly created mappings to it, and it is Nothing after a failed lookup.
    ''' </summary>
    Private cList As Act.Framework.Contacts.ContactList
    Private CustomEntityList As Act.Framework.CustomEntities.CustomEntityList(Of tblKCIPDFMap)
    Private cSOLVALIAMaps As Act.Framework.CustomEntities.CustomSubEntityManager(Of tblKCIPDFMap)
    Private Descriptor As Act.Framework.CustomEntities.CustomEntityDescriptor
    Private sCriteria() As Act.Shared.Collections.SortCriteria
    ''' <summary>
    ''' Working state shared by all methods and overwritten by each call, so these hold whatever the
    ''' most recent query left.
    ''' </summary>
    Private T As Act.Framework.CustomEntities.CustomSubEntity = Nothing
    Private cContact As Act.Framework.Contacts.Contact
    Private fCriteria() As Act.Framework.IFilterCriteria = Nothing
    Private field As Act.Framework.CustomEntities.CustomEntityFieldDescriptor

    Public Property ACTFieldDisplay() As String
        Get
            Return strACTFieldDisplay
        End Get
        Set(value As String)
            strACTFieldDisplay = value
        End Set
    End Property

    Public Property MyRecordSwitch() As String
        Get
            Return strMyRecordSwitch
        End Get
        Set(value As String)
            strMyRecordSwitch = value
        End Set
    End Property

    Public Property FormName() As String
        Get
            Return strFormName
        End Get
        Set(value As String)
            strFormName = value
        End Set
    End Property

    Public Property PDFFieldName() As String
        Get
            Return strPDFFieldName
        End Get
        Set(value As String)
            strPDFFieldName = value
        End Set
    End Property
    Public Property CustomTable() As String
        Get
            Return strCustomTable
        End Get
        Set(value As String)
            strCustomTable = value
        End Set
    End Property

    Public Property ACTCombined() As String
        Get
            Return strACTCombined
        End Get
        Set(value As String)
            strACTCombined = value
        End Set
    End Property

    Public Property ACTTable() As String
        Get
            Return strACTTable
        End Get
        Set(value As String)
            strACTTable = value
        End Set
    End Property
    Public Property ActField() As String
        Get
            Return strACTField
        End Get
        Set(value As String)
            strACTField = value
        End Set
    End Property
    Public Property MyRecord() As Act.Framework.Contacts.Contact
        Get
            Return pmyRecord
        End Get
        Set(ByVal value As Act.Framework.Contacts.Contact)
            pmyRecord = value
        End Set
    End Property
    Public Property AdminRecord() As Act.Framework.Contacts.Contact
        Get
            Return pAdminRecord
        End Get
        Set(ByVal value As Act.Framework.Contacts.Contact)
            pAdminRecord = value
        End Set
    End Property
    ''' <summary>
    ''' MyRecord is set from GetMyRecord here; the admin record is resolved later, on each query.
    ''' </summary>
    Public Sub New(
        ByVal pActFwk As Act.Framework.ActFramework,
        ByVal pActApp As Act.UI.ActApplication,
        ByVal pPreference As clsPreference)
        ActFwk = pActFwk
        ActApp = pActApp

        myPreference = pPreference
        MyRecord = ActApp.ActFramework.Contacts.GetMyRecord
    End Sub

    Public Function GetListView(ByVal wFormName As String) As Boolean

        lvFormVariables = New ListView
        T = Nothing

        Descriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCIPDFMap)
        AssignAdminRecord()
        cContact = AdminRecord
        cSOLVALIAMaps = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblKCIPDFMap)(Descriptor)
        Try

            ' Single sort key, PDFFieldName descending, so list rows run from Z to A.
            sCriteria = New Act.Shared.Collections.SortCriteria(0) {New Act.Shared.Collections.SortCriteria(cSOLVALIAMaps.GetCustomEntityFieldDescriptor("PDFFieldName", Act.Framework.MutableEntities.FieldNameType.Code), System.ComponentModel.ListSortDirection.Descending)}

            fCriteria = Nothing
            field = cSOLVALIAMaps.GetCustomEntityFieldDescriptor("FORMNAME", Act.Framework.MutableEntities.FieldNameType.Code)
            ReDim fCriteria(0)
            ' The filter value is trimmed and upper-cased to match how SetRecord stores FormName.
            fCriteria(0) = New Act.Framework.ComparisonFilterCriteria(field, Act.Framework.ComparisonFilterCriteria.Operation.Equals, UCase(Trim(wFormName)))
            CustomEntityList = cSOLVALIAMaps.GetCustomSubEntities(cContact, sCriteria, fCriteria)

            ' A non-null list gives True even when it holds zero rows; a null list or any
            ' exception leaves the result False.
            If CustomEntityList Is Nothing = False Then
                For Each T In CustomEntityList
                    Dim lvItem As ListViewItem = New ListViewItem
                    ' Columns are PDFFieldName, CustomTable, ACTCombined, ACTTable, ACTField and
                    ' ACTFieldDisplay; MyRecordSwitch is not shown. Each failed field read adds an
                    ' empty sub-item instead, so later columns stay aligned.
                    lvItem.Text = T.Fields("KCIPDFMap.PDFFieldName")
                    Try
                        lvItem.SubItems.Add(T.Fields("KCIPDFMap.CustomTable"))
                    Catch ex As Exception
                        lvItem.SubItems.Add("")
                    End Try
                    Try
                        lvItem.SubItems.Add(T.Fields("KCIPDFMap.ACTCombined"))
                    Catch ex As Exception
                        lvItem.SubItems.Add("")
                    End Try
                    Try
                        lvItem.SubItems.Add(T.Fields("KCIPDFMap.ACTTable"))
                    Catch ex As Exception
                        lvItem.SubItems.Add("")
                    End Try
                    Try
                        lvItem.SubItems.Add(T.Fields("KCIPDFMap.ACTField"))
                    Catch ex As Exception
                        lvItem.SubItems.Add("")
                    End Try
                    Try
                        lvItem.SubItems.Add(T.Fields("KCIPDFMap.ACTFieldDisplay"))
                    Catch ex As Exception
                        lvItem.SubItems.Add("")
                    End Try
                    lvFormVariables.Items.Add(lvItem)
                    ' Lets the UI process messages between rows while a long list is built.
                    System.Windows.Forms.Application.DoEvents()
                Next
                GetListView = True
            End If
        Catch ex As Exception
            ' The error is logged and the result stays False; items added before the failure
            ' remain in lvFormVariables.
            EventLog.LogIt(ex.Message, "clsKCIPDFMap_GetListView")
        End Try

    End Function

    Public Function GetFormVariable(ByVal wFormName As String,
                                    ByVal wPDFVariable As String) As Boolean
        T = Nothing

        Descriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCIPDFMap)
        AssignAdminRecord()
        cContact = AdminRecord
        cSOLVALIAMaps = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblKCIPDFMap)(Descriptor)
        Try
            sCriteria = New Act.Shared.Collections.SortCriteria(0) {New Act.Shared.Collections.SortCriteria(cSOLVALIAMaps.GetCustomEntityFieldDescriptor("PDFFieldName", Act.Framework.MutableEntities.FieldNameType.Code), System.ComponentModel.ListSortDirection.Descending)}

            fCriteria = Nothing
            field = cSOLVALIAMaps.GetCustomEntityFieldDescriptor("FORMNAME", Act.Framework.MutableEntities.FieldNameType.Code)
            ReDim fCriteria(1)
            fCriteria(0) = New Act.Framework.ComparisonFilterCriteria(field, Act.Framework.ComparisonFilterCriteria.Operation.Equals, UCase(Trim(wFormName)))
            field = cSOLVALIAMaps.GetCustomEntityFieldDescriptor("PDFFIELDNAME", Act.Framework.MutableEntities.FieldNameType.Code)
            ' Only trimmed, so the PDF field name must match the stored case exactly.
            fCriteria(1) = New Act.Framework.ComparisonFilterCriteria(field, Act.Framework.ComparisonFilterCriteria.Operation.Equals, Trim(wPDFVariable))
            CustomEntityList = cSOLVALIAMaps.GetCustomSubEntities(cContact, sCriteria, fCriteria)

            If CustomEntityList Is Nothing = False Then
                ' This local T hides the class field. If reading item 0 fails, the True below is
                ' never set and the outer catch blanks every property.
                Dim T As Act.Framework.CustomEntities.CustomSubEntity = CustomEntityList.Item(0)
                GetFormVariable = True

                Try
                    ' Each field is read on its own, so one missing field blanks only its own
                    ' property.
                    PDFFieldName = T.Fields("KCIPDFMap.PDFFieldName")
                Catch ex As Exception
                    PDFFieldName = ""
                End Try
                Try
                    CustomTable = T.Fields("KCIPDFMap.CustomTable")
                Catch ex As Exception
                    CustomTable = ""
                End Try
                Try
                    ACTCombined = T.Fields("KCIPDFMap.ACTCombined")
                Catch ex As Exception
                    ACTCombined = ""
                End Try
                Try
                    ACTTable = T.Fields("KCIPDFMap.ACTTable")
                Catch ex As Exception
                    ACTTable = ""
                End Try
                Try
                    ActField = T.Fields("KCIPDFMap.ACTField")
                Catch ex As Exception
                    ActField = ""
                End Try
                Try
                    MyRecordSwitch = T.Fields("KCIPDFMap.MyRecordSwitch")
                Catch ex As Exception
                    MyRecordSwitch = ""
                End Try
                Try
                    ACTFieldDisplay = T.Fields("KCIPDFMap.ACTFieldDisplay")
                Catch ex As Exception
                    ACTFieldDisplay = ""
                End Try
            Else
                ' A null list means no match, so every property is cleared and the result stays
                ' False.
                PDFFieldName = ""
                CustomTable = ""
                ACTCombined = ""
                ACTTable = ""
                ActField = ""
                MyRecordSwitch = ""
                ACTFieldDisplay = ""
            End If
        Catch ex As Exception
            PDFFieldName = ""
            CustomTable = ""
            ACTCombined = ""
            ACTTable = ""
            ActField = ""
            MyRecordSwitch = ""
            ACTFieldDisplay = ""
        End Try

    End Function

    Public Function SaveRecord() As Boolean
        ' Starts as Nothing; the catch block relies on this to tell a failed lookup from a failed
        ' update.
        Dim c As Act.Framework.CustomEntities.CustomSubEntity
        T = Nothing

        Descriptor = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor(glbTBLKCIPDFMap)
        AssignAdminRecord()
        cContact = AdminRecord
        cSOLVALIAMaps = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblKCIPDFMap)(Descriptor)

        Try
            sCriteria = New Act.Shared.Collections.SortCriteria(0) {New Act.Shared.Collections.SortCriteria(cSOLVALIAMaps.GetCustomEntityFieldDescriptor("PDFFieldName", Act.Framework.MutableEntities.FieldNameType.Code), System.ComponentModel.ListSortDirection.Descending)}

            fCriteria = Nothing
            field = cSOLVALIAMaps.GetCustomEntityFieldDescriptor("FORMNAME", Act.Framework.MutableEntities.FieldNameType.Code)
            ReDim fCriteria(1)
            ' The key comes from the FormName and PDFFieldName properties, so both must be set
            ' before calling SaveRecord.
            fCriteria(0) = New Act.Framework.ComparisonFilterCriteria(field, Act.Framework.ComparisonFilterCriteria.Operation.Equals, UCase(Trim(FormName)))
            field = cSOLVALIAMaps.GetCustomEntityFieldDescriptor("PDFFIELDNAME", Act.Framework.MutableEntities.FieldNameType.Code)
            fCriteria(1) = New Act.Framework.ComparisonFilterCriteria(field, Act.Framework.ComparisonFilterCriteria.Operation.Equals, Trim(PDFFieldName))
            CustomEntityList = cSOLVALIAMaps.GetCustomSubEntities(cContact, sCriteria, fCriteria)
            ' A null list returns False without creating anything; only an exception leads to a
            ' new record.
            If CustomEntityList Is Nothing = False Then
                ' Only the first match is updated; any other rows with the same form and field
                ' keep their old values.
                c = CustomEntityList(0)
                c = SetRecord(c)
                c.Update()
                SaveRecord = True
            End If
        Catch ex As Exception
            ' A new mapping is created only here, when the lookup or reading item 0 failed. An
            ' existing record that failed to update is not duplicated: that error goes to the caller.
            If c IsNot Nothing Then Throw
            ' Builds a new mapping from the current property values.
            c = cSOLVALIAMaps.CreateCustomEntity
            c = SetRecord(c)
            ' Refreshes cList so the new entity is linked to the current admin contacts; every
            ' contact in the list, not only AdminRecord, receives it.
            AssignAdminRecord()
            c.SetContacts(cList)
            c.Update()
            SaveRecord = True
        End Try


    End Function

    ''' <summary>
    ''' Writes all eight properties onto the entity, trimmed, with FormName also upper-cased so the
    ''' FORMNAME filters find it. On an error it logs, keeps the fields already written and still
    ''' returns the entity, so SaveRecord goes on to call Update.
    ''' </summary>
    Private Function SetRecord(ByVal pEntity As Act.Framework.CustomEntities.CustomSubEntity) As Act.Framework.CustomEntities.CustomSubEntity

        Try
            pEntity.Fields("KCIPDFMap.FormName") = UCase(Trim(FormName))
            pEntity.Fields("KCIPDFMap.PDFFieldName") = Trim(PDFFieldName)

            pEntity.Fields("KCIPDFMap.CustomTable") = Trim(CustomTable)
            pEntity.Fields("KCIPDFMap.ACTCombined") = Trim(ACTCombined)
            pEntity.Fields("KCIPDFMap.ACTTable") = Trim(ACTTable)
            pEntity.Fields("KCIPDFMap.ACTField") = Trim(ActField)
            pEntity.Fields("KCIPDFMap.MyRecordSwitch") = Trim(MyRecordSwitch)
            pEntity.Fields("KCIPDFMap.ACTFieldDisplay") = Trim(ACTFieldDisplay)
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsKCIPDFMap_SetRecord")
        End Try
        Return pEntity
    End Function

    Private Sub AssignAdminRecord()

        Try
            Dim wColumn As Act.Framework.Lookups.CriteriaColumn
            Dim wOperator As Act.Framework.Lookups.OperatorEnum
            Dim wParam As String


            Dim wLookUp As Act.Framework.Lookups.ContactLookup

            ' Matches contacts whose FULLNAME equals the trimmed AdminUser preference exactly.
            wColumn = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", "FULLNAME", True)
            wOperator = Act.Framework.Lookups.OperatorEnum.CompOpEqual
            wParam = Trim(myPreference.AdminUser)

            wLookUp = ActApp.ActFramework.Lookups.LookupContactsReplace(
                {New Act.Framework.Lookups.Criteria(Act.Framework.Lookups.LogicalOperator.LOpNew,
                                                      0, 0, wColumn, wOperator, wParam)}, True, True)
            cList = wLookUp.GetContacts()

            ' When several contacts share that name, only the first becomes AdminRecord for
            ' queries, while cList keeps them all.
            AdminRecord = cList.Item(0)

        Catch ex As Exception
            ' On failure, including no matching contact, cList becomes Nothing and AdminRecord
            ' keeps its earlier value, which is Nothing before any successful lookup.
            EventLog.LogIt(ex.Message, "clsPreference_SetAdminRecord")
            cList = Nothing
        End Try
    End Sub

End Class
