Imports Act.Shared.Windows.Forms.Navigation

Public Class RenamerTests
    ''' <summary>
    ''' These are the texts MenuTexts gives for an untouched WordsMenu from HostViews: each plural
    ''' followed by its New item, with New Subgroup under Groups.
    ''' </summary>
    Private Const StockMenu As String = "&Contacts|&New Contact|&Groups|&New Group|New Subgroup|&Companies|&New Company|&Opportunities|&New Opportunity"

    ''' <summary>
    ''' BuildNavBar names the bar "navbar". DirectCast fails if a control by that name is not a
    ''' NavBar.
    ''' </summary>
    Private Shared Function NavBar(ByVal host As Host) As NavBar
        Return DirectCast(host.App.Controls("navbar"), NavBar)
    End Function

    ''' <summary>
    ''' Every view from BuildView has this label, and its context menu is a WordsMenu.
    ''' </summary>
    Private Shared Function Header(ByVal host As Host) As Control
        Return host.App.CurrentView.Controls("header")
    End Function

    Private Shared Function NewRecordTip(ByVal host As Host) As String
        Return host.App.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://new_record").ToolTip
    End Function

    ''' <summary>The panel that fills a tab page of the current view, one level below the page.</summary>
    Private Shared Function PageContent(ByVal host As Host, ByVal page As Integer) As Control
        ' Find.All walks depth first and each view has one TabControl, so index page is the tab's
        ' position. Controls(0) is the content panel that BuildView puts on every page.
        Return Find.All(Of TabPage)(host.App.CurrentView)(page).Controls(0)
    End Function

    ''' <summary>
    ''' Only the company and group detail views carry this tree, so callers must be showing one of
    ''' them.
    ''' </summary>
    Private Shared Function EntityTree(ByVal host As Host) As Act.UI.Widgets.HierarchicalEntityInfoTree
        Return Find.All(Of Act.UI.Widgets.HierarchicalEntityInfoTree)(host.App.CurrentView)(0)
    End Function

    <Fact>
    Public Sub RenameContactRenamesEverywhereAndWritesTheStockWordsBackAtLogoff()
        ' The renamers read these shared name fields, so each test sets the names it needs before
        ' the plug-in loads.
        contactName = "Client" : contactsName = "Clients"
        Using host As New Host(New RenameContact())
            host.App.Logon()
            Assert.Equal("&New Client", host.MenuItem("contact/new").Text)
            Assert.Equal("Clients", NavBar(host).Groups("Contacts").Text)
            Assert.Equal("Clients", Find.All(Of TabPage)(host.App.CurrentView)(0).Text)
            ' The first 18 characters are "Clients|New Client". The renamed context-menu items
            ' lose their "&", while the main menu item checked above keeps it.
            Assert.Equal("Clients|New Client", MenuTexts(Header(host)).Substring(0, 18))
            Assert.Equal("Clients|New Client", MenuTexts(PageContent(host, 0)).Substring(0, 18))

            host.MenuItem("view/opportunitydetail").PerformClick()
            Assert.Equal("Clients", Find.All(Of Act.Shared.Windows.Forms.TreeView)(host.App.CurrentView)(0).Nodes(0).Text)

            ' Clicking the group must also update the toolbar tooltip and the Edit menu's undo
            ' item.
            NavBar(host).Groups("Contacts").PerformClick()
            Assert.Equal("New Client", NewRecordTip(host))
            Assert.Equal("U&ndo Changes to Client", host.MenuItem("edit").SubItems(1).Text)

            ' References are taken before Close so the same objects can be checked after logoff,
            ' when the stock words must be back.
            Dim newContact As ToolStripItem = host.MenuItem("contact/new"), group As NavBarGroup = NavBar(host).Groups("Contacts")
            host.App.Close()
            Assert.Equal("&New Contact", newContact.Text)
            Assert.Equal("Contacts", group.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RenameCompanyRenamesEverywhereAndRebuildsTheTreeHeader()
        companyName = "Account" : companiesName = "Accounts" : companysmallName = "account"
        Using host As New Host(New RenameCompany())
            host.App.Logon()
            Assert.Equal("Account &Directory", host.MenuItem("report/company/directory").Text)
            Assert.Equal("Accounts", NavBar(host).Groups("Companies").Text)

            NavBar(host).Groups("Companies").PerformClick()
            Assert.Equal("New Account", NewRecordTip(host))
            Dim tree As Act.UI.Widgets.HierarchicalEntityInfoTree = EntityTree(host)
            ' The header is the format string "All Companies - {0} company(s), {1} division(s)"
            ' with the words swapped and the framework's counts filled in, here 1 and 2.
            Assert.Equal("All Accounts - 1 account(s), 2 division(s)", tree.Nodes(0).Text)
            Assert.Equal("Groups/Accounts", Find.All(Of TabPage)(host.App.CurrentView)(1).Text)
            Assert.Contains("Accounts|New Account", MenuTexts(PageContent(host, 0)))
            ' Selecting tab 3 lets that page's menus be renamed too; the hidden-page test covers
            ' pages that are not selected.
            Find.All(Of TabControl)(host.App.CurrentView)(0).SelectedIndex = 3
            Assert.Contains("Accounts|New Account", MenuTexts(PageContent(host, 3)))

            ' After the company lookup is run from another view, the same tree object must show
            ' the new counts, 3 and 3.
            NavBar(host).Groups("Groups").PerformClick()
            host.MenuItem("lookup/companies/all").PerformClick()
            NavBar(host).Groups("Companies").PerformClick()
            Assert.Same(tree, EntityTree(host))
            Assert.Equal("All Accounts - 3 account(s), 3 division(s)", tree.Nodes(0).Text)

            host.MenuItem("view/opportunitytab").PerformClick()
            ' The content panel and its label one level deeper must both carry the renamed menu.
            For Each walked As Control In {PageContent(host, 0), PageContent(host, 0).Controls(0)}
                Assert.Contains("Accounts|New Account", MenuTexts(walked))
            Next

            Dim item As ToolStripItem = host.MenuItem("report/company/directory")
            host.App.Close()
            Assert.Equal("Company &Directory", item.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RenameGroupRenamesEverywhereAndRebuildsTheTreeHeader()
        groupName = "Team" : groupsName = "Teams" : groupSmallName = "team"
        Using host As New Host(New RenameGroup())
            host.App.Logon()
            ' The stock "New Subgroup" must read "New Sub-Team", and after logoff the item must
            ' read "New Sub-Group".
            Assert.Equal("New Sub-Team", host.MenuItem("group/newsubgroup").Text)
            Assert.Equal("Teams", NavBar(host).Groups("Groups").Text)

            NavBar(host).Groups("Groups").PerformClick()
            Assert.Equal("New Team", NewRecordTip(host))
            Dim tree As Act.UI.Widgets.HierarchicalEntityInfoTree = EntityTree(host)
            ' The group format string gives 1 and 1 here, and 3 and 3 after the lookup below.
            Assert.Equal("All Teams - 1 team(s), 1 subteam(s)", tree.Nodes(0).Text)
            Assert.Contains("Teams|New Team|New Sub-Team", MenuTexts(Header(host)))
            Assert.Contains("Teams|New Team|New Sub-Team", MenuTexts(PageContent(host, 0)))

            NavBar(host).Groups("Companies").PerformClick()
            host.MenuItem("lookup/group/all").PerformClick()
            NavBar(host).Groups("Groups").PerformClick()
            Assert.Same(tree, EntityTree(host))
            Assert.Equal("All Teams - 3 team(s), 3 subteam(s)", tree.Nodes(0).Text)

            Dim item As ToolStripItem = host.MenuItem("group/newsubgroup")
            host.App.Close()
            Assert.Equal("New Sub-Group", item.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RenameOpportunitiesRenamesEverywhereIncludingGridCaptions()
        opportunityName = "Deal" : opportunitiesName = "Deals"
        Using host As New Host(New RenameOpportunities())
            host.App.Logon()
            Assert.Equal("&All Deals", host.MenuItem("lookup/opportunities/allopportunities").Text)
            Assert.Equal("Deals", NavBar(host).Groups("Opportunities").Text)

            host.MenuItem("view/opportunitytab").PerformClick()
            ' BuildView adds the grid only to Act.UI.IOpportunityView, so the tab command must
            ' have brought that view up.
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = Find.All(Of C1.Win.C1FlexGrid.C1FlexGrid)(host.App.CurrentView)(0)
            ' BuildView gives column 0 the caption "Opportunity Name".
            Assert.Equal("Deal Name", grid.Cols(0).Caption)
            ' Tab 2 is the page that BuildView names opportunityTab.
            Assert.Equal("Deals", Find.All(Of TabPage)(host.App.CurrentView)(2).Text)

            NavBar(host).Groups("Opportunities").PerformClick()
            Assert.Equal("New Deal", NewRecordTip(host))

            Dim item As ToolStripItem = host.MenuItem("lookup/opportunities/allopportunities")
            host.App.Close()
            Assert.Equal("&All Opportunities", item.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PluralGoesFirstAndRenamedTextIsLeftAloneOnTheNextPass()
        ' "Contact People" is not the singular plus "s", so replacing "Contact" before "Contacts"
        ' would give "Contact Persons". "Contact Person" also still contains "Contact", so a later
        ' pass must not rename it again.
        contactName = "Contact Person" : contactsName = "Contact People"
        Using host As New Host(New RenameContact())
            host.App.Logon()
            Dim expected() As String = {"Contact Person List", "Modify Layout", "Contact People", "New Contact Person"}
            ' The links come in the order BuildNavBar adds them: list, Modify Layout, plural, then
            ' the New item.
            Assert.Equal(expected, Find.All(Of LinkLabel)(NavBar(host).SelectedGroup.ContainerPanel).ConvertAll(Function(link) link.Text))
            ' The first 41 characters run to "&Groups", which keeps its "&" because only contact
            ' words change.
            Assert.Equal("Contact People|New Contact Person|&Groups", MenuTexts(Header(host)).Substring(0, 41))

            NavBar(host).Groups("Contacts").PerformClick()
            ' Clicking the group renames again, and the texts must not grow.
            Assert.Equal(expected, Find.All(Of LinkLabel)(NavBar(host).SelectedGroup.ContainerPanel).ConvertAll(Function(link) link.Text))
        End Using
    End Sub

    <Fact>
    Public Sub PicklistAndDesignerControlsAreLeftAlone()
        contactName = "Client" : contactsName = "Clients"
        ' Host is built with no plug-ins so that the ViewLoaded handler is attached before
        ' RenameContact's OnLoad runs.
        Using host As New Host()
            Dim designer As New Act.UI.Designer.LayoutCanvas With {.ContextMenu = New ContextMenu({New MenuItem("&Contacts")})}
            AddHandler host.App.ViewLoaded, Sub() host.App.CurrentView.Controls.Add(designer)
            Call New RenameContact().OnLoad(host.App)
            host.App.Logon()
            Assert.Equal("Clients", MenuTexts(Header(host)).Substring(0, 7))
            ' The picklist control and the designer canvas must keep their stock menus while the
            ' header beside them is renamed.
            Assert.Equal(StockMenu, MenuTexts(Find.All(Of Act.UI.PickList.NuPicklistControl)(host.App.CurrentView)(0)))
            Assert.Equal("&Contacts", MenuTexts(designer))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyTheSelectedTabPageIsWalkedUntilAnotherIsSelected()
        contactName = "Client" : contactsName = "Clients"
        Using host As New Host(New RenameContact())
            host.App.Logon()
            host.MenuItem("view/opportunitytab").PerformClick()
            Dim tabs As TabControl = Find.All(Of TabControl)(host.App.CurrentView)(0)
            ' This label sits on the Secondary Contacts page, which is not the selected tab.
            Dim hidden As Label = Find.All(Of Label)(tabs.TabPages(3))(0)
            Assert.Equal("Secondary Clients", tabs.TabPages(3).Text)
            ' The page title is renamed, but the page contents stay stock until the page is
            ' selected.
            Assert.Equal(StockMenu, MenuTexts(hidden))

            tabs.SelectedIndex = 3
            Assert.Equal("Clients|New Client", MenuTexts(hidden).Substring(0, 18))
        End Using
    End Sub

    <Fact>
    Public Sub AMissingMenuItemStopsTheRestOfTheMenuBlockButNotTheNavBar()
        contactName = "Client" : contactsName = "Clients"
        Using host As New Host(New RenameContact())
            ' Removing Duplicate from the Contact menu leaves the renamer one item short in that
            ' menu block.
            host.MenuItem("contact").DropDownItems.Remove(host.MenuItem("contact/duplicate"))
            host.App.Logon()
            Assert.Equal("&New Client", host.MenuItem("contact/new").Text)
            ' Relate must keep its stock text, while New and the nav bar group are still renamed.
            Assert.Equal("&Relate Contact...", host.MenuItem("contact/relate").Text)
            Assert.Equal("Clients", NavBar(host).Groups("Contacts").Text)
        End Using
    End Sub
End Class

Namespace Global.Act.UI.Designer
    ''' <summary>A layout designer's control, which the renamers must leave alone.</summary>
    Friend Class LayoutCanvas
        Inherits Panel
    End Class
End Namespace
