' Relabels the host application's group-related text (menus, toolbar, navigation bar, view
' controls, context menus, tab pages, grid column captions and the group tree header) using the
' shared name fields such as groupName and groupsName. OnLoad stores the application, and
' assigning the WithEvents field wires the event handlers. After logon, and on each navigation bar
' group change, the menus and navigation bar are rewritten. Each loaded view has its control tree
' walked recursively, with a separate walker for the opportunity view. Because only the selected
' tab page is walked, a tab change walks the newly shown page; before logoff the names return to
' their defaults and the menus are rewritten.
Imports Act.UI
Imports Seldalin.ManageAddOns
Imports Act.Shared.Windows.Forms
Imports Act.Shared.Windows.Forms.Navigation
Imports Act.UI.Widgets
Imports Act.Framework.Hierarchy
Imports Infralution.Controls.VirtualTree

Imports C1.Win.C1FlexGrid
Imports Act.UI.PickList
Imports DevComponents.DotNetBar

Public Class RenameGroup
	Implements Act.UI.IPlugin
#Region "Private Variables"
	''' <summary>
	''' Assigned in OnLoad; being WithEvents, that assignment attaches the AfterLogonFinalized,
	''' BeforeLogoff, ViewLoaded and CurrentGroupListChanged handlers below.
	''' </summary>
	Private WithEvents actApp As Act.UI.ActApplication
	''' <summary>
	''' Fetched again from actApp.Controls("navbar") on every pass rather than kept from load, so
	''' SelectedGroupChanged is handled on whichever navigation bar was last fetched.
	''' </summary>
	Private WithEvents nb As Act.Shared.Windows.Forms.Navigation.NavBar
	''' <summary>
	''' Reassigning a WithEvents field moves the SelectedIndexChanged handler from the old tab
	''' control to the new one, so only the most recently captured tab control is watched.
	''' </summary>
	Private WithEvents viewTabControl As Windows.Forms.TabControl
	''' <summary>
	''' Set only when the group detail view's tree is walked; CurrentGroupListChanged rebuilds its
	''' data source only after that.
	''' </summary>
	Private WithEvents tvMain As Act.UI.Widgets.HierarchicalEntityInfoTree
	''' <summary>
	''' Cached by updateMenus and read again in nb_SelectedGroupChanged, so that handler depends on
	''' updateMenus having run first, which happens after logon.
	''' </summary>
	Private expbar As DevComponents.DotNetBar.Bar
#End Region

#Region "Interface Members"
	''' <summary>
	''' Only stores the application; all renaming is driven by the events handled below.
	''' </summary>
	Public Sub OnLoad(ByVal actAppl As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
		actApp = actAppl
	End Sub

	Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

	End Sub


	Private Sub actApp_AfterLogonFinalized(sender As Object, e As EventArgs) Handles actApp.AfterLogonFinalized
		updateMenus()
	End Sub

	''' <summary>
	''' Puts every name field back to its default wording and rewrites the menus with those
	''' defaults. With default names, the walkers' guards find the name already present and leave
	''' control text alone.
	''' </summary>
	Private Sub actApp_BeforeLogoff(sender As Object, e As EventArgs) Handles actApp.BeforeLogoff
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
	''' Each GetItem result is written directly, so an item that is not found throws and ends the
	''' first Try block, leaving the remaining menu items unchanged. The navigation bar is handled
	''' in a separate Try so it is still renamed in that case.
	''' </summary>
	Public Sub updateMenus()
		Try
			expbar = actApp.Explorer.CommandBarCollection(0).DNBar
			expbar.GetItem("act-ui://com.act/application/menu/lookup/group").Text = groupsName
			expbar.GetItem("act-ui://com.act/application/menu/report/group").Text = groupName & " Reports"
			expbar.GetItem("act-ui://com.act/application/menu/group").Text = groupsName
			expbar.GetItem("act-ui://com.act/application/menu/group/newgroup").Text = "New " & groupName
			expbar.GetItem("act-ui://com.act/application/menu/group/newsubgroup").Text = "New Sub-" & groupName
			expbar.GetItem("act-ui://com.act/application/menu/view/group").Text = groupsName
			expbar.GetItem("act-ui://com.act/application/menu/view/grouplist").Text = groupName & " Li&st"
			expbar.GetItem("act-ui://com.act/application/menu/view/groupcompanytab").Text = groupsName & "/" & companiesName & " Tab"
			expbar.GetItem("act-ui://com.act/application/menu/lookup/group").Text = groupsName
			expbar.GetItem("act-ui://com.act/application/menu/lookup/group/all").Text = "&All " & groupsName
			expbar.GetItem("act-ui://com.act/application/menu/lookup/saveasgroup").Text = "Save &Lookup as " & groupName
			expbar.GetItem("act-ui://com.act/application/menu/group/addselected").Text = "Add Selected to " & groupName & "..."
			expbar.GetItem("act-ui://com.act/application/menu/group/convert").Text = "Conver&t to " & companyName & "..."
			expbar.GetItem("act-ui://com.act/application/menu/group").Text = groupsName
			expbar.GetItem("act-ui://com.act/application/menu/group/newgroup").Text = "New " & groupName
			expbar.GetItem("act-ui://com.act/application/menu/group/newgroup").Tooltip = "New " & groupName
			expbar.GetItem("act-ui://com.act/application/menu/group/editgroupaccess").Text = "&Edit " & groupName & " Access"
			expbar.GetItem("act-ui://com.act/application/menu/group/editgroupaccess/makegroupsprivate").Text = "&Make " & groupName & " Private"
			expbar.GetItem("act-ui://com.act/application/menu/group/editgroupaccess/makegroupspublic").Text = "Make " & groupName & " &Public"
			expbar.GetItem("act-ui://com.act/application/menu/group/move").Text = "&Move " & groupName & "..."
			expbar.GetItem("act-ui://com.act/application/menu/opportunity/addremovegroupscompanies").Text = "Add/Rem&ove " & groupsName & " or " & companiesName & "..."
			expbar.GetItem("act-ui://com.act/application/menu/report/group").Text = groupName & " Reports"
			expbar.GetItem("act-ui://com.act/application/menu/report/group/membership").Text = groupName & " &Membership"
			expbar.GetItem("act-ui://com.act/application/menu/report/group/summary").Text = groupName & " &Summary"
			expbar.GetItem("act-ui://com.act/application/menu/report/group/comprehensive").Text = groupName & " &Comprehensive"
			expbar.GetItem("act-ui://com.act/application/menu/report/group/list").Text = groupName & " &List"
			expbar.GetItem("act-ui://com.act/application/menu/report/group/otherGroupReports").Text = "&Other " & groupName & " Reports..."
			expbar.GetItem("act-ui://com.act/application/menu/tools/designlayouts/group").Text = groupName
			expbar.GetItem("act-ui://com.act/application/menu/tools/designlayouts/group").Tooltip = "Design " & groupName & " Layouts"

			actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://insertnote").Text = "Note "
			actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://recordhistory").Text = "History "
			expbar.GetItem("act-ui://com.act/application/menu/help/groups").Text = groupsName

		Catch ex As Exception

		End Try

		' Walks the first child control of each item in the selected navigation group, then
		' renames the group keyed "Groups" in both its expanded and collapsed captions.
		Try

			nb = CType(actApp.Controls("navbar"), Act.Shared.Windows.Forms.Navigation.NavBar)
			For I = 0 To nb.SelectedGroup.Container.Count - 1
				nbcontrols(nb.SelectedGroup.Container(I).Controls(0))
			Next
			nb.Groups("Groups").Text = groupsName
			nb.Groups("Groups").NavigationPaneCollapsedGroupAreaText = groupsName
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' A CurrentView that is not a Form makes the cast throw, which is caught, so that view is left
	''' untouched.
	''' </summary>
	Private Sub actApp_ViewLoaded(sender As Object, e As Act.UI.ViewEventArgs) Handles actApp.ViewLoaded
		Try

			Dim frm As System.Windows.Forms.Form = CType(actApp.CurrentView, System.Windows.Forms.Form)

			' The opportunity view gets its own walker, which also renames grid column captions.
			' Every other view goes through ccontrols, which handles subgroup wording and the
			' group tree.
			If actApp.CurrentViewName = "Act.UI.IOpportunityView" Then
				For Each ctl As Control In frm.Controls
					oppertunitycontrols(ctl)
				Next
			Else
				For Each ctl As Control In frm.Controls
					ccontrols(ctl)
				Next
			End If
			' Searches the whole control tree for controls with this name and renames node index
			' 1. A match that is not a TreeView fails the cast and ends the handler through the
			' Catch.
			If actApp.CurrentViewName = "Act.UI.IOpportunityDetailView" Then
				Dim controls As Windows.Forms.Control() = frm.Controls.Find("New Associated With1", True)
				For Each tv As Act.Shared.Windows.Forms.TreeView In controls
					tv.Nodes(1).Text = groupsName
				Next

			End If
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' The toolbar texts are reset on every navigation change. The new-record tooltip and the Undo
	''' item, at SubItems(1) of the edit menu, are renamed only while a group detail or group list
	''' view is current.
	''' </summary>
	Private Sub nb_SelectedGroupChanged(sender As Object, e As GroupEventArgs) Handles nb.SelectedGroupChanged
		Try
			actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://insertnote").Text = "Note"
			actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://recordhistory").Text = "History"
			If actApp.CurrentViewName = "Act.UI.IGroupDetailView" Or actApp.CurrentViewName = "Act.UI.IGroupListView" Then
				actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://new_record").ToolTip = "New " & groupName
				expbar.GetItem("act-ui://com.act/application/menu/edit").SubItems(1).Text = "U&ndo Changes to " & groupName
			End If

			nb = CType(actApp.Controls("navbar"), Act.Shared.Windows.Forms.Navigation.NavBar)
			For I = 0 To nb.SelectedGroup.Container.Count - 1
				nbcontrols(nb.SelectedGroup.Container(I).Controls(0))
			Next
			nb.Groups("Groups").Text = groupsName
			nb.Groups("Groups").NavigationPaneCollapsedGroupAreaText = groupsName
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Worked example with groupsName "Teams" and groupName "Team": "&amp;Groups" strips to
	''' "GROUPS", which contains GROUPS but neither TEAMS nor TEAM, so the text becomes "Teams". The
	''' second test then finds no GROUP and stops. The guards that skip text already containing the
	''' configured names keep repeated passes from renaming again.
	''' </summary>
	Private Sub nbcontrols(ctl As Windows.Forms.Control)
		Try
			' The match test ignores case and ampersands, so "&Groups" counts. When a rename
			' happens, all '&' characters are dropped from the text.
			If ctl.Text.ToUpper.Replace("&", "").Contains("GROUPS") And Not ctl.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
				ctl.Text = ctl.Text.Replace("&", "").Replace("Groups", groupsName)
			End If
			If ctl.Text.ToUpper.Replace("&", "").Contains("GROUP") And Not ctl.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
				ctl.Text = ctl.Text.Replace("&", "").Replace("Group", groupName)
			End If
		Catch ex As Exception

		End Try
		' Recursion sits outside the Try so that child controls are still walked when the parent's
		' text step throws.
		If ctl.Controls.Count > 0 Then
			For Each cctl As Control In ctl.Controls
				nbcontrols(cctl)
			Next

		End If

	End Sub

	''' <summary>
	''' Skips pick list controls and any control whose type name contains ACT.UI.DESIGNER, together
	''' with all of their children. For other controls it renames context menu items, rebuilds the
	''' group tree and renames tab pages.
	''' </summary>
	Private Sub ccontrols(ctl As Windows.Forms.Control)
		If Not TypeOf (ctl) Is NuPicklistControl Then
			If Not ctl.GetType().ToString.ToUpper.Contains("ACT.UI.DESIGNER") Then
				Try
					' The ContextMenu property is read by reflection. When a type has no such
					' property, or its value is Nothing, an exception is thrown and caught, so
					' only the menu step is skipped and the tree and tab steps below still run.
					If ctl.GetType().GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString <> "" Then
						For Each cm As System.Windows.Forms.MenuItem In CType(ctl.GetType().GetProperty("ContextMenu").GetValue(ctl, Nothing), System.Windows.Forms.ContextMenu).MenuItems

							If cm.Text.ToUpper.Replace("&", "").Contains("GROUPS") And Not cm.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cm.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
								cm.Text = cm.Text.Replace("&", "").Replace("Groups", groupsName)
							End If
							' "Groups" is handled before "Subgroup" and "Group" so plural wording
							' gets the plural term. For example, "New Subgroup" becomes "New
							' Sub-Team", which then no longer contains GROUP.
							If cm.Text.ToUpper.Replace("&", "").Contains("SUBGROUP") Then
								cm.Text = cm.Text.Replace("&", "").Replace("Subgroup", "Sub-" & groupName)
							End If
							If cm.Text.ToUpper.Replace("&", "").Contains("GROUP") And Not cm.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cm.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
								cm.Text = cm.Text.Replace("&", "").Replace("Group", groupName)
							End If
							For Each cms As MenuItem In cm.MenuItems
								If cms.Text.ToUpper.Replace("&", "").Contains("GROUPS") And Not cms.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cms.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
									cms.Text = cms.Text.Replace("&", "").Replace("Groups", groupsName)
								End If

								If cms.Text.ToUpper.Replace("&", "").Contains("SUBGROUP") Then
									cms.Text = cms.Text.Replace("&", "").Replace("Subgroup", "Sub-" & groupName)
								End If
								If cms.Text.ToUpper.Replace("&", "").Contains("GROUP") And Not cms.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cms.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
									cms.Text = cms.Text.Replace("&", "").Replace("Group", groupName)
								End If
							Next
						Next
					End If
				Catch ex As Exception

				End Try
				If TypeOf (ctl) Is HierarchicalEntityInfoTree Then
					If actApp.CurrentViewName = "Act.UI.IGroupDetailView" Then
						Dim itree As HierarchicalEntityInfoTree = DirectCast(ctl, HierarchicalEntityInfoTree)
						tvMain = itree
						' Replaces the tree's data source with a top node whose caption template
						' uses the configured names and holds two format placeholders. The tree is
						' kept in tvMain so that CurrentGroupListChanged can rebuild it the same
						' way.
						itree.DataSource = New HierarchicalEntityInfoTree.ListQueueTopNode(actApp.ActFramework.Groups, "All " & groupsName & " - {0} " & groupSmallName & "(s), {1} sub" & groupSmallName & "(s)", actApp.ActFramework.Groups.GetHierarchicalEntityInfoListQueue)
					End If
				End If
				If TypeOf (ctl) Is Windows.Forms.TabPage Then
					Dim tpg As Windows.Forms.TabPage = DirectCast(ctl, Windows.Forms.TabPage)
					If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
						tpg.Text = tpg.Text.Replace("Groups", groupsName)
					End If
					If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
						tpg.Text = tpg.Text.Replace("Group", groupName)
					End If

					' The page's parent is captured so that switching tabs later walks the newly
					' selected page through viewTabControl_SelectedIndexChanged.
					viewTabControl = DirectCast(tpg.Parent, System.Windows.Forms.TabControl)

				End If

				For Each cctl As Control In ctl.Controls

					If TypeOf (cctl) Is Windows.Forms.TabPage Then
						Dim tpg As Windows.Forms.TabPage = DirectCast(cctl, Windows.Forms.TabPage)
						If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
							tpg.Text = tpg.Text.Replace("Groups", groupsName)
						End If
						If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
							tpg.Text = tpg.Text.Replace("Group", groupName)
						End If

						' Only the selected page's contents are walked now. Walking it passes the
						' page itself back in as ctl, which captures its TabControl above.
						If (DirectCast(tpg.Parent, System.Windows.Forms.TabControl)).SelectedTab Is tpg Then
							ccontrols(tpg)
						End If
					Else
						ccontrols(cctl)
					End If
				Next
			End If
		End If

	End Sub

	''' <summary>
	''' Rebuilds the captured tree's data source with the same caption template as the group detail
	''' view, so the renamed header is restored when the group list changes.
	''' </summary>
	Private Sub actApp_CurrentGroupListChanged(sender As Object, e As EventArgs) Handles actApp.CurrentGroupListChanged
		If tvMain IsNot Nothing Then
			tvMain.DataSource = New HierarchicalEntityInfoTree.ListQueueTopNode(actApp.ActFramework.Groups, "All " & groupsName & " - {0} " & groupSmallName & "(s), {1} sub" & groupSmallName & "(s)", actApp.ActFramework.Groups.GetHierarchicalEntityInfoListQueue)

		End If
	End Sub

	''' <summary>
	''' Same filtering and context menu handling as ccontrols, but without the Subgroup step or the
	''' tree. It also renames C1FlexGrid column captions and captures any TabControl directly.
	''' </summary>
	Private Sub oppertunitycontrols(ctl As Windows.Forms.Control)
		If Not TypeOf (ctl) Is NuPicklistControl Then
			If Not ctl.GetType().ToString.ToUpper.Contains("ACT.UI.DESIGNER") Then
				Try

					If ctl.GetType().GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString <> "" Then
						For Each cm As System.Windows.Forms.MenuItem In CType(ctl.GetType().GetProperty("ContextMenu").GetValue(ctl, Nothing), System.Windows.Forms.ContextMenu).MenuItems

							If cm.Text.ToUpper.Replace("&", "").Contains("GROUPS") And Not cm.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cm.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
								cm.Text = cm.Text.Replace("&", "").Replace("Groups", groupsName)
							End If
							If cm.Text.ToUpper.Replace("&", "").Contains("GROUP") And Not cm.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cm.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
								cm.Text = cm.Text.Replace("&", "").Replace("Group", groupName)
							End If
							For Each cms As MenuItem In cm.MenuItems
								If cms.Text.ToUpper.Replace("&", "").Contains("GROUPS") And Not cms.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cms.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
									cms.Text = cms.Text.Replace("&", "").Replace("Groups", groupsName)
								End If
								If cms.Text.ToUpper.Replace("&", "").Contains("GROUP") And Not cms.Text.ToUpper.Replace("&", "").Contains(groupsName.ToUpper) And Not cms.Text.ToUpper.Replace("&", "").Contains(groupName.ToUpper) Then
									cms.Text = cms.Text.Replace("&", "").Replace("Group", groupName)
								End If
							Next
						Next
					End If
				Catch ex As Exception

				End Try
				If TypeOf (ctl) Is Windows.Forms.TabControl Then
					viewTabControl = DirectCast(ctl, Windows.Forms.TabControl)


				End If

				' A grid child is renamed in the loop below and again when the recursive call
				' visits it as ctl. The guards on the existing names keep that second pass from
				' changing the caption again.
				If TypeOf (ctl) Is C1FlexGrid Then
					Dim _c1Grid As C1FlexGrid = DirectCast(ctl, C1FlexGrid)

					For Each col As Column In _c1Grid.Cols
						If col.Caption.ToUpper.Contains(groupName.ToUpper) = False And col.Caption.ToUpper.Contains(groupsName.ToUpper) = False Then
							col.Caption = col.Caption.Replace("Groups", groupsName)
						End If
						If col.Caption.ToUpper.Contains(groupName.ToUpper) = False And col.Caption.ToUpper.Contains(groupsName.ToUpper) = False Then
							col.Caption = col.Caption.Replace("Group", groupName)
						End If

					Next
				End If
				If TypeOf (ctl) Is Windows.Forms.TabPage Then
					Dim tpg As Windows.Forms.TabPage = DirectCast(ctl, Windows.Forms.TabPage)
					If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
						tpg.Text = tpg.Text.Replace("Groups", groupsName)
					End If
					If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
						tpg.Text = tpg.Text.Replace("Group", groupName)
					End If

				End If

				For Each cctl As Control In ctl.Controls
					If TypeOf (cctl) Is C1FlexGrid Then
						Dim _c1Grid As C1FlexGrid = DirectCast(cctl, C1FlexGrid)

						For Each col As Column In _c1Grid.Cols
							If col.Caption.ToUpper.Contains(groupName.ToUpper) = False And col.Caption.ToUpper.Contains(groupsName.ToUpper) = False Then
								col.Caption = col.Caption.Replace("Groups", groupsName)
							End If
							If col.Caption.ToUpper.Contains(groupName.ToUpper) = False And col.Caption.ToUpper.Contains(groupsName.ToUpper) = False Then
								col.Caption = col.Caption.Replace("Group", groupName)
							End If

						Next
					End If
					If TypeOf (cctl) Is Windows.Forms.TabPage Then
						Dim tpg As Windows.Forms.TabPage = DirectCast(cctl, Windows.Forms.TabPage)
						If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
							tpg.Text = tpg.Text.Replace("Groups", groupsName)
						End If
						If tpg.Text.ToUpper.Contains(groupName.ToUpper) = False And tpg.Text.ToUpper.Contains(groupsName.ToUpper) = False Then
							tpg.Text = tpg.Text.Replace("Group", groupName)
						End If

						' Unselected pages are skipped here and picked up when the tab selection
						' changes.
						If (DirectCast(tpg.Parent, System.Windows.Forms.TabControl)).SelectedTab Is tpg Then
							oppertunitycontrols(tpg)
						End If
					Else
						oppertunitycontrols(cctl)
					End If
				Next
			End If
		End If

	End Sub
	''' <summary>
	''' Walks the newly selected page with ccontrols, whichever walker captured this tab control,
	''' including the one from the opportunity view.
	''' </summary>
	Private Sub viewTabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles viewTabControl.SelectedIndexChanged
		ccontrols(viewTabControl.SelectedTab)
	End Sub
#End Region

End Class
