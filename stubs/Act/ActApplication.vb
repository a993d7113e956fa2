' Stand-in for the CRM host's program window and plug-in surface, namespaces Act.UI, Act.UI.Core and
' Act.UI.LayoutDesigner: the main window with its menu bar, the list of contacts (the focused row is
' the current contact, the selected rows the current lookup), the current contact's histories, the
' commands plug-ins register, and the logon, logoff and view events.
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Windows.Forms
Imports Act.Framework.Contacts

Namespace Act.UI.LayoutDesigner

    Public Class LayoutFileInfo
        Friend ReadOnly Name As String

        Friend Sub New(ByVal pName As String)
            Name = pName
        End Sub
    End Class

End Namespace

Namespace Act.UI.Core

    Public Class CommandBarControl
        Public Enum ItemDisplayStyle
            TextOnly
        End Enum

        Friend ReadOnly Urn As String
        Friend ReadOnly MenuItem As ToolStripMenuItem
        Friend ReadOnly SubItems As New List(Of CommandBarControl)
        Friend App As ActApplication

        Friend Sub New(ByVal text As String, ByVal pUrn As String)
            Urn = pUrn
            MenuItem = New ToolStripMenuItem(text)
        End Sub

        Public WriteOnly Property DisplayStyle As ItemDisplayStyle
            Set(ByVal value As ItemDisplayStyle)
                MenuItem.DisplayStyle = ToolStripItemDisplayStyle.Text
            End Set
        End Property

        Public Sub AddSubItem(ByVal item As CommandBarButton)
            item.App = App
            SubItems.Add(item)
            MenuItem.DropDownItems.Add(item.MenuItem)
        End Sub

        Public Sub RemoveSubItem(ByVal item As CommandBarControl)
            SubItems.Remove(item)
            MenuItem.DropDownItems.Remove(item.MenuItem)
        End Sub

        Friend Function Find(ByVal pUrn As String) As CommandBarControl
            If Urn = pUrn Then Return Me
            Return SubItems.Select(Function(s) s.Find(pUrn)).FirstOrDefault(Function(s) s IsNot Nothing)
        End Function
    End Class

    ''' <summary>A menu item whose click runs the command registered under its URN.</summary>
    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Sub New(ByVal text As String, ByVal toolTip As String, ByVal image As System.Drawing.Image, ByVal pUrn As String, ByVal shortcut As Keys, ByVal description As String)
            MyBase.New(text, pUrn)
            MenuItem.ToolTipText = toolTip
            MenuItem.Image = image
            MenuItem.ShortcutKeys = shortcut
            MenuItem.AccessibleDescription = description
            AddHandler MenuItem.Click, Sub() App.Execute(Urn)
        End Sub
    End Class

End Namespace

Namespace Act.UI

    Public Interface IPlugin
        Sub OnLoad(ByVal app As ActApplication)
        Sub OnUnLoad()
    End Interface

    Public Delegate Sub CommandHandler(ByVal urn As String)
    Public Delegate Sub LayoutChangedHandler(ByVal layoutFileInfo As LayoutDesigner.LayoutFileInfo)

    Public Class ActApplicationState
        Private ReadOnly App As ActApplication
        Public Event LayoutChanged As LayoutChangedHandler

        Friend Sub New(ByVal pApp As ActApplication)
            App = pApp
        End Sub

        Public ReadOnly Property CurrentContact As Contact
            Get
                Return CType(App.grdContacts.CurrentRow?.Tag, Contact)
            End Get
        End Property

        Public ReadOnly Property CurrentContactList As ContactList
            Get
                Return New ContactList(App.grdContacts.SelectedRows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.Index).Select(Function(r) CType(r.Tag, Contact)))
            End Get
        End Property

        Friend Sub RaiseLayoutChanged(ByVal info As LayoutDesigner.LayoutFileInfo)
            RaiseEvent LayoutChanged(info)
        End Sub
    End Class

    Public Class View
        Private ReadOnly Name As String

        Friend Sub New(ByVal pName As String)
            Name = pName
        End Sub

        Public ReadOnly Property InterfaceDisplayName As String
            Get
                Return Name
            End Get
        End Property
    End Class

    ''' <summary>The window's command bars by name; each finds its controls by URN.</summary>
    Public Class Explorer
        Private ReadOnly Bars As New Dictionary(Of String, CommandBar)

        Friend Sub Add(ByVal name As String, ByVal bar As CommandBar)
            Bars.Add(name, bar)
        End Sub

        Public Function CommandBarCollection(ByVal name As String) As CommandBar
            Return If(Bars.ContainsKey(name), Bars(name), Nothing)
        End Function
    End Class

    Public Class CommandBar
        Friend ReadOnly Controls As New List(Of Core.CommandBarControl)

        ''' <summary>The control with this URN, or Nothing.</summary>
        Public Function ControlCollection(ByVal urn As String) As Core.CommandBarControl
            Return Controls.Select(Function(c) c.Find(urn)).FirstOrDefault(Function(c) c IsNot Nothing)
        End Function
    End Class

    Public Class ActApplication
        Inherits Form

        Private pFramework As Global.Act.Framework.ActFramework
        Private pState As ActApplicationState
        Private pView As View
        Private ReadOnly pExplorer As New Explorer
        Private ReadOnly Commands As New Dictionary(Of String, CommandHandler)
        Private ReadOnly MenuBar As New MenuStrip
        Friend ReadOnly grdContacts As New DataGridView
        Friend ReadOnly lstHistories As New ListBox
        Private ShownContact As Contact

        Public Event AfterLogon As EventHandler
        Public Event BeforeLogoff As EventHandler
        Public Event CurrentViewChanged As EventHandler
        Public Event CurrentContactChanged As EventHandler

        Protected Sub New()
        End Sub

        ''' <summary>
        ''' The host's window for a logged-on framework. Its run-time type is defined in a small assembly
        ''' that carries the host's version, which Control.ProductVersion reports under Mono.
        ''' </summary>
        Friend Shared Function Create(ByVal framework As Global.Act.Framework.ActFramework) As ActApplication
            Dim asm As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("ActHostWindow"), AssemblyBuilderAccess.Run)
            asm.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyVersionAttribute).GetConstructor({GetType(String)}), {"20.0.0.0"}))
            Dim tb As TypeBuilder = asm.DefineDynamicModule("ActHostWindow").DefineType("ActHostWindow", TypeAttributes.Public, GetType(ActApplication))
            tb.DefineDefaultConstructor(MethodAttributes.Public)
            Dim app As ActApplication = CType(Activator.CreateInstance(tb.CreateType()), ActApplication)
            app.Init(framework)
            Return app
        End Function

        Private Sub Init(ByVal framework As Global.Act.Framework.ActFramework)
            pFramework = framework
            pState = New ActApplicationState(Me)
            Text = "CRM - " & framework.CurrentDatabase & " - " & framework.CurrentUser.UserLogOn
            Size = New System.Drawing.Size(900, 600)

            Dim bar As New CommandBar
            For Each m As String In {"Tools", "Write"}
                Dim menu As New Core.CommandBarControl(m, "act-ui://com.act/application/menu/" & m.ToLowerInvariant()) With {.App = Me}
                bar.Controls.Add(menu)
                MenuBar.Items.Add(menu.MenuItem)
            Next
            pExplorer.Add("Connected Menus", bar)

            With grdContacts
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                For Each c As String In {"Contact", "Company", "Phone", "E-mail"}
                    .Columns.Add(c, c)
                Next
                For Each c As Contact In framework.Contacts.Where(Function(r) True)
                    Dim i As Integer = .Rows.Add(c.FullName, c.Company, c.Fields("TBL_CONTACT.BUSINESS_PHONE", True), c.Fields("TBL_CONTACT.BUSINESS_EMAIL", True))
                    .Rows(i).Tag = c
                Next
            End With
            AddHandler grdContacts.CurrentCellChanged, AddressOf FocusChanged
            AddHandler framework.Store.Saved, AddressOf ShowHistories

            lstHistories.Dock = DockStyle.Bottom
            lstHistories.Height = 150
            Controls.Add(grdContacts)
            Controls.Add(lstHistories)
            Controls.Add(MenuBar)
            MainMenuStrip = MenuBar
        End Sub

        Private Sub FocusChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim c As Contact = pState.CurrentContact
            If c Is Nothing OrElse (ShownContact IsNot Nothing AndAlso c.Row Is ShownContact.Row) Then Exit Sub
            ShownContact = c
            ShowHistories()
            RaiseEvent CurrentContactChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ShowHistories()
            lstHistories.Items.Clear()
            If ShownContact Is Nothing Then Exit Sub
            For Each h As XElement In ShownContact.Row.Elements("history")
                lstHistories.Items.Add(h.@start & "  " & h.@regarding & If(h.@attachment Is Nothing, "", "  [" & h.@attachment & "]"))
            Next
        End Sub

        Friend Sub LogOn()
            RaiseEvent AfterLogon(Me, EventArgs.Empty)
        End Sub

        Friend Sub LogOff()
            RaiseEvent BeforeLogoff(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Switches to a view, which loads that view's layout.</summary>
        Friend Sub ShowView(ByVal name As String)
            pView = New View(name)
            RaiseEvent CurrentViewChanged(Me, EventArgs.Empty)
            pState.RaiseLayoutChanged(New LayoutDesigner.LayoutFileInfo(name))
        End Sub

        Friend Sub Execute(ByVal urn As String)
            If Commands.ContainsKey(urn) Then Commands(urn)(urn)
        End Sub

        Public ReadOnly Property ActFramework As Global.Act.Framework.ActFramework
            Get
                Return pFramework
            End Get
        End Property

        Public ReadOnly Property ApplicationState As ActApplicationState
            Get
                Return pState
            End Get
        End Property

        Public ReadOnly Property CurrentView As View
            Get
                Return pView
            End Get
        End Property

        Public ReadOnly Property Explorer As Explorer
            Get
                Return pExplorer
            End Get
        End Property

        Public Sub RegisterCommand(ByVal urn As String, ByVal handler As CommandHandler)
            Commands(urn) = handler
        End Sub

        Public Sub RevokeCommand(ByVal urn As String)
            Commands.Remove(urn)
        End Sub
    End Class

End Namespace
