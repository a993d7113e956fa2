''' <summary>Jobs of the CRM host stand-in, run through the host's start and the plug-in's own forms.</summary>
Public Class HostTests

    <Fact>
    Public Sub LogonAddsTheMenusAndLogoffRemovesThem()
        Session.Run(Sub(s)
                        Assert.NotNull(s.MenuItem("Tools", "PDF Merge Setup"))
                        Assert.NotNull(s.MenuItem("Write", "PDF Merge"))
                        s.App.LogOff()
                        Assert.Null(s.MenuItem("Tools", "PDF Merge Setup"))
                        Assert.Null(s.MenuItem("Write", "PDF Merge"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SetupOffersTheMissingTablesAndYesCreatesThem()
        Session.Run(Sub(s)
                        Using d As New Dialogs
                            d.Answer(DialogResult.Yes)
                            For i As Integer = 1 To 3
                                d.Answer(DialogResult.Yes).Answer(DialogResult.OK)
                            Next
                            d.OnForm(Of frmSetup)(Sub(f) f.btnExit.PerformClick())
                            s.Click("Tools", "PDF Merge Setup")
                            d.AssertDone()
                            Assert.StartsWith("Custom Tables not Setup", d.Messages(0))
                        End Using
                        Dim tables = s.Database().Elements("table").Where(Function(t) t.@parent = "Contact")
                        Assert.Equal({"tblSOLVALIASetup:11", "tblKCIPDFMap:8", "tblKCISYSFlds:5"},
                                     tables.Select(Function(t) t.@name & ":" & t.Elements("column").Count()))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SetupSavesThePreferencesAndTheDefaultSystemFields()
        Session.Run(Sub(s)
                        s.SetUpPlugin()
                        Dim db = s.Database()
                        Dim setup = db.Elements("table").Single(Function(t) t.@name = "tblSOLVALIASetup").Elements("record").Single()
                        Assert.Equal("Chris Martin", setup.@ADMINRECORD)
                        Assert.Equal("1", setup.@contacts)
                        Dim sys = db.Elements("table").Single(Function(t) t.@name = "tblKCISYSFlds").Elements("record")
                        Assert.Equal(7, sys.Count())
                    End Sub)
    End Sub

End Class
