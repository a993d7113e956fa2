Imports System.IO

''' <summary>
''' Jobs that rest on the CRM host stand-in: logon, Setup with its custom tables and preferences, the
''' administrator, System Fields and Field Mapping, run through the start and the plug-in's own forms.
''' </summary>
Public Class HostTests

    Private Shared ReadOnly Defaults As String() = {"Business Line 1", "Business Line 2", "Business Line 3", "Business City",
                                                   "Business Postal Code", "Business State", "Business Phone"}

    ''' <summary>
    ''' Looks the table up by name in a fresh read of the session's database, so it sees whatever
    ''' the plug-in has written so far. It returns Nothing when no such table exists, which the
    ''' tests use to show a table was never created. SingleOrDefault throws if two tables share the
    ''' name.
    ''' </summary>
    Private Shared Function Table(ByVal s As Session, ByVal name As String) As XElement
        Return s.Database().Elements("table").SingleOrDefault(Function(t) t.@name = name)
    End Function

    ''' <summary>Setup › Field Mapping Setup, acts on that form; its dialogs' answers follow.</summary>
    Private Shared Sub InFieldMapping(ByVal d As Dialogs, ByVal act As Action(Of frmFieldMapping), ByVal ParamArray answers As DialogResult())
        ' Handlers and answers are only registered here; nothing runs until the caller clicks the
        ' menu that opens Setup. Setup opens the mapping form, act runs on it, and Exit closes it
        ' again.
        d.OnForm(Of frmSetup)(Sub(f) f.btnFieldMappingSetup.PerformClick())
        d.OnForm(Of frmFieldMapping)(Sub(f)
                                         act(f)
                                         f.btnExit.PerformClick()
                                     End Sub)
        ' The answers are registered after the two form handlers and are for the message boxes
        ' that act raises, in the caller's order.
        For Each a As DialogResult In answers
            d.Answer(a)
        Next
        ' Setup is still open once the mapping form closes, so a second Setup handler is needed to
        ' exit it; without it Setup would stay up and the menu click would not return.
        d.OnForm(Of frmSetup)(Sub(f) f.btnExit.PerformClick())
    End Sub

    ''' <summary>Setup › Field Mapping Setup › System Fields, acts on that form.</summary>
    Private Shared Sub InSystemFields(ByVal d As Dialogs, ByVal act As Action(Of frmSystemFields), ByVal ParamArray answers As DialogResult())
        ' Same pattern one level deeper: Setup opens Field Mapping, which opens System Fields.
        d.OnForm(Of frmSetup)(Sub(f) f.btnFieldMappingSetup.PerformClick())
        d.OnForm(Of frmFieldMapping)(Sub(f) f.btnSystemFields.PerformClick())
        d.OnForm(Of frmSystemFields)(Sub(f)
                                         act(f)
                                         f.btnExit.PerformClick()
                                     End Sub)
        For Each a As DialogResult In answers
            d.Answer(a)
        Next
        ' The two forms underneath are left in reverse order of opening, the mapping form first
        ' and Setup last, each by its own handler.
        d.OnForm(Of frmFieldMapping)(Sub(f) f.btnExit.PerformClick())
        d.OnForm(Of frmSetup)(Sub(f) f.btnExit.PerformClick())
    End Sub

    ''' <summary>
    ''' Tools › PDF Merge Setup on first use: Yes to setting the tables up, Yes and OK for each of the
    ''' three, then Exit; returns the messages.
    ''' </summary>
    Private Shared Function CreateTablesOnFirstUse(ByVal s As Session) As List(Of String)
        ' With no custom tables, opening Setup first asks whether to set them up, which the Yes
        ' answers. For each of the three tables it then asks Yes/No and confirms with OK, after
        ' which Setup itself is exited.
        Using d As New Dialogs
            d.Answer(DialogResult.Yes)
            For i As Integer = 1 To 3
                d.Answer(DialogResult.Yes).Answer(DialogResult.OK)
            Next
            d.OnForm(Of frmSetup)(Sub(f) f.btnExit.PerformClick())
            ' The click must come after all handlers and answers are registered, since it is what
            ' raises them.
            s.Click("Tools", "PDF Merge Setup")
            d.AssertDone()
            ' Messages keeps the text of every dialog in the order shown; index 0 is the opening
            ' question about the missing tables.
            Return d.Messages
        End Using
    End Function

    Private Shared Function SystemFields(ByVal s As Session) As String()
        ' Flattens the system fields table into sorted display=override strings. For example, a
        ' record with ACTFIELDDISPLAY City and OVERRIDEFIELD Business City gives City=Business
        ' City. Sorting lets the tests compare against a fixed list whatever order the records
        ' were written in.
        Return Table(s, "tblKCISYSFlds").Elements("record").Select(Function(r) r.@ACTFIELDDISPLAY & "=" & r.@OVERRIDEFIELD).OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub LogonAddsTheMenusAndLogoffRemovesThem()
        Session.Run(Sub(s)
                        ' Both menu items exist after the session's logon, before the test does
                        ' anything.
                        Assert.NotNull(s.MenuItem("Tools", "PDF Merge Setup"))
                        Assert.NotNull(s.MenuItem("Write", "PDF Merge"))
                        ' After LogOff, MenuItem returns Nothing for each, so the plug-in removes
                        ' what it added at logon.
                        s.App.LogOff()
                        Assert.Null(s.MenuItem("Tools", "PDF Merge Setup"))
                        Assert.Null(s.MenuItem("Write", "PDF Merge"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SetupOffersTheMissingTablesAndYesCreatesThem()
        Session.Run(Sub(s)
                        ' Message 0 is the prompt shown when the custom tables are missing; the
                        ' remaining answers create all three.
                        Assert.StartsWith("Custom Tables not Setup", CreateTablesOnFirstUse(s)(0))
                        ' Only tables attached to Contact are counted. Assert.Equal compares the
                        ' sequences in order, so this also checks that the setup table comes
                        ' first, the map table second and the system fields table third, with 11,
                        ' 8 and 5 columns.
                        Dim tables = s.Database().Elements("table").Where(Function(t) t.@parent = "Contact")
                        Assert.Equal({"tblSOLVALIASetup:11", "tblKCIPDFMap:8", "tblKCISYSFlds:5"},
                                     tables.Select(Function(t) t.@name & ":" & t.Elements("column").Count()))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ATableThatCannotBeCreatedLeavesTheDatabaseUnlockedForTheNext()
        ' An earlier table holds the alias of the map table, so creating that one fails.
        Session.Run(Sub(s)
                        ' The answers are the usual ones for three tables; the map table's create
                        ' fails because the seeded table already holds its alias.
                        CreateTablesOnFirstUse(s)
                        Assert.Null(Table(s, "tblKCIPDFMap"))
                        ' The table after the failing one is still created with all 5 columns,
                        ' which is only possible if the failed create did not leave the database
                        ' locked.
                        Assert.Equal(5, Table(s, "tblKCISYSFlds").Elements("column").Count())
                    End Sub, prepare:=Sub(s) s.SeedWith(Sub(db) db.Add(<table name="tblOldMap" alias="KCIPDFMap" parent="Contact"/>)))
    End Sub

    <Fact>
    Public Sub SetupWithoutTablesClosesOnNo()
        Session.Run(Sub(s)
                        Using d As New Dialogs
                            ' No declines setting up the tables, and OK acknowledges the notice
                            ' that follows, which is message 1.
                            d.Answer(DialogResult.No).Answer(DialogResult.OK)
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                            Assert.Equal("SOLVALIA Custom Tables not Created", d.Messages(1))
                        End Using
                        ' Declining leaves no setup table behind.
                        Assert.Null(Table(s, "tblSOLVALIASetup"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CreateCustomTablesAddsTheFieldsOfEachTableTheUserConfirms()
        ' Kept outside the sessions so the database written by the first run can be altered and
        ' fed to the second.
        Dim db As XElement = Nothing
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        db = s.Database()
                    End Sub)
        For Each t As String In {"tblKCIPDFMap", "tblKCISYSFlds"}
            ' Removes the ACTFIELD column from the map and system fields tables. Single throws if
            ' either table or column is missing, so the first run must have created them.
            db.Elements("table").Single(Function(x) x.@name = t).Elements("column").Single(Function(c) c.@name = "ACTFIELD").Remove()
        Next
        ' The prepare step saves the altered database as crm.xml in the session's data folder
        ' before this run starts.
        Session.Run(Sub(s)
                        Using d As New Dialogs
                            d.OnForm(Of frmSetup)(Sub(f)
                                                      f.btnCreateCustomTables.PerformClick()
                                                      f.btnExit.PerformClick()
                                                  End Sub)
                            ' The first No answers message 0. Yes agrees to recreate the map
                            ' table's fields (message 1), OK acknowledges the result, and the last
                            ' No declines the system fields table.
                            d.Answer(DialogResult.No).Answer(DialogResult.Yes).Answer(DialogResult.OK).Answer(DialogResult.No)
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                            Assert.Equal("Do you want to create the table: tblKCIPDFMap", d.Messages(1))
                        End Using
                        ' Only the confirmed table gets ACTFIELD back: True for the map table and
                        ' False for the system fields table, in that order.
                        Assert.Equal({True, False}, {"tblKCIPDFMap", "tblKCISYSFlds"}.Select(
                                     Function(t) Table(s, t).Elements("column").Any(Function(c) c.@name = "ACTFIELD")))
                    End Sub, prepare:=Sub(s) db.Document.Save(Path.Combine(s.Data, "crm.xml")))
    End Sub

    <Fact>
    Public Sub SetupSavesAllPreferencesAndShowsThemAgain()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        Dim work As String = Path.Combine(s.Data, "Work")
                        Dim shown As String = Nothing
                        Dim users As String = Nothing
                        Using d As New Dialogs
                            ' Every preference is changed from what setup leaves, then Exit saves
                            ' them.
                            d.OnForm(Of frmSetup)(Sub(f)
                                                      f.cbLoadEnhancement.Checked = False
                                                      f.cbLogErrors.Checked = True
                                                      f.cbCreateNewFolder.Checked = False
                                                      f.cbOpenPDF.Checked = False
                                                      f.cbPDFAttachHistory.Checked = True
                                                      f.cbCreateEmail.Checked = True
                                                      f.cbShowSplashScreen.Checked = False
                                                      f.txtPDFWorkDirectory.Text = work
                                                      f.cboEmailProcess.Text = "Send Email"
                                                      f.btnExit.PerformClick()
                                                  End Sub)
                            ' The second opening reads back what the form shows, with Booleans
                            ' rendered as True/False and the texts as they stand.
                            d.OnForm(Of frmSetup)(Sub(f)
                                                      shown = String.Join(",", f.cbLoadEnhancement.Checked, f.cbLogErrors.Checked, f.cbCreateNewFolder.Checked,
                                                          f.cbOpenPDF.Checked, f.cbPDFAttachHistory.Checked, f.cbCreateEmail.Checked, f.cbShowSplashScreen.Checked,
                                                          f.txtPDFWorkDirectory.Text, f.txtPDFTemplateDirectory.Text, f.cboEmailProcess.Text, f.cboACTAdministrator.Text)
                                                      users = String.Join(",", f.cboACTAdministrator.Items.Cast(Of Object)())
                                                      f.btnExit.PerformClick()
                                                  End Sub)
                            s.Click("Tools", "PDF Merge Setup")
                            ' Setup is opened twice: the first opening takes the handler that
                            ' changes and saves, and the second takes the one that reads back.
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                        End Using
                        ' The template directory was never set, so it shows the default: the
                        ' Workgroup folder under the data folder plus \Templates. The
                        ' administrator stays as setup chose it.
                        Assert.Equal(String.Join(",", False, True, False, False, True, True, False, work,
                                                 Path.Combine(s.Data, "Workgroup") & "\Templates", "Send Email", "Chris Martin"), shown)
                        Assert.Equal("Chris Martin,Sam Porter", users)
                        ' Single shows that saving twice updates the one setup record instead of
                        ' adding another.
                        Dim saved As XElement = Table(s, "tblSOLVALIASetup").Elements("record").Single()
                        Assert.Equal(work, saved.@PDFWORKDIRECTORY)
                        ' Preferences are stored as text, so the unchecked box is the string
                        ' False.
                        Assert.Equal("False", saved.@PDFLOADENHANCEMENT)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingTheAdministratorSavesItAndCreatesTheDefaultSystemFields()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        ' Setup stores the chosen administrator's name in ADMINRECORD of the
                        ' single setup record.
                        Assert.Equal("Chris Martin", Table(s, "tblSOLVALIASetup").Elements("record").Single().@ADMINRECORD)
                        ' Choosing the administrator also writes the seven default system fields,
                        ' listed here in SystemFields' sorted order.
                        Assert.Equal({"Address 1=Business Line 1", "Address 2=Business Line 2", "Address 3=Business Line 3", "City=Business City",
                                      "Phone=Business Phone", "State=Business State", "ZIP Code=Business Postal Code"}, SystemFields(s))
                    End Sub)
    End Sub

    <Fact>
    Public Sub RestrictedUserIsToldAndNothingIsSaved()
        Dim db As String = Nothing
        ' The first run sets the plug-in up and keeps the resulting crm.xml text.
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        db = File.ReadAllText(Path.Combine(s.Data, "crm.xml"))
                    End Sub)
        ' The second run logs on as a different user, and its prepare step restores the saved
        ' crm.xml so both runs start from the same data.
        Session.Run(Sub(s)
                        Using d As New Dialogs
                            d.OnForm(Of frmSetup)(Sub(f)
                                                      f.cboACTAdministrator.Text = "Sam Porter"
                                                      f.cbOpenPDF.Checked = False
                                                      f.btnExit.PerformClick()
                                                  End Sub)
                            ' There are two OK answers, and every message must be the
                            ' restricted-role notice, so the form's changes are refused rather
                            ' than saved.
                            d.Answer(DialogResult.OK).Answer(DialogResult.OK)
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                            Assert.All(d.Messages, Sub(m) Assert.StartsWith("The ACT user is setup as a ""Restricted"" user Role", m))
                        End Using
                        ' The file is compared as text with the copy taken before, so any write at
                        ' all fails the test.
                        Assert.Equal(db, File.ReadAllText(Path.Combine(s.Data, "crm.xml")))
                    End Sub, "sam", Sub(s) File.WriteAllText(Path.Combine(s.Data, "crm.xml"), db))
    End Sub

    <Fact>
    Public Sub TheUsersSettingsAndTheAdministratorAreTheContactsOfExactlyThatName()
        ' Chris Martinez, of the same company and listed first, has a name that holds Chris Martin's.
        Dim prepare = Sub(s As Session) s.SeedWith(Sub(db) db.Element("table").Element("record").AddBeforeSelf(
                                                       <record id="8" FULLNAME="Chris Martinez" FIRSTNAME="Chris" LASTNAME="Martinez" COMPANYNAME="Harbor Office Supply"/>))
        ' Prepare inserts, ahead of all records of the first table, a contact with id 8 whose full
        ' name contains the administrator's. A lookup by containment or by first match would
        ' therefore find that contact instead.
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        Dim rows As Integer
                        Using d As New Dialogs
                            InSystemFields(d, Sub(f) rows = f.dgGrid.Rows.Count)
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                        End Using
                        ' contacts is 1, not the inserted 8, so the setup record is linked to the
                        ' contact whose name matches exactly.
                        Assert.Equal("1", Table(s, "tblSOLVALIASetup").Elements("record").Single().@contacts)
                        ' Seven rows are the seven default system fields, read for the
                        ' administrator and not for the look-alike contact.
                        Assert.Equal(7, rows)
                    End Sub, prepare:=prepare)
    End Sub

    <Fact>
    Public Sub SystemFieldsSaveAddsOrUpdatesAndRefusesEmptyInputs()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        Dim rows As Integer
                        Using d As New Dialogs
                            InSystemFields(d, Sub(f)
                                                  ' The row count is taken before any change, so it
                                                  ' counts the seven defaults.
                                                  rows = f.dgGrid.Rows.Count
                                                  f.cboACTField.Text = "Company"
                                                  f.txtSystemField.Text = "Firm"
                                                  ' Company is new, so this save adds a record.
                                                  f.btnSave.PerformClick()
                                                  f.cboACTField.Text = "City"
                                                  f.txtSystemField.Text = "Town"
                                                  ' City already exists, so this save changes its
                                                  ' override to Town instead of adding a second City.
                                                  f.btnSave.PerformClick()
                                                  ' A successful save clears both inputs, so this
                                                  ' repeated save has no ACT field and raises the
                                                  ' first message.
                                                  f.btnSave.PerformClick()
                                                  f.cboACTField.Text = "Phone"
                                                  ' Phone is set but the System Field is still empty
                                                  ' after the clear, which gives the second message;
                                                  ' both messages are answered OK.
                                                  f.btnSave.PerformClick()
                                              End Sub, DialogResult.OK, DialogResult.OK)
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                            Assert.Equal({"The ACT Field must be specified to save your entry", "The System Field must be specified to save your entry"}, d.Messages)
                        End Using
                        Assert.Equal(7, rows)
                        ' There are eight entries: the seven defaults with City changed to Town,
                        ' plus Company=Firm. Phone kept its default.
                        Assert.Equal({"Address 1=Business Line 1", "Address 2=Business Line 2", "Address 3=Business Line 3", "City=Town",
                                      "Company=Firm", "Phone=Business Phone", "State=Business State", "ZIP Code=Business Postal Code"}, SystemFields(s))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SystemFieldsDeleteRemovesTheSelectedOneAndResetPutsBackTheDefaults()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        Dim afterDelete As String() = Nothing
                        Using d As New Dialogs
                            InSystemFields(d, Sub(f)
                                                  ' Row 3 is City, the fourth entry in the grid's
                                                  ' order, as afterDelete shows; the first Yes
                                                  ' confirms its deletion.
                                                  f.dgGrid.CurrentCell = f.dgGrid.Rows(3).Cells(0)
                                                  f.btnDelete.PerformClick()
                                                  ' Read inside act, so it shows the table right after
                                                  ' the delete and before the additions below.
                                                  afterDelete = SystemFields(s)
                                                  f.cboACTField.Text = "Company"
                                                  f.txtSystemField.Text = "Firm"
                                                  f.btnSave.PerformClick()
                                                  ' Listed after most defaults: Reset from the first row must remove it too.
                                                  f.cboACTField.Text = "Web Site"
                                                  f.txtSystemField.Text = "Site"
                                                  f.btnSave.PerformClick()
                                                  f.dgGrid.CurrentCell = f.dgGrid.Rows(0).Cells(0)
                                                  ' The second Yes confirms Reset. Afterwards the
                                                  ' table holds exactly the seven defaults, with City
                                                  ' back and Company and Web Site removed.
                                                  f.btnReset.PerformClick()
                                              End Sub, DialogResult.Yes, DialogResult.Yes)
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                        End Using
                        Assert.Equal({"Address 1=Business Line 1", "Address 2=Business Line 2", "Address 3=Business Line 3",
                                      "Phone=Business Phone", "State=Business State", "ZIP Code=Business Postal Code"}, afterDelete)
                        Assert.Equal({"Address 1=Business Line 1", "Address 2=Business Line 2", "Address 3=Business Line 3", "City=Business City",
                                      "Phone=Business Phone", "State=Business State", "ZIP Code=Business Postal Code"}, SystemFields(s))
                    End Sub)
    End Sub

    <Fact>
    Public Sub FieldMappingSavesShowsSelectsAndDeletesAMapping()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        ' AddTemplate makes W9.PDF available for the form name chosen below.
                        s.AddTemplate("W9.PDF")
                        Dim grid As String = Nothing, selected As String = Nothing, left As String = Nothing
                        Using d As New Dialogs
                            InFieldMapping(d, Sub(f)
                                                  f.cboFormName.Text = "W9.PDF"
                                                  f.cboPDFField.Text = "Signer"
                                                  f.cboACTField.Text = "Contact"
                                                  ' A checked Use My Record is stored as Y and an
                                                  ' unchecked one as N, as the grid check below shows.
                                                  f.cbUseMyRecord.Checked = True
                                                  f.btnSave.PerformClick()
                                                  f.cboPDFField.Text = "Notes"
                                                  f.cboACTField.Text = "Phone"
                                                  f.cbUseMyRecord.Checked = False
                                                  f.btnSave.PerformClick()
                                                  ' Columns 0, 1, 2 and 6 hold the PDF field, the Y/N
                                                  ' switch, the database field behind the chosen ACT
                                                  ' field and the ACT field's display name.
                                                  grid = String.Join(";", f.dgGrid.Rows.Cast(Of DataGridViewRow)().Select(
                                                                     Function(r) r.Cells(0).Value & "," & r.Cells(1).Value & "," & r.Cells(2).Value & "," & r.Cells(6).Value))
                                                  ' Row 1 is Signer, because the grid lists Notes
                                                  ' first even though it was saved second. Selecting a
                                                  ' row loads its values back into the inputs.
                                                  f.dgGrid.CurrentCell = f.dgGrid.Rows(1).Cells(0)
                                                  selected = f.cboPDFField.Text & "," & f.cboACTField.Text & "," & f.cbUseMyRecord.Checked
                                                  ' Yes confirms the deletion prompt, Delete Current
                                                  ' Mapping?.
                                                  f.btnDelete.PerformClick()
                                                  left = String.Join(";", f.dgGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value))
                                                  f.cboACTField.SelectedItem = Nothing
                                                  ' With no ACT field selected this save is refused
                                                  ' with the ACT Field message. The next save, with
                                                  ' Phone but no PDF field, gets the PDF Field
                                                  ' message; both are answered OK.
                                                  f.btnSave.PerformClick()
                                                  f.cboACTField.Text = "Phone"
                                                  f.cboPDFField.SelectedItem = Nothing
                                                  f.btnSave.PerformClick()
                                              End Sub, DialogResult.Yes, DialogResult.OK, DialogResult.OK)
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                            Assert.Equal({"Delete Current Mapping?", "The ACT Field must be specified to save your entry", "The PDF Field must be specified to save your entry"}, d.Messages)
                        End Using
                        ' Contact maps to TBL_CONTACT.FULLNAME and Phone maps to
                        ' TBL_CONTACT.BUSINESS_PHONE.
                        Assert.Equal("Notes,N,TBL_CONTACT.BUSINESS_PHONE,Phone;Signer,Y,TBL_CONTACT.FULLNAME,Contact", grid)
                        Assert.Equal("Signer,Contact,True", selected)
                        Assert.Equal("Notes", left)
                        Dim kept As XElement = Table(s, "tblKCIPDFMap").Elements("record").Single()
                        ' Only the Notes mapping remains, linked to contact 1 with switch N.
                        Assert.Equal({"W9.PDF", "Notes", "N", "1"}, {kept.@FORMNAME, kept.@PDFFIELDNAME, kept.@MYRECORDSWITCH, kept.@contacts})
                    End Sub)
    End Sub

End Class
