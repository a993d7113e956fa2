' Loads and saves the current user's PDF merge settings through Act framework custom sub-entities
' and contact lookups. The constructor takes the user's own contact and copies that contact's
' first linked setup record into the backing fields. It then looks up the administrator contact by
' the name read from that record. SaveRecord and SaveAdminSettings both find contacts by full
' name, and by company when one is set, then update the first linked record or create a new one
' linked to those contacts. Errors while loading are logged to the event log and swallowed, while
' the save methods log the error and then throw a generic exception.
Imports Act.Framework.CustomEntities
Imports Act.Framework.Contacts
Imports Act.Framework.Documents
Imports Act.Framework.Lookups
Imports Act.Shared.Collections


''' <summary>
''' Holds the current user's PDF merge settings. They are read from and written to a tblSOLVALIASetup
''' sub-entity linked to the user's own contact. The administrator contact is found by the name kept
''' in that record's AdminRecord field.
''' </summary>
Public Class clsPreference
    ''' <summary>
    ''' The signed-in user's own contact, set once in the constructor; LoadRecord and SaveRecord
    ''' read and write the setup record linked to it.
    ''' </summary>
    Private pmyRecord As Contact
    ''' <summary>
    ''' Nothing until SetAdminRecord finds a contact whose full name equals AdminUser. While it is
    ''' Nothing, the lookup in SaveAdminSettings fails at AdminRecord.FullName and is only logged.
    ''' </summary>
    Private pAdminRecord As Contact
    ''' <summary>
    ''' These backing fields keep their defaults (False or Nothing) until LoadRecord reads a value,
    ''' so a missing record or field leaves them that way.
    ''' </summary>
    Private blnPDFLoadEnhancement As Boolean
    Private blnPDFLogErrors As Boolean
    Private blnPDFCreateNewFolder As Boolean
    Private blnPDFOpenPDF As Boolean
    Private blnPDFAttachHistory As Boolean
    Private strPDFTemplateDirectory As String
    Private strPDFWorkDirectory As String
    Private strAdminUser As String
    Private strEmailProcess As String
    Private blnCreateEmail As Boolean
    Private blnSplashScreen As Boolean
    Private ActFwk As Act.Framework.ActFramework
    Private ActApp As Act.UI.ActApplication

    Public Property SplashScreen() As Boolean
        Get
            Return blnSplashScreen
        End Get
        Set(ByVal value As Boolean)
            blnSplashScreen = value
        End Set
    End Property
    Public Property CreateEmail() As Boolean
        Get
            Return blnCreateEmail
        End Get
        Set(ByVal value As Boolean)
            blnCreateEmail = value
        End Set
    End Property
    Public Property EmailProcess() As String
        Get
            Return strEmailProcess
        End Get
        Set(ByVal value As String)
            strEmailProcess = value
        End Set
    End Property

    ''' <summary>
    ''' The administrator's full name as text. It must match a contact's FULLNAME exactly for
    ''' SetAdminRecord to find it, and SetRecord stores it trimmed.
    ''' </summary>
    Public Property AdminUser() As String
        Get
            Return strAdminUser
        End Get
        Set(ByVal value As String)
            strAdminUser = value
        End Set
    End Property

    Public Property PDFLoadEnhancement() As Boolean
        Get
            Return blnPDFLoadEnhancement
        End Get
        Set(ByVal value As Boolean)
            blnPDFLoadEnhancement = value
        End Set
    End Property
    Public Property PDFLogErrors() As Boolean
        Get
            Return blnPDFLogErrors
        End Get
        Set(ByVal value As Boolean)
            blnPDFLogErrors = value
        End Set
    End Property
    Public Property PDFCreateNewFolder() As Boolean
        Get
            Return blnPDFCreateNewFolder
        End Get
        Set(ByVal value As Boolean)
            blnPDFCreateNewFolder = value
        End Set
    End Property
    Public Property PDFOpenPDF() As Boolean
        Get
            Return blnPDFOpenPDF
        End Get
        Set(ByVal value As Boolean)
            blnPDFOpenPDF = value
        End Set
    End Property
    Public Property PDFAttachHistory() As Boolean
        Get
            Return blnPDFAttachHistory
        End Get
        Set(ByVal value As Boolean)
            blnPDFAttachHistory = value
        End Set
    End Property
    Public Property PDFTemplateDirectory() As String
        Get
            Return strPDFTemplateDirectory
        End Get
        Set(ByVal value As String)
            strPDFTemplateDirectory = value
        End Set
    End Property
    Public Property PDFWorkDirectory() As String
        Get
            Return strPDFWorkDirectory
        End Get
        Set(ByVal value As String)
            strPDFWorkDirectory = value
        End Set
    End Property
    Public Property MyRecord() As Contact
        Get
            Return pmyRecord
        End Get
        Set(ByVal Value As Contact)
            pmyRecord = Value
        End Set
    End Property

    Public Property AdminRecord() As Contact
        Get
            Return pAdminRecord
        End Get
        Set(ByVal Value As Contact)
            pAdminRecord = Value
        End Set
    End Property

    ''' <summary>
    ''' Order matters here. LoadRecord fills AdminUser from the stored record, and only after that
    ''' can SetAdminRecord search for it. With no stored record, the admin search has no saved name
    ''' to match.
    ''' </summary>
    Public Sub New(ByVal pActFwk As Act.Framework.ActFramework, ByVal pActApp As Act.UI.ActApplication)
        ActFwk = pActFwk
        ActApp = pActApp
        ' MyRecord must be set before LoadRecord runs, because LoadRecord reads the setup records
        ' linked to this contact.
        MyRecord = ActApp.ActFramework.Contacts.GetMyRecord
        LoadRecord()
        SetAdminRecord()
    End Sub

    ''' <summary>
    ''' Points AdminRecord at the first contact the lookup returns for AdminUser. Any exception from
    ''' the lookup or the indexing is logged, and AdminRecord keeps the value it had before.
    ''' </summary>
    Private Sub SetAdminRecord()
        Dim strFieldName As String
        Dim strSearchValue As String
        Dim colType As CriteriaColumn
        Dim opType As OperatorEnum
        Dim lkFWK As ContactLookup
        Dim oContSel As ContactList

        Try

            strFieldName = "FULLNAME"
            opType = OperatorEnum.EqualTo
            strSearchValue = AdminUser


            colType = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", strFieldName, True)

            lkFWK = ActApp.ActFramework.Lookups.LookupContactsReplace(New Criteria() {New Criteria(LogicalOperator.BeginGroup, 0, 0,
                                        colType, opType, strSearchValue)}, True)

            oContSel = lkFWK.GetContacts
            ' Only the first contact returned is used: one whose full name equals AdminUser, not
            ' one whose name merely includes it.
            AdminRecord = oContSel(0)

        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsPreference_SetAdminRecord")
            oContSel = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reads the first setup record linked to MyRecord into the properties, then calls
    ''' LoadAdminRecord. The inner and outer catches log under the same source name, so the event
    ''' log does not show which level failed.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            '==================================================
            'Load the preference record of the current user
            '==================================================

            Dim customEntityDes As CustomEntityDescriptor
            Dim ent As CustomSubEntity
            Dim myEnts As CustomEntityList(Of tblSOLVALIASetup)
            Dim mySortCriteria(0) As SortCriteria
            Dim MySubEntitiesMgr As CustomSubEntityManager(Of tblSOLVALIASetup)


            customEntityDes = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("tblSOLVALIASetup")

            MySubEntitiesMgr = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblSOLVALIASetup)(customEntityDes)

            Try
                ' The descending sort on PDFLoadEnhancement decides which record comes first when
                ' several are linked to the user, ordering them by that field's value from highest
                ' to lowest.
                mySortCriteria(0) = New SortCriteria(MySubEntitiesMgr.GetCustomEntityFieldDescriptor("SOLVALIASetup.PDFLoadEnhancement"), System.ComponentModel.ListSortDirection.Descending)
                myEnts = MySubEntitiesMgr.GetCustomSubEntities(MyRecord, mySortCriteria)

                If myEnts IsNot Nothing Then
                    ' The IsNot Nothing test does not catch an empty list. If Item(0) throws, the
                    ' middle catch logs it and every property keeps its current value.
                    ent = myEnts.Item(0)
                    ' Each field is read in its own Try, so a field that is missing or cannot be
                    ' converted leaves only its own property unchanged. For example, if PDFOpenPDF
                    ' cannot be read, PDFAttachHistory and the fields after it still load.
                    Try
                        PDFLoadEnhancement = ent.Fields("SOLVALIASetup.PDFLoadEnhancement")
                    Catch ex As Exception

                    End Try
                    Try
                        PDFLogErrors = ent.Fields("SOLVALIASetup.PDFLogErrors")
                    Catch ex As Exception

                    End Try
                    Try
                        PDFCreateNewFolder = ent.Fields("SOLVALIASetup.PDFCreateNewFolder")
                    Catch ex As Exception

                    End Try
                    Try
                        PDFOpenPDF = ent.Fields("SOLVALIASetup.PDFOpenPDF")
                    Catch ex As Exception

                    End Try
                    Try
                        PDFAttachHistory = ent.Fields("SOLVALIASetup.PDFAttachHistory")
                    Catch ex As Exception

                    End Try
                    Try
                        PDFTemplateDirectory = ent.Fields("SOLVALIASetup.PDFTemplateDirectory")
                    Catch ex As Exception

                    End Try
                    Try
                        PDFWorkDirectory = ent.Fields("SOLVALIASetup.PDFWorkDirectory")
                    Catch ex As Exception

                    End Try
                    Try
                        ' The AdminRecord field holds a name rather than a contact; SetAdminRecord
                        ' turns that name into a contact later.
                        AdminUser = ent.Fields("SOLVALIASetup.AdminRecord")
                    Catch ex As Exception

                    End Try
                    Try
                        EmailProcess = ent.Fields("SOLVALIASetup.EmailProcess")
                    Catch ex As Exception

                    End Try
                    Try
                        CreateEmail = ent.Fields("SOLVALIASetup.CreateEmail")
                    Catch ex As Exception

                    End Try
                    Try
                        SplashScreen = ent.Fields("SOLVALIASetup.SplashScreen")
                    Catch ex As Exception

                    End Try

                End If
            Catch ex As Exception
                EventLog.LogIt(ex.Message, "clsPreference_LoadRecord")
            End Try
            ' This call sits outside the middle Try, so it runs even when reading the user's
            ' record failed. In the constructor it comes before SetAdminRecord, so it uses
            ' whatever AdminRecord holds at that moment.
            Call LoadAdminRecord()

        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsPreference_LoadRecord")
        End Try
    End Sub
    ''' <summary>
    ''' Fetches the first setup record linked to AdminRecord, using the same descending sort as
    ''' LoadRecord. Both of its catches log under the clsPreference_LoadRecord source name.
    ''' </summary>
    Public Sub LoadAdminRecord()
        Try
            '==================================================
            'If there is an Admin Record then load it 
            '==================================================

            Dim customEntityDes As CustomEntityDescriptor
            Dim ent As CustomSubEntity
            Dim myEnts As CustomEntityList(Of tblSOLVALIASetup)
            Dim mySortCriteria(0) As SortCriteria
            Dim MySubEntitiesMgr As CustomSubEntityManager(Of tblSOLVALIASetup)


            customEntityDes = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("tblSOLVALIASetup")

            MySubEntitiesMgr = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblSOLVALIASetup)(customEntityDes)

            Try
                mySortCriteria(0) = New SortCriteria(MySubEntitiesMgr.GetCustomEntityFieldDescriptor("SOLVALIASetup.PDFLoadEnhancement"), System.ComponentModel.ListSortDirection.Descending)
                myEnts = MySubEntitiesMgr.GetCustomSubEntities(AdminRecord, mySortCriteria)

                If myEnts IsNot Nothing Then
                    ent = myEnts.Item(0)
                End If
            Catch ex As Exception
                EventLog.LogIt(ex.Message, "clsPreference_LoadRecord")
            End Try

        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsPreference_LoadRecord")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the properties into the user's setup record. First a lookup finds the contacts a new
    ''' record could be linked to. Then the existing record is updated or, when none exists, a new
    ''' one is created. Any error that reaches the outer catch is logged and replaced by a generic
    ''' exception, so callers see only "error Saving Record".
    ''' </summary>
    Public Sub SaveRecord()
        Try
            Dim customEntityDes As CustomEntityDescriptor
            Dim ent As CustomSubEntity
            Dim myEnts As CustomEntityList(Of tblSOLVALIASetup)
            Dim mySortCriteria(0) As SortCriteria
            Dim MySubEntitiesMgr As CustomSubEntityManager(Of tblSOLVALIASetup)


            customEntityDes = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("tblSOLVALIASetup")

            MySubEntitiesMgr = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblSOLVALIASetup)(customEntityDes)

            Dim fd As CustomEntityFieldDescriptor
            fd = MySubEntitiesMgr.GetCustomEntityFieldDescriptor("SOLVALIASetup.PDFLoadEnhancement")
            Dim strFieldName As String
            Dim strSearchValue As String
            Dim colType As CriteriaColumn
            Dim opType As OperatorEnum
            Dim lkFWK As ContactLookup
            Dim oContSel As ContactList

            Try
                'build Lookup Criteria
                Dim strFieldName2 As String
                Dim strCompanyName As String
                Dim colType2 As CriteriaColumn


                strFieldName = "FULLNAME"
                strFieldName2 = "COMPANYNAME"
                opType = OperatorEnum.EqualTo
                strSearchValue = MyRecord.FullName

                ' Comparing a String with Nothing using = treats Nothing as an empty string. So a
                ' Company of "" also takes this name-only branch, while a Company of "C1" adds a
                ' COMPANYNAME test.
                If MyRecord.Company = Nothing Then
                    colType = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", strFieldName, True)


                    lkFWK = ActApp.ActFramework.Lookups.LookupContactsReplace( _
                   New Act.Framework.Lookups.Criteria() _
                   {New Act.Framework.Lookups.Criteria( _
                                 Act.Framework.Lookups.LogicalOperator.BeginGroup, _
                                 Nothing, Nothing, _
                                 colType, _
                                 opType, _
                                 strSearchValue)}, True)
                Else
                    strCompanyName = MyRecord.Company
                    colType = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", strFieldName, True)
                    colType2 = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", strFieldName2, True)


                    ' When a company is set, both the full name and the company must equal the
                    ' user's values. This narrows the match to contacts at the same company.
                    lkFWK = ActApp.ActFramework.Lookups.LookupContactsReplace( _
                                       New Act.Framework.Lookups.Criteria() _
                                       {New Act.Framework.Lookups.Criteria( _
                                                     Act.Framework.Lookups.LogicalOperator.And, _
                                                     Nothing, Nothing, _
                                                     colType, _
                                                     opType, _
                                                     strSearchValue), _
                                             New Act.Framework.Lookups.Criteria( _
                                                     Act.Framework.Lookups.LogicalOperator.BeginGroup, _
                                                     Nothing, Nothing, _
                                                     colType2, _
                                                     opType, _
                                                     strCompanyName)}, True)

                End If
                ' oContSel is needed only if a new record must be created; updating an existing
                ' linked record does not use it.
                oContSel = lkFWK.GetContacts

            Catch ex As Exception
                EventLog.LogIt(ex.Message, "clsPreference_SaveRecord")
                oContSel = Nothing
            End Try

            ' Having no linked record falls to the catch, the only path that creates a record.
            Try
                mySortCriteria(0) = New SortCriteria(MySubEntitiesMgr.GetCustomEntityFieldDescriptor("SOLVALIASetup.PDFLoadEnhancement"), System.ComponentModel.ListSortDirection.Descending)
                myEnts = MySubEntitiesMgr.GetCustomSubEntities(MyRecord, mySortCriteria)
                ' If GetCustomSubEntities returns Nothing, neither the update nor the create path
                ' runs, and the save ends without an error.
                If Not myEnts Is Nothing Then
                    ent = myEnts.Item(0)
                    ' SetRecord logs and swallows its own errors and still returns the entity, so
                    ' Update runs with whatever fields it managed to set.
                    ent = SetRecord(ent)
                    ent.Update()
                End If
            Catch ex As Exception
                ' A linked record that failed to update is not duplicated, and a record that the
                ' failed lookup could link to no contact is not made: both go to the outer catch.
                If ent IsNot Nothing OrElse oContSel Is Nothing Then Throw
                ' The new record is linked to the contacts of the user's exact name and company.
                ent = MySubEntitiesMgr.CreateCustomEntity
                ent = SetRecord(ent)
                ' SetContacts links the new record to every contact the lookup returned, which can
                ' be more than one when several contacts share the same name and company.
                ent.SetContacts(oContSel)
                ent.Update()
            End Try
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsPreference_SaveRecord")
            Throw New Exception("error Saving Record")
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same steps as SaveRecord but for AdminRecord. The lookup uses the admin's full
    ''' name and company, and the setup record linked to the admin is updated or created. The
    ''' lookup's catch logs under the clsPreference_SaveRecord source name.
    ''' </summary>
    Public Sub SaveAdminSettings()
        Try
            Dim customEntityDes As CustomEntityDescriptor
            Dim ent As CustomSubEntity
            Dim myEnts As CustomEntityList(Of tblSOLVALIASetup)
            Dim mySortCriteria(0) As SortCriteria
            Dim MySubEntitiesMgr As CustomSubEntityManager(Of tblSOLVALIASetup)


            customEntityDes = ActApp.ActFramework.CustomEntities.GetCustomEntityDescriptor("tblSOLVALIASetup")

            MySubEntitiesMgr = ActApp.ActFramework.CustomEntities.GetSubEntityManager(Of tblSOLVALIASetup)(customEntityDes)

            Dim fd As CustomEntityFieldDescriptor
            fd = MySubEntitiesMgr.GetCustomEntityFieldDescriptor("SOLVALIASetup.PDFLoadEnhancement")
            Dim strFieldName As String
            Dim strSearchValue As String
            Dim colType As CriteriaColumn
            Dim opType As OperatorEnum
            Dim lkFWK As ContactLookup
            Dim oContSel As ContactList

            Try
                'build Lookup Criteria
                Dim strFieldName2 As String
                Dim strCompanyName As String
                Dim colType2 As CriteriaColumn


                strFieldName = "FULLNAME"
                strFieldName2 = "COMPANYNAME"
                opType = OperatorEnum.EqualTo
                ' If AdminRecord is Nothing, this line throws; the catch below logs the error and
                ' sets oContSel to Nothing.
                strSearchValue = AdminRecord.FullName

                If AdminRecord.Company = Nothing Then
                    colType = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", strFieldName, True)


                    lkFWK = ActApp.ActFramework.Lookups.LookupContactsReplace( _
                   New Act.Framework.Lookups.Criteria() _
                   {New Act.Framework.Lookups.Criteria( _
                                 Act.Framework.Lookups.LogicalOperator.BeginGroup, _
                                 Nothing, Nothing, _
                                 colType, _
                                 opType, _
                                 strSearchValue)}, True)
                Else
                    strCompanyName = AdminRecord.Company
                    colType = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", strFieldName, True)
                    colType2 = ActApp.ActFramework.Lookups.GetCriteriaColumn("TBL_CONTACT", strFieldName2, True)


                    lkFWK = ActApp.ActFramework.Lookups.LookupContactsReplace( _
                                       New Act.Framework.Lookups.Criteria() _
                                       {New Act.Framework.Lookups.Criteria( _
                                                     Act.Framework.Lookups.LogicalOperator.And, _
                                                     Nothing, Nothing, _
                                                     colType, _
                                                     opType, _
                                                     strSearchValue), _
                                             New Act.Framework.Lookups.Criteria( _
                                                     Act.Framework.Lookups.LogicalOperator.BeginGroup, _
                                                     Nothing, Nothing, _
                                                     colType2, _
                                                     opType, _
                                                     strCompanyName)}, True)

                End If
                oContSel = lkFWK.GetContacts

            Catch ex As Exception
                EventLog.LogIt(ex.Message, "clsPreference_SaveRecord")
                oContSel = Nothing
            End Try

            Try
                mySortCriteria(0) = New SortCriteria(MySubEntitiesMgr.GetCustomEntityFieldDescriptor("SOLVALIASetup.PDFLoadEnhancement"), System.ComponentModel.ListSortDirection.Descending)
                myEnts = MySubEntitiesMgr.GetCustomSubEntities(AdminRecord, mySortCriteria)
                If Not myEnts Is Nothing Then
                    ent = myEnts.Item(0)
                    ' The argument selects the SetAdminRecord function overload, not the
                    ' parameterless Sub that performs the contact lookup.
                    ent = SetAdminRecord(ent)
                    ent.Update()
                End If
            Catch ex As Exception
                ' Any exception in the Try above, whether from Item(0) or from Update, leads here
                ' to a new record linked to oContSel.
                ent = MySubEntitiesMgr.CreateCustomEntity
                ent = SetAdminRecord(ent)
                ent.SetContacts(oContSel)
                ent.Update()
            End Try
        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsPreference_SaveRecord")
            Throw New Exception("error Saving Record")
        End Try
    End Sub
    ''' <summary>
    ''' Copies each property into its matching SOLVALIASetup field and trims the four text values.
    ''' Trim turns Nothing into an empty string and "  C:\Work  " into "C:\Work". An error stops at
    ''' the failing field, leaving earlier fields written and later ones untouched, and is only
    ''' logged. The entity is returned either way, so the caller's Update still runs.
    ''' </summary>
    Private Function SetRecord(ByVal pEntity As CustomSubEntity) As CustomSubEntity
        Try
            pEntity.Fields("SOLVALIASetup.PDFLoadEnhancement") = PDFLoadEnhancement
            pEntity.Fields("SOLVALIASetup.PDFLogErrors") = PDFLogErrors
            pEntity.Fields("SOLVALIASetup.PDFCreateNewFolder") = PDFCreateNewFolder
            pEntity.Fields("SOLVALIASetup.PDFOpenPDF") = PDFOpenPDF
            pEntity.Fields("SOLVALIASetup.PDFAttachHistory") = PDFAttachHistory
            pEntity.Fields("SOLVALIASetup.PDFTemplateDirectory") = Trim(PDFTemplateDirectory)
            pEntity.Fields("SOLVALIASetup.PDFWorkDirectory") = Trim(PDFWorkDirectory)
            pEntity.Fields("SOLVALIASetup.AdminRecord") = Trim(AdminUser)
            pEntity.Fields("SOLVALIASetup.CreateEmail") = CreateEmail
            pEntity.Fields("SOLVALIASetup.EmailProcess") = Trim(EmailProcess)
            pEntity.Fields("SOLVALIASetup.SplashScreen") = SplashScreen

        Catch ex As Exception
            EventLog.LogIt(ex.Message, "clsPreference_SetRecord")
        End Try
        Return pEntity
    End Function

    ''' <summary>
    ''' Returns the entity it receives without setting any field. It shares its name with the
    ''' parameterless Sub, and overload resolution on its argument is what picks it.
    ''' </summary>
    Private Function SetAdminRecord(ByVal pEntity As CustomSubEntity) As CustomSubEntity
        Return pEntity
    End Function
End Class
