' Part of the host stand-in (Act.UI): the navigation bar's groups and the views the host shows,
' each with the controls that carry the host's stock words.
Imports Act.Shared.Windows.Forms.Navigation
Imports Act.UI.PickList
Imports Act.UI.Widgets

Namespace Act.UI

    Friend Module HostViews
        ''' <summary>The view each navigation bar group shows.</summary>
        Public ReadOnly GroupViews As New Dictionary(Of String, String) From {
            {"Contacts", "Act.UI.IContactDetailView"}, {"Groups", "Act.UI.IGroupDetailView"},
            {"Companies", "Act.UI.ICompanyDetailView"}, {"Opportunities", "Act.UI.IOpportunityListView"}}

        Private ReadOnly Words(,) As String = {{"Contact", "Contacts"}, {"Group", "Groups"}, {"Company", "Companies"}, {"Opportunity", "Opportunities"}}

        Public Function BuildNavBar() As NavBar
            Dim bar As New NavBar With {.Name = "navbar", .Dock = DockStyle.Left, .Width = 200}
            For i As Integer = Words.GetLength(0) - 1 To 0 Step -1
                Dim group As New NavBarGroup(Words(i, 1), Words(i, 1))
                group.Container.Add(NavItem(Words(i, 0) & " List", "Modify Layout"))
                group.Container.Add(NavItem(Words(i, 1), "New " & Words(i, 0)))
                bar.AddGroup(group)
            Next
            bar.SelectGroup(bar.Groups("Contacts"))
            Return bar
        End Function

        Private Function NavItem(ByVal ParamArray texts() As String) As Panel
            Dim links As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
            For Each text As String In texts
                links.Controls.Add(New LinkLabel With {.Text = text, .AutoSize = True})
            Next
            Dim item As New Panel With {.Dock = DockStyle.Top, .Height = 48}
            item.Controls.Add(links)
            Return item
        End Function

        ''' <summary>A context menu with the stock words on two levels.</summary>
        Private Function WordsMenu() As ContextMenu
            Dim menu As New ContextMenu
            For i As Integer = 0 To Words.GetLength(0) - 1
                menu.MenuItems.Add("&" & Words(i, 1)).MenuItems.Add("&New " & Words(i, 0))
            Next
            menu.MenuItems(1).MenuItems.Add("New Subgroup")
            Return menu
        End Function

        Public Function BuildView(ByVal name As String, ByVal framework As Act.Framework.ActFramework) As Form
            Dim view As New Form With {.Name = name, .Text = name}
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            For Each text As String In {"Contacts", "Groups/Companies", "Opportunities", "Secondary Contacts"}
                Dim content As New Panel With {.Dock = DockStyle.Fill, .ContextMenu = WordsMenu()}
                content.Controls.Add(New Label With {.Text = "Right-click: " & text, .AutoSize = True, .ContextMenu = WordsMenu()})
                Dim page As New TabPage(text)
                page.Controls.Add(content)
                tabs.TabPages.Add(page)
            Next
            tabs.TabPages(2).Name = "opportunityTab"
            If name = "Act.UI.IOpportunityView" Then
                view.Controls.Add(tabs)
                view.Controls.Add(New C1.Win.C1FlexGrid.C1FlexGrid("Opportunity Name", "Contact", "Company", "Groups/Companies", "Stage") With {.Dock = DockStyle.Top, .Height = 120})
            Else
                Dim record As New Panel With {.Dock = DockStyle.Fill}
                record.Controls.Add(tabs)
                view.Controls.Add(record)
            End If
            If name = "Act.UI.ICompanyDetailView" Then
                view.Controls.Add(New HierarchicalEntityInfoTree With {.Dock = DockStyle.Left, .Width = 240, .DataSource = New HierarchicalEntityInfoTree.ListQueueTopNode(framework.Companies, "All Companies - {0} company(s), {1} division(s)", framework.Companies.GetHierarchicalEntityInfoListQueue())})
            ElseIf name = "Act.UI.IGroupDetailView" Then
                view.Controls.Add(New HierarchicalEntityInfoTree With {.Dock = DockStyle.Left, .Width = 240, .DataSource = New HierarchicalEntityInfoTree.ListQueueTopNode(framework.Groups, "All Groups - {0} group(s), {1} subgroup(s)", framework.Groups.GetHierarchicalEntityInfoListQueue())})
            ElseIf name = "Act.UI.IOpportunityDetailView" Then
                Dim associated As New Act.Shared.Windows.Forms.TreeView With {.Name = "New Associated With1", .Dock = DockStyle.Left, .Width = 200}
                associated.Nodes.AddRange({New TreeNode("Contacts"), New TreeNode("Groups"), New TreeNode("Companies")})
                view.Controls.Add(associated)
            End If
            view.Controls.Add(New Label With {.Name = "header", .Text = name & " (right-click for its menu)", .Dock = DockStyle.Top, .ContextMenu = WordsMenu()})
            view.Controls.Add(New NuPicklistControl With {.Dock = DockStyle.Top, .Text = "Contact", .ContextMenu = WordsMenu()})
            Return view
        End Function
    End Module
End Namespace
