' Relabels the Act! user interface so that the words "Contact" and "Contacts" show the values held
' in contactName and contactsName. OnLoad stores the application object, and its events drive
' everything else. After logon, updateMenus rewrites fixed menu items by their keys and walks the
' navigation bar. Each loaded view is walked recursively by ccontrols or oppertunitycontrols, and
' switching navigation groups or view tabs repeats the walk for controls that have just become
' visible. Before logoff the names are reset to their defaults and the menus are rewritten.
' Assigning nb and viewTabControl is what hooks up their event handlers, because both are declared
' WithEvents.
Imports DevComponents.DotNetBar
Imports Act.Framework.Plugins
Imports Act.UI
Imports Act.Shared.Windows.Forms.Navigation
Imports Act.UI.Widgets
Imports System.Management
Imports Seldalin.ManageAddons
Imports System.IO
Imports Act.UI.PickList
Imports Act.UI.Core


Public Class RenameContact
    Implements Act.UI.IPlugin
    ''' <summary>
    ''' Declared WithEvents, so the Handles clauses on AfterLogonFinalized, BeforeLogoff and
    ''' ViewLoaded attach as soon as OnLoad assigns it.
    ''' </summary>
    Private WithEvents actApp As ActApplication
    ''' <summary>
    ''' Assigned inside updateMenus and nb_SelectedGroupChanged, and nb_SelectedGroupChanged only
    ''' starts firing after the first assignment.
    ''' </summary>
    Private WithEvents nb As NavBar
    ''' <summary>
    ''' Reassigned each time a walk meets a tab control, so only the most recently found tab control
    ''' raises SelectedIndexChanged here.
    ''' </summary>
    Private WithEvents viewTabControl As TabControl
    Private WithEvents tvMain As Act.UI.Widgets.HierarchicalEntityInfoTree
    ''' <summary>
    ''' Set by updateMenus and reused by nb_SelectedGroupChanged. Before updateMenus has run it is
    ''' Nothing, and the resulting exception is swallowed by that handler's Try.
    ''' </summary>
    Private expbar As Bar
    Public Sub OnLoad(ByVal actAppl As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad

        'Set the local variable to the application object
        actApp = actAppl

    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
        'Clean up code

    End Sub


    ''' <summary>
    ''' Runs after logon, so the names already in effect for the session are applied to the menus
    ''' and the navigation bar.
    ''' </summary>
    Private Sub actApp_AfterLogonFinalized(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.AfterLogonFinalized
        updateMenus()
    End Sub

    ''' <summary>
    ''' Restores the built-in singular and plural names and then reapplies them, which puts the
    ''' original wording back on every item updateMenus touches.
    ''' </summary>
    Private Sub actApp_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.BeforeLogoff
        companyName = "Company"
        groupName = "Group"
        opportunityName = "Opportunity"
        contactName = "Contact"
        companiesName = "Companies"
        groupsName = "Groups"
        opportunitiesName = "Opportunities"
        contactsName = "Contacts"
        companysmallName = "company"
        groupSmallName = "group"

        updateMenus()
    End Sub

    ''' <summary>
    ''' Both blocks swallow every exception. Inside the first block, a missing menu key throws and
    ''' skips all the renames that follow it.
    ''' </summary>
    Sub updateMenus()
        Try

            ' Only the first command bar's underlying DotNetBar bar is searched, and items are
            ' found by their act-ui key path.
            expbar = actApp.Explorer.CommandBarCollection(0).DNBar

            expbar.GetItem("act-ui://com.act/application/menu/edit/undochangestocontact").Text = "U&ndo Changes to " + contactName
            expbar.GetItem("act-ui://com.act/application/menu/view/contactdetail").Text = contactsName
            expbar.GetItem("act-ui://com.act/application/menu/view/contactlist").Text = contactName + " &List"

            expbar.GetItem("act-ui://com.act/application/menu/lookup/allcontacts").Text = "&All " + contactsName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/contact").Text = contactName + "..."


            expbar.GetItem("act-ui://com.act/application/menu/contact").Text = contactsName

            expbar.GetItem("act-ui://com.act/application/menu/contact/new").Text = "&New " + contactName
            expbar.GetItem("act-ui://com.act/application/menu/contact/new").Tooltip = "New " + contactName
            expbar.GetItem("act-ui://com.act/application/menu/contact/duplicate").Text = "Duplicat&e " + contactName + "..."
            expbar.GetItem("act-ui://com.act/application/menu/contact/relate").Text = "&Relate " + contactName + "..."
            expbar.GetItem("act-ui://com.act/application/menu/contact/delete").Text = "&Delete " + contactName
            expbar.GetItem("act-ui://com.act/application/menu/contact/outlookcontactsync").Text = "Synchronize " + contactsName + " with &Outlook"
            expbar.GetItem("act-ui://com.act/application/menu/contact/googlecontactsync").Text = "Synchron&ize " + contactsName + " with Google"
            expbar.GetItem("act-ui://com.act/application/menu/contact/editcontactaccess").Text = "Edit " + contactName + " Access"
            expbar.GetItem("act-ui://com.act/application/menu/contact/editcontactaccess/makecontactsprivate").Text = "&Make " + contactName + " Private"
            expbar.GetItem("act-ui://com.act/application/menu/contact/editcontactaccess/makecontactspublic").Text = "Make " + contactName + " &Public"
            expbar.GetItem("act-ui://com.act/application/menu/contact/updatelinkedcontact").Text = "Update Lin&ked " + contactName
            expbar.GetItem("act-ui://com.act/application/menu/contact/addsecondarycontact").Text = "New &Secondary " + contactName
            expbar.GetItem("act-ui://com.act/application/menu/contact/phonecontact").Text = "&Phone " + contactName + "..."
            expbar.GetItem("act-ui://com.act/application/menu/group/addcontact").Text = "&Add/Remove " + contactsName + "..."
            expbar.GetItem("act-ui://com.act/application/menu/group/company/updatelinkedcontacts").Text = "Update Lin&ked " + contactsName
            expbar.GetItem("act-ui://com.act/application/menu/group/company/createcontactfrom").Text = "Create " + contactName + " from " + companyName
            expbar.GetItem("act-ui://com.act/application/menu/group/company/addcontact").Text = "Add/Remove " + contactsName + "..."
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/addremovecontacts").Text = "Add/Remove " + contactsName + "..."

            expbar.GetItem("act-ui://com.act/application/menu/report/contactReport").Text = contactName + " Report"
            expbar.GetItem("act-ui://com.act/application/menu/report/contactDirectoryReport").Text = contactName + " &Directory"
            expbar.GetItem("act-ui://com.act/application/menu/report/contactStatusReport").Text = contactName + " &Status"
            expbar.GetItem("act-ui://com.act/application/menu/report/otherContactReports").Text = "Other " + contactName + " &Reports..."
            expbar.GetItem("act-ui://com.act/application/menu/report/opportunity/opportunitiesByContactReport").Text = opportunitiesName + " by " + contactName


            expbar.GetItem("act-ui://com.act/application/menu/tools/designlayouts/contact").Text = contactName
            expbar.GetItem("act-ui://com.act/application/menu/contact/combine").Text = "Copy/Move " + contactName + " Data..."
            expbar.GetItem("act-ui://com.act/application/menu/tools/outlooksync/outlookcontactsync").Text = "Synchronize " + contactsName + " with Outlook"
            ' This item has its own Try so that if it is absent, the two lookup items after it are
            ' still renamed.
            Try
                expbar.GetItem("act-ui://com.act/application/menu/help/importingcontacts").Text = "&Importing " + contactsName
            Catch
            End Try
            expbar.GetItem("act-ui://com.act/application/menu/lookup/ContactsByAccess").Text = contactName + " by Access..."
            expbar.GetItem("act-ui://com.act/application/menu/lookup/contactactivity").Text = contactName + " Activity..."


            ' These toolbar labels are set with a trailing space here, while
            ' nb_SelectedGroupChanged sets them without one.
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://insertnote").Text = "Note "
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://recordhistory").Text = "History "


        Catch ex As Exception
        End Try

        Try
            ' Assigning the WithEvents field here also starts delivery of SelectedGroupChanged to
            ' nb_SelectedGroupChanged.
            nb = actApp.Controls("navbar")
            ' Only the first child control of each item in the selected group's container is
            ' walked, and nbcontrols recurses from there.
            For i As Integer = 0 To nb.SelectedGroup.Container.Count - 1
                nbcontrols(nb.SelectedGroup.Container.Item(i).Controls(0))
            Next
            nb.Groups.Item("Contacts").Text = contactsName
            nb.Groups.Item("Contacts").NavigationPaneCollapsedGroupAreaText = contactsName
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Opportunity list views take the path that also renames grid column captions. Every other
    ''' view takes the generic walk.
    ''' </summary>
    Private Sub actApp_ViewLoaded(ByVal sender As Object, ByVal e As ViewEventArgs) Handles actApp.ViewLoaded
        Try
            Dim view As Form = CType(actApp.CurrentView, Form)
            If actApp.CurrentViewName = "Act.UI.IOpportunityView" Then
                For Each control As Control In view.Controls
                    oppertunitycontrols(control)
                Next
            Else

                For Each control As Control In view.Controls
                    ccontrols(control)

                Next


            End If


            ' The detail view's tree is located by control name with a full recursive search, and
            ' the first node receives the plural name.
            If actApp.CurrentViewName = "Act.UI.IOpportunityDetailView" Then
                Dim controls() As Control = view.Controls.Find("New Associated With1", True)
                ' If a found control is not this TreeView type, the implicit cast throws, and the
                ' outer Try ends the handler quietly.
                For Each tv As Act.Shared.Windows.Forms.TreeView In controls    'must be strongly typed
                    tv.Nodes.Item(0).Text = contactsName
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Switching groups rebuilds the panel contents, so the toolbar labels and navigation bar text
    ''' are reapplied every time.
    ''' </summary>
    Private Sub nb_SelectedGroupChanged(ByVal sender As Object, ByVal e As Act.Shared.Windows.Forms.Navigation.GroupEventArgs) Handles nb.SelectedGroupChanged
        Try
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://insertnote").Text = "Note"
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://recordhistory").Text = "History"
            ' On contact views, the tooltip of the New button and the Edit menu's second sub item
            ' are relabeled. That sub item is found by position, not by key.
            If actApp.CurrentViewName = "Act.UI.IContactDetailView" Or actApp.CurrentViewName = "Act.UI.IContactListView" Then
                actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://new_record").ToolTip = "New " + contactName
                expbar.GetItem("act-ui://com.act/application/menu/edit").SubItems(1).Text = "U&ndo Changes to " + contactName
            End If
            nb = actApp.Controls("navbar")
            For i As Integer = 0 To nb.SelectedGroup.Container.Count - 1
                nbcontrols(nb.SelectedGroup.Container.Item(i).Controls(0))
            Next
            nb.Groups.Item("Contacts").Text = contactsName
            nb.Groups.Item("Contacts").NavigationPaneCollapsedGroupAreaText = contactsName
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Recursively renames a control and all of its descendants. The rename's Try covers only this
    ''' control's text, and the recursion runs regardless.
    ''' </summary>
    Private Sub nbcontrols(ByVal ctl As Control)
        Try
            ' The check ignores case and ampersands and skips text that already contains either
            ' custom name. For example, with Clients and Client, "&My Contacts" becomes "My
            ' Clients". With the default names the check fails, so nothing changes. Replace is
            ' case-sensitive, so text like "CONTACTS" passes the check but only loses its
            ' ampersand.
            If ctl.Text.ToUpper.Replace("&", "").Contains("CONTACTS") And Not ctl.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then ctl.Text = ctl.Text.Replace("&", "").Replace("Contacts", contactsName)
            ' Runs after the plural pass. If that pass already inserted the custom plural, this
            ' check now finds it and skips, which prevents a second substitution such as
            ' "Clientss".
            If ctl.Text.ToUpper.Replace("&", "").Contains("CONTACT") And Not ctl.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then ctl.Text = ctl.Text.Replace("&", "").Replace("Contact", contactName)
        Catch ex As Exception
        End Try
        If ctl.Controls.Count > 0 Then
            For Each c As Control In ctl.Controls
                nbcontrols(c)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks a view's control tree, skipping pick-list controls and any type whose full name
    ''' contains ACT.UI.DESIGNER, together with their children. It renames context menus and tab
    ''' pages, but it descends only into the currently selected tab page.
    ''' </summary>
    Private Sub ccontrols(ByVal ctl As Control)

        If Not TypeOf ctl Is NuPicklistControl Then
            If Not ctl.GetType.ToString.ToUpper.Contains("ACT.UI.DESIGNER") Then

                Try
                    ' The ContextMenu property is read by reflection. A missing property or a null
                    ' menu throws, and the Catch skips the menu step for this control only.
                    If Not ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString = "" Then
                        ' Only the top-level menu items and one level of sub items are renamed.
                        ' The same singular and plural rules as nbcontrols apply, including
                        ' removing ampersands.
                        For Each menu As MenuItem In DirectCast(ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing), ContextMenu).MenuItems

                            If menu.Text.ToUpper.Replace("&", "").Contains("CONTACTS") And Not menu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not menu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then menu.Text = menu.Text.Replace("&", "").Replace("Contacts", contactsName)
                            If menu.Text.ToUpper.Replace("&", "").Contains("CONTACT") And Not menu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not menu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then menu.Text = menu.Text.Replace("&", "").Replace("Contact", contactName)
                            For Each submenu As MenuItem In menu.MenuItems
                                If submenu.Text.ToUpper.Replace("&", "").Contains("CONTACTS") And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then submenu.Text = submenu.Text.Replace("&", "").Replace("Contacts", contactsName)
                                If submenu.Text.ToUpper.Replace("&", "").Contains("CONTACT") And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then submenu.Text = submenu.Text.Replace("&", "").Replace("Contact", contactName)
                            Next
                        Next
                    End If
                Catch ex As Exception
                End Try


                If TypeOf ctl Is TabPage Then
                    Dim tb As TabPage = CType(ctl, TabPage)
                    ' Tab page text keeps its ampersands. The case-insensitive guard keeps pages
                    ' that already show a custom name from being renamed again.
                    If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contacts", contactsName)
                    If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contact", contactName)
                    ' Tracking the parent makes later tab switches call
                    ' viewTabControl_SelectedIndexChanged, which walks the newly selected page.
                    viewTabControl = CType(tb.Parent, TabControl)
                End If


                ' Every child tab page is renamed, but only the selected one is descended into.
                ' The others are walked when they are selected.
                For Each c As Control In ctl.Controls
                    If TypeOf c Is TabPage Then
                        Dim tb As TabPage = CType(c, TabPage)
                        If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contacts", contactsName)
                        If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contact", contactName)
                        Dim tbc As TabControl = CType(tb.Parent, TabControl)
                        If tbc.SelectedTab Is tb Then
                            ' Recursing into the page renames it a second time, which the guard
                            ' turns into no change, and points viewTabControl at its parent.
                            ccontrols(tb)
                        End If
                    Else
                        ccontrols(c)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same walk as ccontrols, used for opportunity views. Differences: a TabControl found here
    ''' becomes viewTabControl directly, C1FlexGrid column captions are renamed, and a tab page does
    ''' not reassign viewTabControl.
    ''' </summary>
    Private Sub oppertunitycontrols(ByVal ctl As Control)
        If Not TypeOf ctl Is NuPicklistControl Then
            If Not ctl.GetType.ToString.ToUpper.Contains("ACT.UI.DESIGNER") Then

                Try
                    If Not ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString = "" Then
                        For Each menu As MenuItem In DirectCast(ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing), ContextMenu).MenuItems

                            If menu.Text.ToUpper.Replace("&", "").Contains("CONTACTS") And Not menu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not menu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then menu.Text = menu.Text.Replace("&", "").Replace("Contacts", contactsName)
                            If menu.Text.ToUpper.Replace("&", "").Contains("CONTACT") And Not menu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not menu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then menu.Text = menu.Text.Replace("&", "").Replace("Contact", contactName)
                            For Each submenu As MenuItem In menu.MenuItems
                                If submenu.Text.ToUpper.Replace("&", "").Contains("CONTACTS") And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then submenu.Text = submenu.Text.Replace("&", "").Replace("Contacts", contactsName)
                                If submenu.Text.ToUpper.Replace("&", "").Contains("CONTACT") And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactsName.ToUpper) And Not submenu.Text.ToUpper.Replace("&", "").Contains(contactName.ToUpper) Then submenu.Text = submenu.Text.Replace("&", "").Replace("Contact", contactName)
                            Next
                        Next
                    End If
                Catch ex As Exception
                End Try


                If TypeOf ctl Is TabControl Then
                    viewTabControl = CType(ctl, TabControl)
                End If

                ' Column captions keep their ampersands. The guard stops a caption that already
                ' holds a custom name from being changed again.
                If TypeOf ctl Is C1.Win.C1FlexGrid.C1FlexGrid Then
                    Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = CType(ctl, C1.Win.C1FlexGrid.C1FlexGrid)
                    For Each col As C1.Win.C1FlexGrid.Column In grid.Cols

                        If Not col.Caption.ToUpper.Contains(contactName.ToUpper) And Not col.Caption.ToUpper.Contains(contactsName.ToUpper) Then col.Caption = col.Caption.Replace("Contacts", contactsName)
                        If Not col.Caption.ToUpper.Contains(contactName.ToUpper) And Not col.Caption.ToUpper.Contains(contactsName.ToUpper) Then col.Caption = col.Caption.Replace("Contact", contactName)
                    Next
                End If

                If TypeOf ctl Is TabPage Then
                    Dim tb As TabPage = CType(ctl, TabPage)
                    If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contacts", contactsName)
                    If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contact", contactName)

                End If


                For Each c As Control In ctl.Controls
                    ' A grid child is renamed here and again by the recursive call in the Else
                    ' branch below. The guard makes the second pass change nothing.
                    If TypeOf c Is C1.Win.C1FlexGrid.C1FlexGrid Then
                        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = CType(c, C1.Win.C1FlexGrid.C1FlexGrid)
                        For Each col As C1.Win.C1FlexGrid.Column In grid.Cols
                            If Not col.Caption.ToUpper.Contains(contactName.ToUpper) And Not col.Caption.ToUpper.Contains(contactsName.ToUpper) Then col.Caption = col.Caption.Replace("Contacts", contactsName)
                            If Not col.Caption.ToUpper.Contains(contactName.ToUpper) And Not col.Caption.ToUpper.Contains(contactsName.ToUpper) Then col.Caption = col.Caption.Replace("Contact", contactName)
                        Next
                    End If


                    If TypeOf c Is TabPage Then
                        Dim tb As TabPage = CType(c, TabPage)
                        If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contacts", contactsName)
                        If Not tb.Text.ToUpper.Contains(contactName.ToUpper) And Not tb.Text.ToUpper.Contains(contactsName.ToUpper) Then tb.Text = tb.Text.Replace("Contact", contactName)
                        Dim tbc As TabControl = CType(tb.Parent, TabControl)
                        ' As in ccontrols, hidden tab pages are renamed but not walked.
                        If tbc.SelectedTab Is tb Then
                            oppertunitycontrols(tb)
                        End If
                    Else
                        oppertunitycontrols(c)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The newly selected page is always walked with ccontrols, even in an opportunity view, so
    ''' grid captions on that page are not renamed by this path.
    ''' </summary>
    Private Sub viewTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles viewTabControl.SelectedIndexChanged

        ccontrols(viewTabControl.SelectedTab)

    End Sub

End Class
