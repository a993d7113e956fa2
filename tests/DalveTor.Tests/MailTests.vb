Imports System.IO

''' <summary>E-mail after a merge: Write › PDF Merge with Create Email, through Outlook and Word.</summary>
Public Class MailTests

    ''' <summary>
    ''' Sets the plug-in up with W9.PDF, enabled, with a work directory; writes a Word template (plain text
    ''' to the stand-in) with the text given. Its name is lower case: Mono's file dialog matches *.adt by case.
    ''' </summary>
    Private Shared Function Prepare(ByVal s As Session, ByVal body As String) As String
        ' The callback edits the plug-in's setup form. It puts the work directory under the
        ' session's data folder and switches the plug-in on, which the merge needs before it does
        ' anything.
        s.SetUpPlugin(Sub(f)
                          f.txtPDFWorkDirectory.Text = Path.Combine(s.Data, "Work")
                          f.cbLoadEnhancement.Checked = True
                      End Sub)
        s.AddTemplate("W9.PDF")
        ' The directory is made here because the merged PDF is written into it, and the tests look
        ' for the file there.
        Directory.CreateDirectory(Path.Combine(s.Data, "Work"))
        Dim tpl As String = Path.Combine(s.Templates, "letter.adt")
        File.WriteAllText(tpl, body)
        Return tpl
    End Function

    ''' <summary>
    ''' Opens Write › PDF Merge, picks W9.PDF, the range, Create Email, the process and the template,
    ''' clicks Merge, answers the message boxes, then Exit; returns the messages.
    ''' </summary>
    Private Shared Function Merge(ByVal s As Session, ByVal range As Func(Of frmPDFMerge, RadioButton), ByVal process As String, ByVal template As String, ParamArray answers As DialogResult()) As List(Of String)
        ' The callback fills the merge form before Merge is clicked. The answers go to the message
        ' boxes in the order the boxes appear, and the texts of those boxes come back in the same
        ' order.
        Return s.Merge(Sub(f)
                           f.cboFormName.Text = "W9.PDF"
                           range(f).Checked = True
                           f.cbCreateEmail.Checked = True
                           f.cboEmailProcess.Text = process
                           f.txtEmailTemplate.Text = template
                       End Sub, answers)
    End Function

    ''' <summary>
    ''' Each recorded mail starts with its "To:" line, so splitting on CR LF and keeping the first
    ''' piece gives the recipient line. For example, "To: x" &amp; vbCrLf &amp; "CC: " gives "To:
    ''' x". Sorting makes the check independent of the order in which the mails were made.
    ''' </summary>
    Private Shared Function Recipients(ByVal mails As String()) As String()
        Return mails.Select(Function(m) m.Split({vbCrLf}, StringSplitOptions.None)(0)).OrderBy(Function(t) t).ToArray()
    End Function

    <Fact>
    Public Sub DisplayEmailMakesOneMessageWithThePdfAndTheTemplateFilledIn()
        Session.Run(Sub(s)
                        ' Placeholders in angle brackets are filled from the contact's fields, and
                        ' those prefixed with MY: from the user's own record, as the expected body
                        ' below shows.
                        Dim tpl = Prepare(s, "Dear <First Name> in <Business City> (<Company>), from <MY:First Name> of <MY:Business City>")
                        s.SelectContacts("Alice Baker")
                        Assert.Equal({"Merge Successful"}, Merge(s, Function(f) f.optCurrentContact, "Display Email", tpl, DialogResult.OK))
                        ' The PDF is named from the form name without its extension, a space, then
                        ' the last name, an underscore and the first name.
                        Dim pdf = Path.Combine(s.Data, "Work", "W9 Baker_Alice.PDF")
                        Assert.True(File.Exists(pdf))
                        ' A mail is recorded as To, CC, Subject (the form name) and Attachment
                        ' lines, a blank line, then the body. Backslashes are changed to slashes
                        ' so the attachment path compares equal to the one Path.Combine built.
                        Assert.Equal({"To: alice@baker.example" & vbCrLf & "CC: " & vbCrLf & "Subject: W9.PDF" & vbCrLf & "Attachment: " & pdf & vbCrLf & vbCrLf &
                                      "Dear Alice in Austin (Baker Bakery), from Chris of Portland"}, s.Mail("Displayed").Select(Function(m) m.Replace("\", "/")))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SendAndDraftMakeOneMessagePerContactAndDisplayForManyBecomesDrafts()
        Session.Run(Sub(s)
                        Dim tpl = Prepare(s, "Hello <First Name>")
                        s.SelectContacts("Alice Baker", "Bruno Costa")
                        ' Send Email puts one mail per contact of the lookup into the Outbox.
                        Merge(s, Function(f) f.optCurrentLookup, "Send Email", tpl, DialogResult.OK)
                        Assert.Equal({"To: alice@baker.example", "To: bruno@costa.example"}, Recipients(s.Mail("Outbox")))
                        Merge(s, Function(f) f.optCurrentLookup, "Save Email As Draft", tpl, DialogResult.OK)
                        Assert.Equal({"To: alice@baker.example", "To: bruno@costa.example"}, Recipients(s.Mail("Drafts")))
                        ' There are two answers: the first closes the warning checked on the next
                        ' line, and the second closes the box that follows it.
                        Dim messages = Merge(s, Function(f) f.optAllContacts, "Display Email", tpl, DialogResult.OK, DialogResult.OK)
                        Assert.StartsWith("The program cannot preview the emails individually", messages(0))
                        ' Display for many contacts shows nothing; the mails are saved as drafts
                        ' instead.
                        Assert.Empty(s.Mail("Displayed"))
                        ' The count is the two drafts from the earlier merge plus five from this
                        ' merge of all contacts.
                        Assert.Equal(2 + 5, s.Mail("Drafts").Length)
                        ' A contact with no first name gets the placeholder replaced by nothing,
                        ' so the body ends right after "Hello ".
                        Assert.Contains(s.Mail("Drafts"), Function(m) m.StartsWith("To: info@fischer.example") AndAlso m.EndsWith(vbCrLf & vbCrLf & "Hello "))
                    End Sub)
    End Sub

    <Fact>
    Public Sub WithoutATemplateTheMergeAsksAndWithAnUnreadableOneTheBodyIsEmpty()
        Session.Run(Sub(s)
                        ' An empty template is written, but the merges below pass their own
                        ' template path or none at all.
                        Prepare(s, "")
                        s.SelectContacts("Alice Baker")
                        ' Answering No to the question cancels the merge, so no PDF lands in the
                        ' work directory and no mail is shown.
                        Assert.Equal({"No Email Template Selected, No text will be in the body of the email"},
                                     Merge(s, Function(f) f.optCurrentContact, "Display Email", "", DialogResult.No))
                        Assert.Empty(Directory.GetFiles(Path.Combine(s.Data, "Work")))
                        Assert.Empty(s.Mail("Displayed"))
                        ' Yes goes on without a template and OK closes the next box; this mail
                        ' gets an empty body.
                        Merge(s, Function(f) f.optCurrentContact, "Display Email", "", DialogResult.Yes, DialogResult.OK)
                        ' A template that cannot be opened: the mail is still made, with an empty body.
                        Merge(s, Function(f) f.optCurrentContact, "Display Email", Path.Combine(s.Templates, "MISSING.ADT"), DialogResult.OK)
                        Dim mails = s.Mail("Displayed")
                        ' One mail comes from the Yes answer and one from the missing template.
                        Assert.Equal(2, mails.Length)
                        ' Each mail ends with the attachment line and the blank separator line, so
                        ' neither has a body.
                        Assert.All(mails, Sub(m) Assert.EndsWith("W9 Baker_Alice.PDF" & vbCrLf & vbCrLf, m))
                    End Sub)
    End Sub

    <Fact>
    Public Sub BrowseOpensTheTemplatesFolderWithTheTemplateFilterAndFillsTheBox()
        Session.Run(Sub(s)
                        Dim tpl = Prepare(s, "")
                        ' These are filled by the callbacks and read after the dialogs have run.
                        Dim types As String() = Nothing, folder As String = Nothing, merge As frmPDFMerge = Nothing
                        ' Handlers are registered in the order the windows are expected to appear,
                        ' and AssertDone checks that each one was used.
                        Using d As New Dialogs
                            d.OnForm(Of frmPDFMerge)(Sub(f)
                                                         merge = f
                                                         f.cbCreateEmail.Checked = True
                                                         f.btnBrowse.PerformClick()
                                                     End Sub)
                            ' Mono's file dialog is itself a Form, so this generic handler catches
                            ' it.
                            d.OnForm(Of Form)(Sub(f) ' the file dialog: its "Files of type" and "Look in" boxes
                                                  Dim boxes = f.Controls.OfType(Of ComboBox)()
                                                  ' The "Files of type" box is the only plain ComboBox
                                                  ' with a drop-down-list style. Single fails if there
                                                  ' are none or several.
                                                  types = boxes.Single(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDownList).Items.Cast(Of String)().ToArray()
                                                  ' The "Look in" box is of a Mono type named
                                                  ' DirComboBox. Its selected item is read late-bound,
                                                  ' through CObj, to get its Path.
                                                  folder = CStr(CObj(boxes.Single(Function(c) c.GetType().Name = "DirComboBox").SelectedItem).Path)
                                              End Sub)
                            ' The chosen file is the template path, which Browse then writes into
                            ' the template box.
                            d.OnFileDialog(tpl)
                            d.OnForm(Of frmPDFMerge)(Sub(f) f.btnExit.PerformClick())
                            ' Clicking the menu item opens PDF Merge, and the registered handlers
                            ' run as each window shows.
                            s.Click("Write", "PDF Merge")
                            d.AssertDone()
                            ' Read once the form is closed: the step above may run before the file dialog's ShowDialog returns.
                            Assert.Equal(tpl, merge.txtEmailTemplate.Text)
                        End Using
                        Assert.Equal({"Act Word Template File(*.adt)", "All Files"}, types)
                        ' The dialog starts in the session's templates folder.
                        Assert.Equal(s.Templates, folder.Replace("\", "/"))
                    End Sub)
    End Sub

End Class
