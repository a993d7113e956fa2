Imports System.IO

''' <summary>
''' Jobs of the PDF forms and the merge, run from the start through the plug-in's own forms: Tools ›
''' PDF Merge Setup › Field Mapping Setup, and Write › PDF Merge.
''' </summary>
Public Class PdfTests

    ''' <summary>W9 filled for Alice Baker: her mapped fields, the user's own name as Signer (My Record), Notes unmapped.</summary>
    Private Shared ReadOnly AliceW9 As String() = {"First Name=Alice", "Last Name=Baker", "Company=Baker Bakery", "City=Austin", "E-mail=alice@baker.example", "Signer=Chris Martin", "Notes="}

    ''' <summary>The field mappings saved in the database, as "FORM/PDF field=contact field", sorted.</summary>
    Private Shared Function Mappings(ByVal s As Session) As String()
        ' The database is XML: each table element carries its name attribute and holds its rows as
        ' record elements.
        Dim table = s.Database().Elements("table").Single(Function(t) t.@name = "tblKCIPDFMap")
        ' One string is built per mapping record, with " (My Record)" added when the record's
        ' switch is "Y". Ordinal sorting puts upper case before lower case, so "LAST NAME" and
        ' "Phone" come before "first name" in the expected lists below.
        Return table.Elements("record").Select(Function(r) r.@FORMNAME & "/" & r.@PDFFIELDNAME & "=" & r.@ACTCOMBINED & If(r.@MYRECORDSWITCH = "Y", " (My Record)", "")).OrderBy(Function(m) m, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>
    ''' Opens Field Mapping Setup from PDF Merge Setup, runs the steps on it, and leaves both forms; setup acts on
    ''' PDF Merge Setup before its Exit, which saves the preferences.
    ''' </summary>
    Private Shared Sub OnFieldMapping(ByVal s As Session, ByVal d As Dialogs, ByVal steps As Action(Of Dialogs), Optional ByVal setup As Action(Of frmSetup) = Nothing)
        ' The first handler opens Field Mapping Setup from the setup form. The caller's steps are
        ' registered after it, so they run on the mapping form.
        d.OnForm(Of frmSetup)(Sub(f) f.btnFieldMappingSetup.PerformClick())
        steps(d)
        ' Exit on the mapping form returns control to the setup form, where the optional setup
        ' runs before that form's Exit.
        d.OnForm(Of frmFieldMapping)(Sub(f) f.btnExit.PerformClick())
        d.OnForm(Of frmSetup)(Sub(f)
                                  setup?.Invoke(f)
                                  f.btnExit.PerformClick()
                              End Sub)
        ' The menu click shows the setup form and drives every handler registered above.
        ' AssertDone then checks that none was left unused.
        s.Click("Tools", "PDF Merge Setup")
        d.AssertDone()
    End Sub

    ''' <summary>Chooses W9.PDF on Field Mapping Setup and maps it by name with Reset Form.</summary>
    Private Shared Sub ResetW9(ByVal d As Dialogs)
        d.OnForm(Of frmFieldMapping)(Sub(f)
                                         f.cboFormName.SelectedItem = "W9.PDF"
                                         f.btnResetForm.PerformClick()
                                     End Sub)
        ' Yes confirms the scan of the chosen document, and OK closes the "is reset" message that
        ' follows it.
        d.Answer(DialogResult.Yes).Answer(DialogResult.OK)
    End Sub

    ''' <summary>The message boxes seen, each by the start of its text.</summary>
    Private Shared Sub AssertMessages(ByVal messages As List(Of String), ParamArray starts As String())
        ' Each message that starts with the expected text at its position is replaced by that
        ' text; the others stay whole, so a mismatch shows the full message. A different count of
        ' messages also fails. For example, a first message "Merge Successful" followed by more
        ' text compares equal to the start "Merge Successful".
        Assert.Equal(starts, messages.Select(Function(m, i) If(i < starts.Length AndAlso m.StartsWith(starts(i)), starts(i), m)))
    End Sub

    Private Shared Function Items(ByVal c As ComboBox) As String()
        ' Items may be any objects, so each one is turned into its text.
        Return c.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Makes W9.PDF ready to merge as a user does: maps its fields by name with Reset Form and Signer to the
    ''' Contact field of My Record, and in PDF Merge Setup enables the plug-in and its log and sets the work
    ''' directory and "create new folder".
    ''' Returns the work directory.
    ''' </summary>
    Private Shared Function SetUpMerge(ByVal s As Session, ByVal newFolder As Boolean) As String
        ' No callback is passed here, because the options are set later through PDF Merge Setup
        ' itself.
        s.SetUpPlugin()
        s.AddTemplate("W9.PDF")
        ' FullName gives the absolute path. It goes into the work directory box and is the base
        ' against which the tests compare file paths.
        Dim work As String = Directory.CreateDirectory(Path.Combine(s.Data, "Work")).FullName
        Using d As New Dialogs
            OnFieldMapping(s, d, Sub(x)
                                     ResetW9(x)
                                     x.OnForm(Of frmFieldMapping)(Sub(f)
                                                                      ' Reset Form leaves Signer unmapped. Here it is
                                                                      ' mapped to the Contact field with My Record
                                                                      ' checked, so merges fill it with the user's own
                                                                      ' name.
                                                                      f.cboPDFField.SelectedItem = "Signer"
                                                                      f.cboACTField.Text = "Contact"
                                                                      f.cbUseMyRecord.Checked = True
                                                                      f.btnSave.PerformClick()
                                                                  End Sub)
                                 End Sub,
                           Sub(f)
                               ' These run on the setup form before its Exit, so they are saved
                               ' with the preferences.
                               f.cbLoadEnhancement.Checked = True
                               f.cbLogErrors.Checked = True
                               f.txtPDFWorkDirectory.Text = work
                               ' When newFolder is True, each merge writes into a new time-stamped
                               ' subfolder of the work directory; otherwise the PDFs go straight
                               ' into it.
                               f.cbCreateNewFolder.Checked = newFolder
                           End Sub)
        End Using
        Return work
    End Function

    ''' <summary>
    ''' Opens Write › PDF Merge, chooses W9.PDF and the contacts, sets the options as a user does (no e-mail:
    ''' that is another job) and merges; returns the messages seen.
    ''' </summary>
    Private Shared Function Merge(ByVal s As Session, ByVal contacts As Func(Of frmPDFMerge, RadioButton), ByVal attach As Boolean, ByVal open As Boolean) As List(Of String)
        Return s.Merge(Sub(f)
                           ' E-mail stays off. attach adds each PDF to the contact's history, and
                           ' open tries to open the PDF after the merge. The single OK closes the
                           ' result message.
                           f.cboFormName.SelectedItem = "W9.PDF"
                           contacts(f).Checked = True
                           f.cbCreateEmail.Checked = False
                           f.cbPDFAttachHistory.Checked = attach
                           f.cbOpenPDF.Checked = open
                       End Sub, DialogResult.OK)
    End Function

    ''' <summary>A filled PDF's fields, read back through the PDF4NET stand-in, as "name=value".</summary>
    Private Shared Function Fields(ByVal file As String) As String()
        ' Fields are read by index, so they come back in the order of the form, which is how the
        ' expected arrays list them.
        Dim form = New O2S.Components.PDF4NET.PDFDocument(file).Form
        Return Enumerable.Range(0, form.Fields.Count).Select(Function(i) form.Fields(i).Name & "=" & form.Fields(i).Value).ToArray()
    End Function

    ''' <summary>
    ''' Runs body with Mono's event log written to files under folder (Mono reads MONO_EVENTLOG_TYPE at each
    ''' use) and returns the plug-in's entries, each as the text of its file.
    ''' </summary>
    Private Shared Function Logged(ByVal folder As String, ByVal body As Action) As String()
        ' The old value is kept so the Finally block restores it even if body throws; later code
        ' then logs as before.
        Dim was As String = Environment.GetEnvironmentVariable("MONO_EVENTLOG_TYPE")
        ' The local: prefix makes Mono write each entry as a file under the folder.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & folder)
        Try
            body()
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", was)
        End Try
        ' Entries sit in a subfolder named after the log source, and each .log file holds one
        ' entry.
        Return Directory.GetFiles(Path.Combine(folder, "SOLVALIA PDF Merge"), "*.log").Select(AddressOf File.ReadAllText).ToArray()
    End Function

    <Fact>
    Public Sub FieldMappingListsTemplatesAndTheirFieldsAndAddNewFileMapsFieldsByName()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        s.AddTemplate("W9.PDF")
                        ' A user's copy of a form, outside the workgroup, with a lower-case name.
                        Dim chosen As String = Path.Combine(s.Data, "Downloads", "w4.pdf")
                        Directory.CreateDirectory(Path.GetDirectoryName(chosen))
                        ' The source PDF is the copy kept in the Data folder next to the test
                        ' assembly.
                        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "W4.PDF"), chosen)
                        ' These are filled inside the callbacks and checked after the forms have
                        ' closed.
                        Dim forms, w9Fields, formsAfter, w4Fields, w4Unmapped As String() : forms = Nothing : w9Fields = Nothing : formsAfter = Nothing : w4Fields = Nothing : w4Unmapped = Nothing
                        Using d As New Dialogs
                            OnFieldMapping(s, d, Sub(x)
                                                     x.OnForm(Of frmFieldMapping)(Sub(f)
                                                                                      forms = Items(f.cboFormName)
                                                                                      f.cboFormName.SelectedItem = "W9.PDF"
                                                                                      w9Fields = Items(f.cboPDFField)
                                                                                      ' Add New File opens the file dialog answered on the
                                                                                      ' next step, then shows a message that is closed
                                                                                      ' with OK.
                                                                                      f.btnAddNewFile.PerformClick()
                                                                                  End Sub)
                                                     x.OnFileDialog(chosen).Answer(DialogResult.OK)
                                                     x.OnForm(Of frmFieldMapping)(Sub(f)
                                                                                      ' The list is sorted here because its order after
                                                                                      ' the addition is not what is tested.
                                                                                      formsAfter = Items(f.cboFormName).OrderBy(Function(i) i).ToArray()
                                                                                      f.cboFormName.SelectedItem = "W4.PDF"
                                                                                      w4Fields = Items(f.cboPDFField)
                                                                                      ' Remove Setup Items leaves only the fields with no
                                                                                      ' mapping, which here is just Remarks.
                                                                                      f.cbRemoveSetupItems.Checked = True
                                                                                      w4Unmapped = Items(f.cboPDFField)
                                                                                  End Sub)
                                                 End Sub)
                            AssertMessages(d.Messages, "File Added to List")
                        End Using
                        Assert.Equal({"W9.PDF"}, forms)
                        ' The form's field list comes sorted without regard to case, unlike the
                        ' PDF's own field order that Fields reads.
                        Assert.Equal({"City", "Company", "E-mail", "First Name", "Last Name", "Notes", "Signer"}, w9Fields)
                        Assert.Equal({"W4.PDF", "W9.PDF"}, formsAfter)
                        ' Field names keep their case. Adding the file mapped them by name
                        ' regardless of case, so "first name" and "LAST NAME" got contact fields
                        ' while Remarks got none.
                        Assert.Equal({"first name", "LAST NAME", "Phone", "Remarks"}, w4Fields)
                        Assert.Equal({"Remarks"}, w4Unmapped)
                        Assert.True(File.Exists(Path.Combine(s.Templates, "W4.PDF")))
                        Assert.Equal({"W4.PDF/LAST NAME=TBL_CONTACT.LASTNAME", "W4.PDF/Phone=TBL_CONTACT.BUSINESS_PHONE", "W4.PDF/first name=TBL_CONTACT.FIRSTNAME"}, Mappings(s))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ResetMapsTheChosenFormOrEveryFormAndPurgeDeletesAFormsMappingsThenItsFile()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        s.AddTemplate("W9.PDF")
                        s.AddTemplate("W4.PDF")
                        Dim afterOne, afterAll As String() : afterOne = Nothing : afterAll = Nothing
                        Dim formsLeft As String() = Nothing
                        Dim w4 As String() = {"W4.PDF/LAST NAME=TBL_CONTACT.LASTNAME", "W4.PDF/Phone=TBL_CONTACT.BUSINESS_PHONE", "W4.PDF/first name=TBL_CONTACT.FIRSTNAME"}
                        ' Reset maps five W9 fields; Signer and Notes are left without mappings.
                        Dim w9 As String() = {"W9.PDF/City=TBL_CONTACT.BUSINESS_CITY", "W9.PDF/Company=TBL_CONTACT.COMPANYNAME", "W9.PDF/E-mail=TBL_CONTACT.BUSINESS_EMAIL", "W9.PDF/First Name=TBL_CONTACT.FIRSTNAME", "W9.PDF/Last Name=TBL_CONTACT.LASTNAME"}
                        Using d As New Dialogs
                            OnFieldMapping(s, d, Sub(x)
                                                     ' Resetting with W9 chosen maps only W9, and W4
                                                     ' stays unmapped until every form is reset.
                                                     ResetW9(x)
                                                     x.OnForm(Of frmFieldMapping)(Sub(f)
                                                                                      afterOne = Mappings(s)
                                                                                      ' Exit returns to the setup form. Opening the
                                                                                      ' mapping form again leaves no form chosen, so Reset
                                                                                      ' covers every PDF in the folder.
                                                                                      f.btnExit.PerformClick()
                                                                                  End Sub)
                                                     ' Opened again, with no form chosen.
                                                     x.OnForm(Of frmSetup)(Sub(f) f.btnFieldMappingSetup.PerformClick())
                                                     x.OnForm(Of frmFieldMapping)(Sub(f) f.btnResetForm.PerformClick())
                                                     ' Yes starts the scan of the whole folder, and OK
                                                     ' closes "All PDF files have been reset".
                                                     x.Answer(DialogResult.Yes).Answer(DialogResult.OK)
                                                     x.OnForm(Of frmFieldMapping)(Sub(f)
                                                                                      afterAll = Mappings(s)
                                                                                      f.cboFormName.SelectedItem = "W9.PDF"
                                                                                      f.btnPurgeForm.PerformClick()
                                                                                  End Sub)
                                                     ' The first Yes deletes the form's mappings, and the
                                                     ' second deletes the PDF file.
                                                     x.Answer(DialogResult.Yes).Answer(DialogResult.Yes)
                                                     x.OnForm(Of frmFieldMapping)(Sub(f) formsLeft = Items(f.cboFormName))
                                                 End Sub)
                            AssertMessages(d.Messages, "This process will scan the document selected", "PDF file: W9.PDF is reset", "This process will scan the entire document pdf folder",
                                           "All PDF files have been reset", "Delete All Mappings for this Form?", "Delete Form?")
                        End Using
                        Assert.Equal(w9, afterOne)
                        ' Ordinal order lists all W4 entries before the W9 ones.
                        Assert.Equal(w4.Concat(w9), afterAll)
                        Assert.Equal(w4, Mappings(s))
                        Assert.False(File.Exists(Path.Combine(s.Templates, "W9.PDF")))
                        Assert.Equal({"W4.PDF"}, formsLeft)
                    End Sub)
    End Sub

    <Fact>
    Public Sub DeleteFormIsRefusedOnASubscriberDatabase()
        ' The database of the first session is kept so it can seed the second one.
        Dim db As XElement = Nothing
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        s.AddTemplate("W9.PDF")
                        Using d As New Dialogs
                            OnFieldMapping(s, d, AddressOf ResetW9)
                        End Using
                        db = s.Database()
                    End Sub)
        ' Marking the root as subscriber makes the second session's database one on which Delete
        ' Form is refused.
        db.SetAttributeValue("subscriber", "true")
        Session.Run(Sub(s)
                        ' The template is added again for the new session.
                        s.AddTemplate("W9.PDF")
                        Dim before As String() = Mappings(s)
                        Using d As New Dialogs
                            OnFieldMapping(s, d, Sub(x)
                                                     x.OnForm(Of frmFieldMapping)(Sub(f)
                                                                                      f.cboFormName.SelectedItem = "W9.PDF"
                                                                                      f.btnPurgeForm.PerformClick()
                                                                                  End Sub)
                                                     ' Only one OK is needed, because the refusal comes
                                                     ' instead of the two confirmations.
                                                     x.Answer(DialogResult.OK)
                                                 End Sub)
                            AssertMessages(d.Messages, "This is a subscriber / Sync Database")
                        End Using
                        ' These are the five W9 mappings made by the reset in the first session.
                        Assert.Equal(5, before.Length)
                        Assert.Equal(before, Mappings(s))
                        Assert.True(File.Exists(Path.Combine(s.Templates, "W9.PDF")))
                    End Sub, prepare:=Sub(s) db.Document.Save(Path.Combine(s.Data, "crm.xml")))
    End Sub

    <Fact>
    Public Sub MergeFillsTheCurrentContactsPdfAndAFailureToOpenItIsLogged()
        Session.Run(Sub(s)
                        ' False means the PDF goes straight into the work directory.
                        Dim work As String = SetUpMerge(s, False)
                        ' A change of contact is what turns on the log ("Log Errors") set up in this session.
                        s.SelectContacts("Alice Baker")
                        ' Logged routes the event log to files while the merge runs. Open PDF is
                        ' on, so the merge tries to open its result.
                        Dim log As String() = Logged(Path.Combine(s.Data, "eventlog"), Sub() AssertMessages(Merge(s, Function(f) f.optCurrentContact, False, True), "Merge Successful"))
                        Dim pdf As String = Path.Combine(work, "W9 Baker_Alice.PDF")
                        ' The single entry shows that no subfolder and no other file was made.
                        Assert.Equal({pdf}, Directory.GetFileSystemEntries(work))
                        ' Signer holds the user's own name through the My Record mapping, and
                        ' Notes is empty because nothing maps it.
                        Assert.Equal(AliceW9, Fields(pdf))
                        ' Nothing here can open a PDF: Mono's start of it fails, and the failure is logged.
                        Assert.Single(log, Function(e) e.Contains("Source: frmPDFMerge_btnMerge"))
                        ' The template gone once chosen: no PDF, and the merge is not called successful.
                        File.Delete(pdf)
                        ' The template is deleted inside the callback, after W9.PDF is selected,
                        ' so the form offers it but cannot read it when merging.
                        AssertMessages(s.Merge(Sub(f)
                                                   f.cboFormName.SelectedItem = "W9.PDF"
                                                   f.cbCreateEmail.Checked = False
                                                   f.cbOpenPDF.Checked = False
                                                   File.Delete(Path.Combine(s.Templates, "W9.PDF"))
                                               End Sub, DialogResult.OK), "Merge Failed for one or more contacts")
                        Assert.Empty(Directory.GetFileSystemEntries(work))
                    End Sub)
    End Sub

    <Fact>
    Public Sub MergeOfTheLookupPutsOnePdfPerContactIntoANewFolderAndAttachesItToTheirHistories()
        Session.Run(Sub(s)
                        Dim work As String = SetUpMerge(s, True)
                        s.SelectContacts("Alice Baker", "Carmen Diaz")
                        ' The stamp holds whole seconds, so the lower bound allows one second
                        ' before the start. A start at 10:00:00.700 gives a stamp of 10:00:00,
                        ' which is earlier than started.
                        Dim started As DateTime = DateTime.Now
                        AssertMessages(Merge(s, Function(f) f.optCurrentLookup, True, False), "Merge Successful")
                        Dim folder As String = Assert.Single(Directory.GetDirectories(work))
                        Dim stamp As String = Path.GetFileName(folder)
                        ' The folder name is the form name without its extension, a hyphen, the
                        ' date as yyyyMMdd, a hyphen and the time as HHmmss. Substring(3) skips
                        ' "W9-".
                        Assert.Matches("^W9-\d{8}-\d{6}$", stamp)
                        Assert.InRange(DateTime.ParseExact(stamp.Substring(3), "yyyyMMdd-HHmmss", Nothing), started.AddSeconds(-1), DateTime.Now)
                        Dim alice As String = Path.Combine(folder, "W9 Baker_Alice.PDF")
                        Dim carmen As String = Path.Combine(folder, "W9 Diaz_Carmen.PDF")
                        ' The files are sorted so the order GetFiles returns does not matter.
                        Assert.Equal({alice, carmen}, Directory.GetFiles(folder).OrderBy(Function(f) f))
                        Assert.Equal(AliceW9, Fields(alice))
                        Assert.Equal({"First Name=Carmen", "Last Name=Diaz", "Company=Diaz Design", "City=Denver", "E-mail=carmen@diaz.example", "Signer=Chris Martin", "Notes="}, Fields(carmen))
                        ' Histories are history elements under each contact record, read with
                        ' their regarding, attachment and file attributes.
                        Dim histories = s.Database().Elements("table").Single(Function(t) t.@name = "TBL_CONTACT").Elements("record").
                            SelectMany(Function(r) r.Elements("history").Select(Function(h) r.@FULLNAME & ": " & h.@regarding & " [" & h.@attachment & "] " & h.@file.Replace("\", "/")))
                        ' The regarding text is "PDF Merge: " followed by the file name. The
                        ' attachment is the file name, while the file attribute holds the full
                        ' path.
                        Assert.Equal({"Alice Baker: PDF Merge: W9 Baker_Alice.PDF [W9 Baker_Alice.PDF] " & alice, "Carmen Diaz: PDF Merge: W9 Diaz_Carmen.PDF [W9 Diaz_Carmen.PDF] " & carmen}, histories)
                        ' The host window lists the histories of its focused contact, the first of the lookup.
                        Assert.EndsWith("PDF Merge: W9 Baker_Alice.PDF  [W9 Baker_Alice.PDF]", CStr(Assert.Single(s.App.lstHistories.Items)))
                    End Sub)
    End Sub

    <Fact>
    Public Sub MergeOfAllContactsGivesOnePdfPerNonUserNamedByTheNamesThatExist()
        ' Two more contacts: one with only a first name, one with no name.
        Dim prepare = Sub(s As Session) s.SeedWith(Sub(db) db.Element("table").Add(<record id="8" FULLNAME="Gina" FIRSTNAME="Gina" LASTNAME="" COMPANYNAME="Gina Garden"/>,
                                                                                   <record id="9" FULLNAME="" FIRSTNAME="" LASTNAME="" COMPANYNAME="Nameless Ltd"/>))
        ' The prepare step seeds the two extra records into the first table of the database.
        Session.Run(Sub(s)
                        Dim work As String = SetUpMerge(s, False)
                        Dim started As DateTime = DateTime.Now
                        ' All Contacts gives one PDF per contact except the user's own record.
                        AssertMessages(Merge(s, Function(f) f.optAllContacts, False, False), "Merge Successful")
                        ' Ordinal order puts the time-stamped name first, since a digit sorts
                        ' before any letter.
                        Dim files = Directory.GetFiles(work).Select(AddressOf Path.GetFileName).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
                        ' The contact with no name gets a timestamp.
                        Dim stamp As String = files(0)
                        ' Fourteen digits in the form yyyyMMddHHmmss follow "W9 ", and
                        ' Substring(3, 14) takes them.
                        Assert.Matches("^W9 \d{14}\.PDF$", stamp)
                        Assert.InRange(DateTime.ParseExact(stamp.Substring(3, 14), "yyyyMMddHHmmss", Nothing), started.AddSeconds(-1), DateTime.Now)
                        ' Names with both parts give Last_First, and names with only one part use
                        ' that part alone.
                        Assert.Equal({"W9 Baker_Alice.PDF", "W9 Costa_Bruno.PDF", "W9 Diaz_Carmen.PDF", "W9 Evans_Daniel.PDF", "W9 Fischer.PDF", "W9 Gina.PDF"}, files.Skip(1))
                        ' The Company field ties each oddly named file to the contact it was made
                        ' for.
                        Assert.Equal({"Company=Nameless Ltd", "Company=Fischer Tools", "Company=Gina Garden"}, {stamp, "W9 Fischer.PDF", "W9 Gina.PDF"}.Select(Function(f) Fields(Path.Combine(work, f)).Single(Function(v) v.StartsWith("Company="))))
                    End Sub, prepare:=prepare)
    End Sub

End Class
