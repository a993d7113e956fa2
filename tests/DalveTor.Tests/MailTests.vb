Imports System.IO

''' <summary>E-mail after a merge (issue 4): Write › PDF Merge with Create Email, through Outlook and Word.</summary>
Public Class MailTests

    ''' <summary>Sets the plug-in up with W9.PDF, enabled, with a work directory; writes a Word template with the text given.</summary>
    Private Shared Function Prepare(ByVal s As Session, ByVal body As String) As String
        s.SetUpPlugin()
        s.AddTemplate("W9.PDF")
        Using d As New Dialogs
            d.OnForm(Of frmSetup)(Sub(f)
                                      f.txtPDFWorkDirectory.Text = Path.Combine(s.Data, "Work")
                                      f.cbLoadEnhancement.Checked = True
                                      f.btnExit.PerformClick()
                                  End Sub)
            s.Click("Tools", "PDF Merge Setup")
            d.AssertDone()
        End Using
        Directory.CreateDirectory(Path.Combine(s.Data, "Work"))
        Dim tpl As String = Path.Combine(s.Templates, "LETTER.ADT")
        File.WriteAllText(tpl, body)
        Return tpl
    End Function

    ''' <summary>
    ''' Opens Write › PDF Merge, picks W9.PDF, the range, Create Email, the process and the template,
    ''' clicks Merge, answers the message boxes, then Exit; returns the messages.
    ''' </summary>
    Private Shared Function Merge(ByVal s As Session, ByVal range As Func(Of frmPDFMerge, RadioButton), ByVal process As String, ByVal template As String, ParamArray answers As DialogResult()) As List(Of String)
        Using d As New Dialogs
            d.OnForm(Of frmPDFMerge)(Sub(f)
                                         f.cboFormName.Text = "W9.PDF"
                                         range(f).Checked = True
                                         f.cbCreateEmail.Checked = True
                                         f.cboEmailProcess.Text = process
                                         f.txtEmailTemplate.Text = template
                                         f.btnMerge.PerformClick()
                                     End Sub)
            For Each a In answers
                d.Answer(a)
            Next
            d.OnForm(Of frmPDFMerge)(Sub(f) f.btnExit.PerformClick())
            s.Click("Write", "PDF Merge")
            d.AssertDone()
            Return d.Messages
        End Using
    End Function

    Private Shared Function Recipients(ByVal mails As String()) As String()
        Return mails.Select(Function(m) m.Split({vbCrLf}, StringSplitOptions.None)(0)).OrderBy(Function(t) t).ToArray()
    End Function

    <Fact>
    Public Sub DisplayEmailMakesOneMessageWithThePdfAndTheTemplateFilledIn()
        Session.Run(Sub(s)
                        Dim tpl = Prepare(s, "Dear <First Name> in <Business City> (<Company>), from <MY:First Name> of <MY:Business City>")
                        s.SelectContacts("Alice Baker")
                        Assert.Equal({"Merge Successful"}, Merge(s, Function(f) f.optCurrentContact, "Display Email", tpl, DialogResult.OK))
                        Dim pdf = Path.Combine(s.Data, "Work", "W9 Baker_Alice.PDF")
                        Assert.True(File.Exists(pdf))
                        Assert.Equal({"To: alice@baker.example" & vbCrLf & "CC: " & vbCrLf & "Subject: W9.PDF" & vbCrLf & "Attachment: " & pdf & vbCrLf & vbCrLf &
                                      "Dear Alice in Austin (Baker Bakery), from Chris of Portland"}, s.Mail("Displayed").Select(Function(m) m.Replace("\", "/")))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SendAndDraftMakeOneMessagePerContactAndDisplayForManyBecomesDrafts()
        Session.Run(Sub(s)
                        Dim tpl = Prepare(s, "Hello <First Name>")
                        s.SelectContacts("Alice Baker", "Bruno Costa")
                        Merge(s, Function(f) f.optCurrentLookup, "Send Email", tpl, DialogResult.OK)
                        Assert.Equal({"To: alice@baker.example", "To: bruno@costa.example"}, Recipients(s.Mail("Outbox")))
                        Merge(s, Function(f) f.optCurrentLookup, "Save Email As Draft", tpl, DialogResult.OK)
                        Assert.Equal({"To: alice@baker.example", "To: bruno@costa.example"}, Recipients(s.Mail("Drafts")))
                        Dim messages = Merge(s, Function(f) f.optAllContacts, "Display Email", tpl, DialogResult.OK, DialogResult.OK)
                        Assert.StartsWith("The program cannot preview the emails individually", messages(0))
                        Assert.Empty(s.Mail("Displayed"))
                        Assert.Equal(2 + 5, s.Mail("Drafts").Length)
                        Assert.Contains(s.Mail("Drafts"), Function(m) m.StartsWith("To: info@fischer.example") AndAlso m.EndsWith(vbCrLf & vbCrLf & "Hello "))
                        Assert.Equal(2, s.Mail("Outbox").Length)
                    End Sub)
    End Sub

    <Fact>
    Public Sub WithoutATemplateTheMergeAsksAndWithAnUnreadableOneTheBodyIsEmpty()
        Session.Run(Sub(s)
                        Prepare(s, "")
                        s.SelectContacts("Alice Baker")
                        Assert.Equal({"No Email Template Selected, No text will be in the body of the email"},
                                     Merge(s, Function(f) f.optCurrentContact, "Display Email", "", DialogResult.No))
                        Assert.Empty(Directory.GetFiles(Path.Combine(s.Data, "Work")))
                        Assert.Empty(s.Mail("Displayed"))
                        Merge(s, Function(f) f.optCurrentContact, "Display Email", "", DialogResult.Yes, DialogResult.OK)
                        Merge(s, Function(f) f.optCurrentContact, "Send Email", Path.Combine(s.Templates, "MISSING.ADT"), DialogResult.OK)
                        For Each m In s.Mail("Displayed").Concat(s.Mail("Outbox"))
                            Assert.EndsWith("W9 Baker_Alice.PDF" & vbCrLf & vbCrLf, m)
                        Next
                        Assert.Equal(2, s.Mail("Displayed").Length + s.Mail("Outbox").Length)
                    End Sub)
    End Sub

End Class
