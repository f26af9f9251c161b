' Relabels the host application's company-related user interface with the names held in Module1.
' Menus, toolbar tooltips, navigation bar entries, context menus, tab captions, grid column
' captions and a company tree all get the configured wording. OnLoad keeps the application object,
' whose events drive the rest: after logon, updateMenus rewrites the menu bar and navigation bar.
' Each loaded view is walked recursively by ccontrols, or by oppertunitycontrols for the
' opportunity view, and tab and navigation group changes re-walk the newly shown controls. The
' WithEvents fields nb, viewTabControl and tvMain are captured during these walks, which is what
' connects their own handlers.
Imports Seldalin.ManageAddons
Imports Act.UI
Imports Act.UI.PickList
Imports Act.Framework.Hierarchy
Imports Act.Shared.Windows.Forms.Navigation
Imports Act.UI.Widgets
Imports System.Windows.Forms
''' <summary>
''' Every rename test ignores case, and for menu and navigation text also ampersands. Each test
''' skips text that already contains the configured singular or plural name, so walking the same
''' controls again leaves them unchanged.
''' </summary>
Public Class RenameCompany
    Implements IPlugin

    ''' <summary>
    ''' Assigned in OnLoad; because the field is WithEvents, that assignment connects the logon,
    ''' logoff, view-loaded and company-list handlers below.
    ''' </summary>
    Private WithEvents actApp As ActApplication
    ''' <summary>
    ''' Taken from the application's "navbar" control in updateMenus and nb_SelectedGroupChanged;
    ''' until updateMenus has run, nb is Nothing and its SelectedGroupChanged handler cannot fire.
    ''' </summary>
    Private WithEvents nb As NavBar
    ''' <summary>
    ''' Rebound to whichever tab control ccontrols or oppertunitycontrols last met, so only that
    ''' control's tab switches reach viewTabControl_SelectedIndexChanged.
    ''' </summary>
    Private WithEvents viewTabControl As TabControl
    ''' <summary>
    ''' Set only when a HierarchicalEntityInfoTree is found in the company detail view;
    ''' actApp_CurrentCompanyListChanged rebinds it while it is not Nothing.
    ''' </summary>
    Private WithEvents tvMain As HierarchicalEntityInfoTree
    ''' <summary>
    ''' Cached in updateMenus from the first command bar; nb_SelectedGroupChanged reads it too, so
    ''' it depends on updateMenus having run first.
    ''' </summary>
    Private expbar As DevComponents.DotNetBar.Bar

#Region "IPlugin Members"
    ''' <summary>
    ''' The entry point into ACT! application add ons.  Called when after add ons are initialized (Startup)
    ''' </summary>
    ''' <param name="actrunning"></param>
    ''' <remarks></remarks>
    Public Sub OnLoad(ByVal actrunning As ActApplication) Implements IPlugin.OnLoad

        ' Storing the application hooks every actApp handler in this class; nothing is relabeled
        ' until logon completes.
        Me.actApp = actrunning

    End Sub

    ''' <summary>
    ''' The ACT! Add on is being unloaded
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OnUnLoad() Implements IPlugin.OnUnLoad

    End Sub

    Private Sub actApp_AfterLogonFinalized(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.AfterLogonFinalized

        ' Logon is the first point where the menus and the navigation bar get the names from
        ' Module1.
        updateMenus()

    End Sub

    Private Sub actApp_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.BeforeLogoff

        ' Restores the default wording, then reapplies it to the menu bar and the navigation bar
        ' through updateMenus.
        Module1.companyName = "Company"
        Module1.groupName = "Group"
        Module1.opportunityName = "Opportunity"
        Module1.contactName = "Contact"
        Module1.companiesName = "Companies"
        Module1.groupsName = "Groups"
        Module1.opportunitiesName = "Opportunities"
        Module1.contactsName = "Contacts"
        Module1.companysmallName = "company"
        Module1.groupSmallName = "group"
        updateMenus()

    End Sub
    ''' <summary>
    ''' Sets menu and toolbar texts by command identifier, then relabels the navigation bar. The two
    ''' parts sit in separate Try blocks, so a failure in the menu part still lets the navigation
    ''' part run.
    ''' </summary>
    Sub updateMenus()
#Region "Menu and Toolbar"
        ' Any exception ends this block silently and skips every assignment after the one that
        ' raised it.
        Try
            ' The first bar in the collection is the one searched; GetItem finds its items by
            ' their act-ui command identifiers.
            expbar = actApp.Explorer.CommandBarCollection(0).DNBar
            'File Menu 
            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies").Text = Module1.companiesName
            'Group Menu
            expbar.GetItem("act-ui://com.act/application/menu/report/company").Text = Module1.companyName & " Reports"
            expbar.GetItem("act-ui://com.act/application/menu/group/company").Text = Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/group/company/newcompany").Text = "New " & Module1.companyName
            ' View Menu
            expbar.GetItem("act-ui://com.act/application/menu/view/company").Text = Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/view/companylist").Text = Module1.companyName & " List"
            expbar.GetItem("act-ui://com.act/application/menu/view/groupcompanytab").Text = "Groups/" & Module1.companiesName & " Tab"
            'Lookup Menu
            expbar.GetItem("act-ui://com.act/application/menu/lookup/company").Text = Module1.companyName & "..."
            ' Later assignments to the same identifier overwrite earlier ones, so the lookup
            ' "companies" item ends with the plural name set further down, not the singular set
            ' here.
            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies").Text = Module1.companyName
            ' The ampersand marks the access key: with companiesName "Accounts" this item reads
            ' "&All Accounts", with A as its key.
            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies/all").Text = "&All " & Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/saveascompany").Text = "Save &Lookup as " & Module1.companyName

            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies").Text = Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies/all").Text = "&All " & Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/saveascompany").Text = "Save &Lookup as " & Module1.companyName

            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies/all").Text = "&All " & Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/saveascompany").Text = "Save &Lookup as " & Module1.companyName

            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies").Text = Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/companies/all").Text = "&All " & Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/saveascompany").Text = "Save &Lookup as " & Module1.companyName

            'Tools Menu
            expbar.GetItem("act-ui://com.act/application/menu/group/company/addselected").Text = "Add Selected to " & Module1.companyName & "..."
            expbar.GetItem("act-ui://com.act/application/menu/group/company/linktocompany").Text = "&Link to " & Module1.companyName & "..."
            expbar.GetItem("act-ui://com.act/application/menu/group/company/unlinkfromcompany").Text = "&Unlink from " & Module1.companyName & "..."
            ' Example: with companyName "Account" and contactName "Person", this item reads
            ' "Create Account &from Person", with f as its access key.
            expbar.GetItem("act-ui://com.act/application/menu/group/company/createcompanyfrom").Text = "Create " & Module1.companyName & " &from " & Module1.contactName
            expbar.GetItem("act-ui://com.act/application/menu/group/convert").Text = "Conver&t to " & Module1.companyName & "..."
            expbar.GetItem("act-ui://com.act/application/menu/group/company").Text = Module1.companiesName
            expbar.GetItem("act-ui://com.act/application/menu/group/company/newcompany").Text = "New " & Module1.companyName
            expbar.GetItem("act-ui://com.act/application/menu/group/company/newcompany").Tooltip = "New " & Module1.companyName

            expbar.GetItem("act-ui://com.act/application/menu/company/editcompanyaccess").Text = "&Edit " & Module1.companyName & " Access"
            expbar.GetItem("act-ui://com.act/application/menu/company/editcompanyaccess/makecompanysprivate").Text = "&Make " & Module1.companyName & " Private"
            expbar.GetItem("act-ui://com.act/application/menu/company/editcompanyaccess/makecompanyspublic").Text = "Make " & Module1.companyName & " &Public"
            expbar.GetItem("act-ui://com.act/application/menu/group/company/createcontactfrom").Text = "Create " & Module1.contactName & " from " & Module1.companyName

            expbar.GetItem("act-ui://com.act/application/menu/group/company/move").Text = "&Move " & Module1.companyName & "..."
            ' Mixes the plural group and company names in one caption, e.g. "Add/Rem&ove Teams or
            ' Accounts..." when groupsName is "Teams" and companiesName is "Accounts".
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/addremovegroupscompanies").Text = "Add/Rem&ove " & Module1.groupsName & " or " & Module1.companiesName & "..."

            'Report Menu
            expbar.GetItem("act-ui://com.act/application/menu/report/company").Text = Module1.companyName & " Reports"
            expbar.GetItem("act-ui://com.act/application/menu/report/company/membership").Text = Module1.companyName & " &Membership"
            expbar.GetItem("act-ui://com.act/application/menu/report/company/summary").Text = Module1.companyName & " &Summary"
            expbar.GetItem("act-ui://com.act/application/menu/report/company/comprehensive").Text = Module1.companyName & " &Comprehensive"
            expbar.GetItem("act-ui://com.act/application/menu/report/company/list").Text = Module1.companyName & " &List"
            expbar.GetItem("act-ui://com.act/application/menu/report/company/directory").Text = Module1.companyName & " &Directory"
            expbar.GetItem("act-ui://com.act/application/menu/report/company/otherCompanyReports").Text = "&Other " & Module1.companyName & " Reports..."

            'Tools menu
            expbar.GetItem("act-ui://com.act/application/menu/tools/designlayouts/company").Text = Module1.companyName
            expbar.GetItem("act-ui://com.act/application/menu/tools/designlayouts/company").Tooltip = "Design " & Module1.companyName & " Layouts"
            'Help menu
            expbar.GetItem("act-ui://com.act/application/menu/help/companies").Text = Module1.companiesName

            'Toolbar
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://insertnote").Text = "Note "
            ' Toolbar buttons are looked up by the bar's caption and then by command identifier,
            ' separately from expbar.
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://recordhistory").Text = "History "
        Catch ex As Exception
        End Try
#End Region

        Try
            ' Fetching the navigation bar into the WithEvents field also connects
            ' nb_SelectedGroupChanged.
            nb = actApp.Controls.Item("navbar")
            Dim i As Integer

            ' Only the currently selected group is walked; the first child of each container item
            ' goes to nbcontrols, which recurses through its descendants. Other groups are handled
            ' when nb_SelectedGroupChanged runs.
            For i = 0 To nb.SelectedGroup.Container.Count - 1
                nbcontrols(nb.SelectedGroup.Container.Item(i).Controls(0))
            Next

            ' Both the caption and the text shown when the navigation pane is collapsed are set,
            ' so the group reads the same in either state.
            nb.Groups("Companies").Text = Module1.companiesName
            nb.Groups("Companies").NavigationPaneCollapsedGroupAreaText = Module1.companiesName
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs each time a view loads and walks the view form's top-level controls recursively. It
    ''' uses oppertunitycontrols for the opportunity view because that walker also relabels grid
    ''' columns and captures tab controls directly.
    ''' </summary>
    Private Sub actApp_ViewLoaded(ByVal sender As Object, ByVal e As Act.UI.ViewEventArgs) Handles actApp.ViewLoaded
        Try
            Dim frm As Form = actApp.CurrentView

            If actApp.CurrentViewName = "Act.UI.IOpportunityView" Then
                For Each c As Control In frm.Controls
                    oppertunitycontrols(c)
                Next
            Else
                For Each c As Control In frm.Controls
                    ccontrols(c)
                Next
            End If

            ' Find searches all descendants for controls named "New Associated With1", and the
            ' third node (index 2) of each gets the plural company name. A match that is not this
            ' tree type, or has fewer than three nodes, raises an exception that ends the handler.
            If actApp.CurrentViewName = "Act.UI.IOpportunityDetailView" Then
                Dim controls() As Control = frm.Controls.Find("New Associated With1", True)
                For x As Integer = 0 To controls.Length - 1
                    Dim tv As Act.Shared.Windows.Forms.TreeView = controls(x)
                    tv.Nodes(2).Text = Module1.companiesName
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the user picks another navigation group, once nb has been set by updateMenus.
    ''' </summary>
    Private Sub nb_SelectedGroupChanged(ByVal sender As System.Object, ByVal e As GroupEventArgs) Handles nb.SelectedGroupChanged

        Try
#Region "Toolbar"

            ' Toolbar captions are reset on every group change; the new-record tooltip and the
            ' Edit menu's second entry are renamed only while a company detail or list view is
            ' current.
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://insertnote").Text = "Note"
            actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://recordhistory").Text = "History"
            If actApp.CurrentViewName = "Act.UI.ICompanyDetailView" Or actApp.CurrentViewName = "Act.UI.ICompanyListView" Then
                ' Uses expbar cached by updateMenus; if it is still Nothing, the exception ends
                ' the whole handler, including the navigation bar part below.
                actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection("act-ui://new_record").ToolTip = "New " & Module1.companyName
                'Toolbar end
                expbar.GetItem("act-ui://com.act/application/menu/edit").SubItems(1).Text = "U&ndo Changes to " & Module1.companyName
            End If

#End Region
#Region "Navbar"

            ' Same walk as at the end of updateMenus, now over the newly selected group's
            ' container items.
            nb = actApp.Controls.Item("navbar")
            Dim i As Integer
            For i = 0 To nb.SelectedGroup.Container.Count - 1
                nbcontrols(nb.SelectedGroup.Container.Item(i).Controls(0))
            Next

            nb.Groups("Companies").Text = Module1.companiesName
            nb.Groups("Companies").NavigationPaneCollapsedGroupAreaText = Module1.companiesName

#End Region
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Recursively relabels a navigation-bar control and its descendants. With companiesName
    ''' "Accounts" and companyName "Account", "&amp;Companies" passes the first test and becomes
    ''' "Accounts", losing the ampersand. "Company List" fails the first test, passes the second and
    ''' becomes "Account List". A later pass over "Accounts" fails both tests, because that text
    ''' already contains the configured names.
    ''' </summary>
    Private Sub nbcontrols(ByVal ctl As Control)
        Try
            ' The test ignores case and ampersands; Replace then removes every ampersand and swaps
            ' only the exact casing "Companies".
            If ctl.Text.ToUpper.Replace("&", "").Contains("COMPANIES") And Not ctl.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then ctl.Text = ctl.Text.Replace("&", "").Replace("Companies", Module1.companiesName)
            If ctl.Text.ToUpper.Replace("&", "").Contains("COMPANY") And Not ctl.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then ctl.Text = ctl.Text.Replace("&", "").Replace("Company", Module1.companyName)
            ' Any navigation control whose text mentions modify layout, ignoring case and
            ' ampersands, is hidden.
            If ctl.Text.ToUpper.Replace("&", "").Contains("MODIFY LAYOUT") Then ctl.Visible = False
        Catch ex As Exception

        End Try
        ' Children are visited outside the Try, so a control whose text cannot be read or changed
        ' still has its descendants walked.
        If ctl.Controls.Count > 0 Then
            For Each c As Control In ctl.Controls
                nbcontrols(c)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Recursively relabels a view's controls: context menu items two levels deep, the company
    ''' hierarchy tree and tab captions. Picklist controls, and any control whose type name contains
    ''' "ACT.UI.DESIGNER", are skipped together with their whole subtree.
    ''' </summary>
    Private Sub ccontrols(ByVal ctl As Control)
        If Not TypeOf (ctl) Is NuPicklistControl Then
            If Not ctl.GetType.ToString.ToUpper.Contains("ACT.UI.DESIGNER") Then

                Try
                    ' ContextMenu is read through reflection so any control type can be handled. A
                    ' type without that property, or a control whose menu is Nothing, raises an
                    ' exception here that skips the menu step but not the rest of the method.
                    Dim conmenu As String = ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString
                    If conmenu <> "" Then
                        Dim cmenu As ContextMenu = ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing)

                        ' Top-level items and their direct sub-items are renamed with the same
                        ' tests as nbcontrols; deeper sub-menus are left as they are.
                        For Each Item1 As MenuItem In cmenu.MenuItems
                            If Item1.Text.ToUpper.Replace("&", "").Contains("COMPANIES") And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item1.Text = Item1.Text.Replace("&", "").Replace("Companies", Module1.companiesName)
                            If Item1.Text.ToUpper.Replace("&", "").Contains("COMPANY") And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item1.Text = Item1.Text.Replace("&", "").Replace("Company", Module1.companyName)
                            For Each Item2 As MenuItem In Item1.MenuItems
                                If Item2.Text.ToUpper.Replace("&", "").Contains("COMPANIES") And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item2.Text = Item2.Text.Replace("&", "").Replace("Companies", Module1.companiesName)
                                If Item2.Text.ToUpper.Replace("&", "").Contains("COMPANY") And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item2.Text = Item2.Text.Replace("&", "").Replace("Company", Module1.companyName)
                            Next
                        Next
                    End If
                Catch ex As Exception

                End Try

                If TypeOf ctl Is HierarchicalEntityInfoTree Then

                    ' The tree is captured and rebound only in the company detail view; elsewhere
                    ' it keeps its own data source.
                    If actApp.CurrentViewName = "Act.UI.ICompanyDetailView" Then
                        Dim hei As HierarchicalEntityInfoTree = ctl
                        tvMain = hei
                        ' The caption is a format string. With companiesName "Accounts" and
                        ' companysmallName "account" it becomes "All Accounts - {0} account(s),
                        ' {1} division(s)", with the {0} and {1} placeholders left in place.
                        hei.DataSource = New HierarchicalEntityInfoTree.ListQueueTopNode(actApp.ActFramework.Companies, "All " & Module1.companiesName & " - {0} " & Module1.companysmallName & "(s), {1} division(s)", actApp.ActFramework.Companies.GetHierarchicalEntityInfoListQueue())
                    End If

                End If

                If TypeOf ctl Is TabPage Then
                    Dim tb As TabPage = ctl
                    ' Tab captions keep their ampersands. The guard skips a caption that already
                    ' holds either configured name, so the second line never changes a caption the
                    ' first line has just renamed.
                    If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Companies", Module1.companiesName)
                    If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Company", Module1.companyName)
                    ' A TabPage's Parent is its TabControl; assigning it to the WithEvents field
                    ' moves the SelectedIndexChanged handler to this tab control.
                    viewTabControl = tb.Parent

                End If

                ' Every child is walked, but only the selected tab page is entered. The other
                ' pages get their captions renamed here, and their contents are walked when
                ' viewTabControl_SelectedIndexChanged fires for them.
                For Each c As Control In ctl.Controls
                    If TypeOf c Is TabPage Then
                        Dim tb As TabPage = c
                        If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Companies", Module1.companiesName)
                        If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Company", Module1.companyName)

                        If CType(c.Parent, TabControl).SelectedTab Is c Then
                            ccontrols(c)
                        End If
                    Else
                        ccontrols(c)
                    End If
                Next

            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebinds the captured company tree whenever the current company list changes, using the same
    ''' caption format as ccontrols so the renamed wording survives the refresh.
    ''' </summary>
    Private Sub actApp_CurrentCompanyListChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles actApp.CurrentCompanyListChanged
        If Not tvMain Is Nothing Then
            tvMain.DataSource = New HierarchicalEntityInfoTree.ListQueueTopNode(actApp.ActFramework.Companies, "All " & Module1.companiesName & " - {0} " & Module1.companysmallName & "(s), {1} division(s)",
                          actApp.ActFramework.Companies.GetHierarchicalEntityInfoListQueue())
        End If
    End Sub

    ''' <summary>
    ''' Opportunity-view counterpart of ccontrols, handling context menus and tab captions the same
    ''' way. It also renames the column captions of C1FlexGrid grids, and records any TabControl it
    ''' meets in viewTabControl instead of taking it from a TabPage's parent.
    ''' </summary>
    Private Sub oppertunitycontrols(ByVal ctl As Control)
        If Not TypeOf (ctl) Is NuPicklistControl Then
            If Not ctl.GetType.ToString.ToUpper.Contains("ACT.UI.DESIGNER") Then


                Try
                    Dim conmenu As String = ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString
                    If conmenu <> "" Then
                        Dim cmenu As ContextMenu = ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing)

                        For Each Item1 As MenuItem In cmenu.MenuItems
                            If Item1.Text.ToUpper.Replace("&", "").Contains("COMPANIES") And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item1.Text = Item1.Text.Replace("&", "").Replace("Companies", Module1.companiesName)
                            If Item1.Text.ToUpper.Replace("&", "").Contains("COMPANY") And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item1.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item1.Text = Item1.Text.Replace("&", "").Replace("Company", Module1.companyName)
                            For Each Item2 As MenuItem In Item1.MenuItems
                                If Item2.Text.ToUpper.Replace("&", "").Contains("COMPANIES") And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item2.Text = Item2.Text.Replace("&", "").Replace("Companies", Module1.companiesName)
                                If Item2.Text.ToUpper.Replace("&", "").Contains("COMPANY") And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companiesName.ToUpper) And Not Item2.Text.ToUpper.Replace("&", "").Contains(Module1.companyName.ToUpper) Then Item2.Text = Item2.Text.Replace("&", "").Replace("Company", Module1.companyName)
                            Next
                        Next
                    End If
                Catch ex As Exception

                End Try

                If TypeOf ctl Is TabControl Then
                    viewTabControl = ctl
                End If


                ' Column captions use the same guard-then-replace pair as tab captions, e.g. a
                ' "Company" column becomes "Account" when companyName is "Account".
                If TypeOf ctl Is C1.Win.C1FlexGrid.C1FlexGrid Then
                    Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = ctl
                    For Each Col As C1.Win.C1FlexGrid.Column In grid.Cols
                        If Not Col.Caption.ToUpper.Contains(Module1.companyName.ToUpper) And Not Col.Caption.ToUpper.Contains(Module1.companiesName.ToUpper) Then Col.Caption = Col.Caption.Replace("Companies", Module1.companiesName)
                        If Not Col.Caption.ToUpper.Contains(Module1.companyName.ToUpper) And Not Col.Caption.ToUpper.Contains(Module1.companiesName.ToUpper) Then Col.Caption = Col.Caption.Replace("Company", Module1.companyName)
                    Next

                End If
                If TypeOf ctl Is TabPage Then
                    Dim tb As TabPage = ctl
                    If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Companies", Module1.companiesName)
                    If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Company", Module1.companyName)

                End If

                ' Grids are checked both here, as children, and again when the recursive call
                ' reaches them, so each grid's columns pass through the rename twice; the guard
                ' keeps the second pass from changing anything.
                For Each c As Control In ctl.Controls
                    If TypeOf c Is C1.Win.C1FlexGrid.C1FlexGrid Then
                        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = c
                        For Each Col As C1.Win.C1FlexGrid.Column In grid.Cols
                            If Not Col.Caption.ToUpper.Contains(Module1.companyName.ToUpper) And Not Col.Caption.ToUpper.Contains(Module1.companiesName.ToUpper) Then Col.Caption = Col.Caption.Replace("Companies", Module1.companiesName)
                            If Not Col.Caption.ToUpper.Contains(Module1.companyName.ToUpper) And Not Col.Caption.ToUpper.Contains(Module1.companiesName.ToUpper) Then Col.Caption = Col.Caption.Replace("Company", Module1.companyName)
                        Next
                    End If

                    If TypeOf c Is TabPage Then
                        Dim tb As TabPage = c
                        If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Companies", Module1.companiesName)
                        If Not tb.Text.ToUpper.Contains(Module1.companyName.ToUpper) And Not tb.Text.ToUpper.Contains(Module1.companiesName.ToUpper) Then tb.Text = tb.Text.Replace("Company", Module1.companyName)

                        ' Only the selected page is entered; later tab switches are handled by
                        ' viewTabControl_SelectedIndexChanged, which walks the new page with
                        ' ccontrols.
                        If CType(c.Parent, TabControl).SelectedTab Is c Then
                            oppertunitycontrols(c)
                        End If
                    Else
                        oppertunitycontrols(c)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the newly selected page with ccontrols, which renames its caption, captures its parent
    ''' again and enters its controls.
    ''' </summary>
    Private Sub viewTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles viewTabControl.SelectedIndexChanged
        ccontrols(viewTabControl.SelectedTab)
    End Sub

#End Region

End Class
