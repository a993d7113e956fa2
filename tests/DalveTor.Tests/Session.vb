Imports System.IO
Imports System.Threading
Imports Act.UI

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One host session as the start makes it (Host.Start), on its own UI (STA) thread, with a fresh
''' working copy of the CRM database, workgroup and mail folders under a temporary folder.
''' </summary>
Public Class Session
    Public ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "dalvetor-" & Guid.NewGuid().ToString("N"))
    Public App As ActApplication

    Public ReadOnly Property Templates As String
        Get
            Return Path.Combine(Data, "Workgroup", "Templates")
        End Get
    End Property

    Public ReadOnly Property Mail(ByVal folder As String) As String()
        Get
            Dim dir As String = Path.Combine(Data, "Outlook", folder)
            Return If(Directory.Exists(dir), Directory.GetFiles(dir).Select(AddressOf File.ReadAllText).ToArray(), {})
        End Get
    End Property

    ''' <summary>Runs body on a new UI thread with the user (Nothing: the administrator) logged on.</summary>
    Public Shared Sub Run(ByVal body As Action(Of Session), Optional ByVal user As String = Nothing, Optional ByVal prepare As Action(Of Session) = Nothing)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim s As New Session
                                Try
                                    Directory.CreateDirectory(s.Templates)
                                    Environment.SetEnvironmentVariable("OUTLOOK_ROOT", Path.Combine(s.Data, "Outlook"))
                                    If prepare IsNot Nothing Then prepare(s)
                                    s.App = Host.Start(user, s.Data)
                                    body(s)
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    s.App?.Close()
                                    s.App?.Dispose()
                                    Directory.Delete(s.Data, True)
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Clicks an item of the host window's menu bar, e.g. Click("Tools", "PDF Merge Setup").</summary>
    Public Sub Click(ByVal menu As String, ByVal item As String)
        MenuItem(menu, item).PerformClick()
    End Sub

    Public Function MenuItem(ByVal menu As String, ByVal item As String) As ToolStripItem
        Dim top As ToolStripMenuItem = App.MainMenuStrip.Items.Cast(Of ToolStripMenuItem)().Single(Function(m) m.Text = menu)
        Return top.DropDownItems.Cast(Of ToolStripItem)().SingleOrDefault(Function(i) i.Text = item)
    End Function

    ''' <summary>The contacts of the host window, as (full name, row).</summary>
    Public Sub SelectContacts(ParamArray names As String())
        Dim grid As DataGridView = App.grdContacts
        grid.ClearSelection()
        For Each r As DataGridViewRow In grid.Rows
            If names.Contains(CStr(r.Cells(0).Value)) Then
                If grid.SelectedRows.Count = 0 Then grid.CurrentCell = r.Cells(0)
                r.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the plug-in up as a user does in PDF Merge Setup: creates the custom tables, picks Chris
    ''' Martin as administrator (which creates the default system fields), sets the preferences that
    ''' setup sets and closes, which saves them. The first setup leaves Load Enhancement off.
    ''' </summary>
    Public Sub SetUpPlugin(Optional ByVal setup As Action(Of frmSetup) = Nothing)
        Using d As New Dialogs
            d.Answer(DialogResult.Yes)
            For i As Integer = 1 To 3
                d.Answer(DialogResult.Yes).Answer(DialogResult.OK)
            Next
            d.OnForm(Of frmSetup)(Sub(f) f.cboACTAdministrator.Text = "Chris Martin")
            d.Answer(DialogResult.Yes)
            d.OnForm(Of frmSetup)(Sub(f)
                                      setup?.Invoke(f)
                                      f.btnExit.PerformClick()
                                  End Sub)
            Click("Tools", "PDF Merge Setup")
            d.AssertDone()
        End Using
    End Sub

    ''' <summary>
    ''' Opens Write › PDF Merge, sets its options as a user does, clicks Merge, answers the message boxes,
    ''' then Exit; returns the messages.
    ''' </summary>
    Public Function Merge(ByVal options As Action(Of frmPDFMerge), ByVal ParamArray answers As DialogResult()) As List(Of String)
        Using d As New Dialogs
            d.OnForm(Of frmPDFMerge)(Sub(f)
                                         options(f)
                                         f.btnMerge.PerformClick()
                                     End Sub)
            For Each a As DialogResult In answers
                d.Answer(a)
            Next
            d.OnForm(Of frmPDFMerge)(Sub(f) f.btnExit.PerformClick())
            Click("Write", "PDF Merge")
            d.AssertDone()
            Return d.Messages
        End Using
    End Function

    ''' <summary>Copies a template of the test data into the workgroup's Templates folder.</summary>
    Public Sub AddTemplate(ByVal name As String)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name), Path.Combine(Templates, name))
    End Sub

    ''' <summary>Writes the working copy of the CRM database as the seed with a change, for Run's prepare step.</summary>
    Public Sub SeedWith(ByVal change As Action(Of XElement))
        Dim db As XElement = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "seed.xml"))
        change(db)
        db.Save(Path.Combine(Data, "crm.xml"))
    End Sub

    Public Function Database() As XElement
        Return XDocument.Load(Path.Combine(Data, "crm.xml")).Root
    End Function
End Class

''' <summary>
''' Plays the user's part in modal dialogs: each step waits for the newest modal window, answers a
''' message box or acts on a form of the given type. Message box texts are kept in Messages. A
''' window that no step expects is closed after ten seconds, so a test fails instead of hanging.
''' </summary>
Public Class Dialogs
    Implements IDisposable
    Private ReadOnly Steps As New Queue(Of Func(Of Form, Action))
    Private ReadOnly Ticker As New Windows.Forms.Timer With {.Interval = 50}
    Private ReadOnly Waiting As Stopwatch = Stopwatch.StartNew()
    Private ReadOnly Seen As New List(Of Form)
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Thrown As New List(Of String)

    Public Sub New()
        AddHandler Ticker.Tick, AddressOf Tick
        Ticker.Start()
    End Sub

    Private Shared Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().Name.Contains("MessageBox")
    End Function

    Private Shared Function Text(ByVal f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f))
    End Function

    ''' <summary>Answers the next message box.</summary>
    Public Function Answer(ByVal result As DialogResult) As Dialogs
        Steps.Enqueue(Function(f) If(IsMessageBox(f), Sub()
                                                           Messages.Add(Text(f))
                                                           f.DialogResult = result
                                                       End Sub, Nothing))
        Return Me
    End Function

    ''' <summary>
    ''' Types text into the next VB InputBox (on Mono a plain Form with one TextBox) and presses
    ''' OK; its prompt goes to Messages.
    ''' </summary>
    Public Function Input(ByVal text As String) As Dialogs
        Steps.Enqueue(Function(f) If(f.GetType() Is GetType(Form), Sub()
                                                                       Messages.Add(f.Controls.OfType(Of Label)().Single().Text)
                                                                       f.Controls.OfType(Of TextBox)().Single().Text = text
                                                                       f.DialogResult = DialogResult.OK
                                                                   End Sub, Nothing))
        Return Me
    End Function

    ''' <summary>Acts on the next modal window of type T.</summary>
    Public Function OnForm(Of T As Form)(ByVal action As Action(Of T)) As Dialogs
        Steps.Enqueue(Function(f) If(TypeOf f Is T, Sub() action(CType(f, T)), Nothing))
        Return Me
    End Function

    ''' <summary>
    ''' Chooses a file in the next file dialog (Mono's own window of an OpenFileDialog or SaveFileDialog)
    ''' as a user does: types the full path into its file name box and presses its Open (Save) button.
    ''' </summary>
    Public Function OnFileDialog(ByVal path As String) As Dialogs
        ' Mono's file dialog opens on the desktop folder when the start folder is not there ("c:\").
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Steps.Enqueue(Function(f)
                          Dim name As ComboBox = f.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                          If f.GetType().Name <> "DialogForm" OrElse name Is Nothing Then Return Nothing
                          Return Sub()
                                     name.Text = path
                                     f.AcceptButton.PerformClick()
                                 End Sub
                      End Function)
        Return Me
    End Function

    ''' <summary>True when every step has run; otherwise fails with the messages seen.</summary>
    Public Sub AssertDone()
        Assert.True(Steps.Count = 0, "Steps left; messages: " & String.Join(" | ", Messages))
        Assert.True(Thrown.Count = 0, "Thrown in a step: " & String.Join(" | ", Thrown))
    End Sub

    ''' <summary>True while a handler runs Application.DoEvents inside the innermost message loop.</summary>
    Private Shared Function InDoEvents() As Boolean
        For Each frame As StackFrame In New StackTrace().GetFrames()
            Dim m As Reflection.MethodBase = frame.GetMethod()
            If m.DeclaringType Is GetType(Application) AndAlso m.Name = "DoEvents" Then Return True
            If m.DeclaringType Is GetType(Application) AndAlso m.Name = "RunLoop" Then Return False
        Next
        Return False
    End Function

    ''' <summary>
    ''' A step runs after the tick returns, from the dialog's own message loop, so that the dialogs it
    ''' opens are answered by later ticks; not while a handler is still at work and lets the tick in
    ''' through DoEvents.
    ''' </summary>
    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If InDoEvents() Then Exit Sub
        Dim newest As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If newest Is Nothing Then Waiting.Restart() : Exit Sub
        ' Not before the window is shown: Load may still run, letting the tick in through DoEvents.
        If Not CBool(GetType(Form).GetField("shown_raised", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(newest)) Then Exit Sub
        If Not Seen.Contains(newest) Then Seen.Add(newest)
        Dim act As Action = If(Steps.Count > 0, Steps.Peek()(newest), Nothing)
        If act IsNot Nothing Then
            Waiting.Restart()
            Steps.Dequeue()
            ' Mono keeps what a BeginInvoke'd delegate throws to itself; it is noted here instead.
            newest.BeginInvoke(Sub()
                                   Try
                                       act()
                                   Catch ex As Exception
                                       Thrown.Add(ex.ToString())
                                   End Try
                               End Sub)
            Exit Sub
        End If
        If Waiting.ElapsedMilliseconds > 10000 Then
            Messages.Add("UNEXPECTED " & newest.GetType().Name & ": " & If(IsMessageBox(newest), Text(newest), newest.Text))
            newest.DialogResult = DialogResult.Cancel
            Waiting.Restart()
        End If
    End Sub

    ''' <summary>
    ''' Disposes the dialogs seen, which the code leaves undisposed: Mono's finalizer of a dialog whose
    ''' owner is already finalized crashes the runtime.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
        For i As Integer = Seen.Count - 1 To 0 Step -1
            Seen(i).Dispose()
        Next
    End Sub
End Class
