' Stand-in for the host program itself (Act.UI): its plug-in interface and its main window, which
' logs on and off, holds the menu bar, toolbar and navigation bar, shows one view at a time and
' runs the commands that add-ons register.
Imports Act.Shared.Windows.Forms.Navigation
Imports Act.UI.Core
Imports DevComponents.DotNetBar

Namespace Act.UI

    Public Interface IPlugin
        Sub OnLoad(ByVal application As ActApplication)
        Sub OnUnLoad()
    End Interface

    Public Delegate Sub CommandHandler()

    Public Enum RegisterType
        [Default]
    End Enum

    Public Class ViewEventArgs
        Inherits EventArgs
    End Class

    Public Class Explorer
        Public ReadOnly Property CommandBarCollection As New CommandBarCollection
    End Class

    Public Class ActApplication
        Inherits Form

        Public Event AfterLogon As EventHandler
        Public Event AfterLogonFinalized As EventHandler
        Public Event BeforeLogoff As EventHandler
        Public Event CurrentCompanyListChanged As EventHandler
        Public Event CurrentGroupListChanged As EventHandler
        Public Event ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs)

        Public ReadOnly Property Explorer As New Explorer
        Public ReadOnly Property ActFramework As Act.Framework.ActFramework
        Public ReadOnly Property CurrentView As Form
        Public ReadOnly Property CurrentViewName As String

        Private ReadOnly commands As New Dictionary(Of String, CommandHandler)
        Private ReadOnly views As New Dictionary(Of String, Form)
        Private ReadOnly viewArea As New Panel With {.Dock = DockStyle.Fill}
        Private WithEvents menuBar As Bar = HostMenus.BuildMenuBar()
        Private WithEvents toolBar As Bar = HostMenus.BuildToolbar()
        Private WithEvents navBar As NavBar = HostViews.BuildNavBar()

        Public Sub New(ByVal workgroupPath As String)
            Text = "Host (stand-in)"
            ClientSize = New Size(1000, 640)
            ActFramework = New Act.Framework.ActFramework(workgroupPath)
            Controls.AddRange(New Control() {viewArea, navBar, toolBar, menuBar})
            MainMenuStrip = menuBar
            Explorer.CommandBarCollection.Add("Connected Menus", menuBar)
            Explorer.CommandBarCollection.Add("ACT! Toolbar", toolBar)
        End Sub

        Public Sub RegisterCommand(ByVal urn As String, ByVal handler As CommandHandler, ByVal type As RegisterType)
            commands(urn) = handler
        End Sub

        Public Sub RevokeCommand(ByVal urn As String)
            commands.Remove(urn)
        End Sub

        ''' <summary>Raises AfterLogon, then AfterLogonFinalized, then shows the contact view.</summary>
        Public Sub Logon()
            RaiseEvent AfterLogon(Me, EventArgs.Empty)
            RaiseEvent AfterLogonFinalized(Me, EventArgs.Empty)
            ShowView("Act.UI.IContactDetailView")
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            RaiseEvent BeforeLogoff(Me, EventArgs.Empty)
            MyBase.OnFormClosing(e)
        End Sub

        ''' <summary>
        ''' Shows the view of that name in the window, then raises ViewLoaded. Each view is built once
        ''' and kept, as the host keeps its views: the one left is hidden, not thrown away.
        ''' </summary>
        Public Sub ShowView(ByVal name As String)
            Dim view As Form = Nothing
            If Not views.TryGetValue(name, view) Then
                view = HostViews.BuildView(name, ActFramework)
                view.TopLevel = False
                view.FormBorderStyle = FormBorderStyle.None
                view.Dock = DockStyle.Fill
                viewArea.Controls.Add(view)
                views(name) = view
            End If
            If CurrentView IsNot Nothing AndAlso CurrentView IsNot view Then CurrentView.Hide()
            view.Show()
            _CurrentView = view
            _CurrentViewName = name
            RaiseEvent ViewLoaded(Me, New ViewEventArgs)
        End Sub

        Private Sub bar_ItemClick(ByVal sender As Object, ByVal item As BarItem) Handles menuBar.ItemClick, toolBar.ItemClick
            Dim handler As CommandHandler = Nothing
            If commands.TryGetValue(item.Name, handler) Then
                handler()
            ElseIf HostMenus.Views.ContainsKey(item.Name) Then
                ShowView(HostMenus.Views(item.Name))
            ElseIf item.Name = HostMenus.Root & "lookup/companies/all" Then
                ActFramework.Companies.LookupAll()
                RaiseEvent CurrentCompanyListChanged(Me, EventArgs.Empty)
            ElseIf item.Name = HostMenus.Root & "lookup/group/all" Then
                ActFramework.Groups.LookupAll()
                RaiseEvent CurrentGroupListChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub navBar_SelectedGroupChanged(ByVal sender As Object, ByVal e As GroupEventArgs) Handles navBar.SelectedGroupChanged
            ShowView(HostViews.GroupViews(navBar.SelectedGroup.Name))
        End Sub
    End Class
End Namespace
