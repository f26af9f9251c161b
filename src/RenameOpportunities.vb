' Relabels the host application's opportunity-related UI text with custom singular and plural
' names held in shared fields. After logon it rewrites fixed menu and toolbar items by their
' command URIs and walks the navigation bar's selected group. Before logoff it resets the shared
' names to their defaults and applies them again. Each loaded view is walked recursively, with a
' grid-aware walker for the opportunity view, and the tab control found during the walk is hooked
' so that unselected tab pages are processed only when they become selected. Each rename made by
' the walkers first checks whether a custom name is already present, so repeated passes leave text
' unchanged.
Imports Act.Shared.Windows.Forms
Imports Act.Shared.Windows.Forms.Navigation
Imports Act.UI
Imports Act.UI.Widgets
Imports System.Windows.Forms
Imports DevComponents.DotNetBar

''' <summary>
''' The host calls OnLoad with the running application, and every later action is driven by events
''' from that application, the navigation bar and the last tab control found.
''' </summary>
Public Class RenameOpportunities
    Implements IPlugin

    ''' <summary>
    ''' Declared WithEvents so that assigning it in OnLoad attaches the logon, logoff and
    ''' view-loaded handlers below.
    ''' </summary>
    Private WithEvents actApp As ActApplication
    ''' <summary>
    ''' Reassigned from the application's "navbar" control on each pass, and each assignment rebinds
    ''' the SelectedGroupChanged handler.
    ''' </summary>
    Private WithEvents nb As NavBar
    ''' <summary>
    ''' Holds the most recently found tab control. Each reassignment moves the SelectedIndexChanged
    ''' handler to the new control, so only one tab control is watched at a time.
    ''' </summary>
    Private WithEvents viewTabControl As TabControl
    ''' <summary>
    ''' Main menu bar cached by updateMenus and reused by nb_SelectedGroupChanged. It stays Nothing
    ''' until updateMenus has run.
    ''' </summary>
    Dim expbar As DevComponents.DotNetBar.Bar

    Public Sub OnLoad(ByVal actrunning As ActApplication) Implements IPlugin.OnLoad

        ' Only stores the application. The WithEvents assignment is what subscribes the handlers,
        ' and nothing is renamed until logon finishes.
        actApp = actrunning
    End Sub

    Public Sub OnUnLoad() Implements IPlugin.OnUnload

    End Sub

    ''' <summary>
    ''' Applies the current custom names once logon is complete and the explorer's menus exist.
    ''' </summary>
    Private Sub actApp_AfterLogonFinalized(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.AfterLogonFinalized
        updateMenus()
    End Sub
    Private Sub actApp_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.BeforeLogoff
        ' Restores the default labels and then reapplies them, so the menus show the standard
        ' wording after logoff.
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
    ''' Rewrites fixed menu items, located by their command URIs on the first command bar, and then
    ''' relabels the navigation bar. Each block is one Try with an empty Catch, so the first item
    ''' that cannot be found silently ends the rest of that block. The navigation bar part still
    ''' runs because it has its own Try.
    ''' </summary>
    Public Sub updateMenus()
        Try
            ' Cached here for nb_SelectedGroupChanged, which relies on this call having run first.
            expbar = Me.actApp.Explorer.CommandBarCollection.Item(0).DNBar
            ' With opportunityName "Deal" and opportunitiesName "Deals", this item reads "Deals"
            ' and the next one reads "New Deal".
            expbar.GetItem("act-ui://com.act/application/menu/contact/opportunity").Text = opportunitiesName
            expbar.GetItem("act-ui://com.act/application/menu/contact/opportunity/newopportunity").Text = "New " + opportunityName
            expbar.GetItem("act-ui://com.act/application/menu/contact/opportunity/newopportunity").Tooltip = "New " + opportunityName
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/duplicate").Text = "D&uplicate " + opportunityName + "..."
            expbar.GetItem("act-ui://com.act/application/menu/contact/opportunity/deleteopportunity").Text = "&Delete " + opportunityName
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/editopportunityaccess").Text = "&Edit " + opportunityName + " Access"
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/editopportunityaccess/makeopportunityprivate").Text = "&Make " + opportunityName + " Private"
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/editopportunityaccess/makeopportunitypublic").Text = "Make " + opportunityName + " &Public"
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/editopportunityaccess/makeopportunityprivate").Text = "&Make " + opportunityName + " Private"
            expbar.GetItem("act-ui://com.act/application/menu/opportunity/editopportunityaccess/makeopportunitypublic").Text = "Make " + opportunityName + " &Public"
            expbar.GetItem("act-ui://com.act/application/menu/view/opportunitydetail").Text = opportunitiesName
            expbar.GetItem("act-ui://com.act/application/menu/view/opportunitylist").Text = opportunityName + " List"
            ' Wrapped on its own so that a failed lookup of this item does not skip the items
            ' after it.
            Try
                expbar.GetItem("act-ui: //com.act/application/menu/contact/opportunity/salesgraph").Text = opportunityName + " &Graph..."
            Catch
            End Try
            expbar.GetItem("act-ui://com.act/application/menu/contact/opportunity/pipeline").Text = opportunityName + " &Pipeline..."
            expbar.GetItem("act-ui://com.act/application/menu/tools/designlayouts/opportunity").Text = opportunityName
            expbar.GetItem("act-ui://com.act/application/menu/tools/designlayouts/opportunity").Tooltip = "Design " + opportunityName + " Layouts"
            expbar.GetItem("act-ui://com.act/application/menu/lookup/opportunities/allopportunities").Text = "&All " + opportunitiesName
            expbar.GetItem("act-ui://com.act/application/menu/lookup/opportunities").Text = opportunitiesName
            expbar.GetItem("act-ui://com.act/application/menu/view/opportunitytab").Text = opportunityName + " Tab"
            expbar.GetItem("act-ui://com.act/application/menu/report/opportunity").Text = opportunityName + " Reports"
            expbar.GetItem("act-ui://com.act/application/menu/report/opportunity/opportunitiesByRecordManagerReport").Text = opportunitiesName + " By Record &Manager"
            expbar.GetItem("act-ui://com.act/application/menu/report/opportunity/opportunitiesByContactReport").Text = opportunitiesName + " by " + contactName
            expbar.GetItem("act-ui://com.act/application/menu/report/opportunity/graph").Text = opportunityName + " &Graph..."
            ' Guarded separately, like the graph item above, so the remaining report items are
            ' still renamed if this one is absent.
            Try
                expbar.GetItem("act-ui://com.act/application/menu/contact/opportunity/salesgraph").Text = opportunityName + " &Graph..."
            Catch
            End Try
            expbar.GetItem("act-ui://com.act/application/menu/report/opportunity/pipeline").Text = opportunityName + " &Pipeline..."
            expbar.GetItem("act-ui://com.act/application/menu/report/opportunity/otherOpportunityReports").Text = "&Other " + opportunityName + " Reports..."

            ' Toolbar buttons are addressed by bar name and control key rather than through
            ' expbar. Here they get fixed texts with a trailing space, while
            ' nb_SelectedGroupChanged sets them without one.
            Me.actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection.Item("act-ui://insertnote").Text = "Note "
            Me.actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection.Item("act-ui://recordhistory").Text = "History "


            expbar.GetItem("act-ui://com.act/application/menu/help/opportunitytracking").Text = opportunitiesName
        Catch ex As Exception

        End Try
        Try
            ' Looked up on every pass rather than once at load, and the assignment rebinds
            ' nb_SelectedGroupChanged.
            nb = actApp.Controls("navbar")
            ' Only the first child control of each item in the selected group's container is
            ' passed in, and nbcontrols then recurses into its descendants.
            For icount = 0 To nb.SelectedGroup.Container.Count - 1
                nbcontrols(nb.SelectedGroup.Container.Item(icount).Controls(0))
            Next
            ' The group is looked up by the default name, not by the custom one.
            nb.Groups("Opportunities").Text = opportunitiesName
            nb.Groups("Opportunities").NavigationPaneCollapsedGroupAreaText = opportunitiesName
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Chooses the walker by view. The opportunity view gets the grid-aware walker that also
    ''' captures its tab control, and every other view uses ccontrols. One Try covers the whole
    ''' walk, so an exception in any control stops the remaining top-level controls.
    ''' </summary>
    Private Sub actApp_ViewLoaded(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.ViewLoaded
        Try
            Dim form As Form = actApp.CurrentView

            If actApp.CurrentViewName = "Act.UI.IOpportunityView" Then
                For Each c As Control In form.Controls
                    oppertunitycontrols(c)
                Next
            Else

                For Each c As Control In form.Controls
                    ccontrols(c)
                Next
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on each navigation group change. Both the tooltip and the Edit menu text go through
    ''' expbar, so if updateMenus has not yet run, the resulting exception is swallowed and the
    ''' navigation bar renaming in the same Try is skipped too.
    ''' </summary>
    Private Sub nb_SelectedGroupChanged(ByVal sender As Object, ByVal e As Navigation.GroupEventArgs) Handles nb.SelectedGroupChanged
        Try
            Me.actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection.Item("act-ui://insertnote").Text = "Note"
            Me.actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection.Item("act-ui://recordhistory").Text = "History"

            If actApp.CurrentViewName = "Act.UI.IOpportunityDetailView" Or actApp.CurrentViewName = "Act.UI.IOpportunityListView" Then
                Me.actApp.Explorer.CommandBarCollection("ACT! Toolbar").ControlCollection.Item("act-ui://new_record").ToolTip = "New " + opportunityName
                ' Assumes the Undo entry is the second sub-item of the Edit menu.
                expbar.GetItem("act-ui://com.act/application/menu/edit").SubItems(1).Text = "U&ndo Changes to " + opportunityName
            End If

            nb = actApp.Controls("navbar")
            For icount = 0 To nb.SelectedGroup.Container.Count - 1
                nbcontrols(nb.SelectedGroup.Container.Item(icount).Controls(0))
            Next
            nb.Groups("Opportunities").Text = opportunitiesName
            nb.Groups("Opportunities").NavigationPaneCollapsedGroupAreaText = opportunitiesName
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Renames one control's text and then recurses into every child. Example with "Deals"/"Deal":
    ''' "&amp;Opportunities" passes the first test and becomes "Deals", and the second test then
    ''' finds "DEAL" already present, so nothing is replaced twice.
    ''' </summary>
    Private Sub nbcontrols(ctl As Control)
        Try
            ' The test ignores case and ampersands, but Replace changes only the exact capitalised
            ' word, and ampersands are removed whenever the test passes. If the custom names equal
            ' the defaults, the test always fails and the text is untouched.
            If ctl.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITIES") And Not ctl.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                ctl.Text = ctl.Text.Replace("&", "").Replace("Opportunities", opportunitiesName)
            End If
            If ctl.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITY") And Not ctl.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not ctl.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                ctl.Text = ctl.Text.Replace("&", "").Replace("Opportunity", opportunityName)
            End If

        Catch ex As Exception

        End Try
        ' Recursion sits outside the Try, so a failure while renaming this control still lets its
        ' children be processed.
        If ctl.Controls.Count > 0 Then
            For Each c As Control In ctl.Controls
                nbcontrols(c)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walker for non-opportunity views. Picklist controls and types whose name contains
    ''' ACT.UI.DESIGNER are skipped, together with all their children.
    ''' </summary>
    Private Sub ccontrols(ctl As Control)
        If Not (TypeOf (ctl) Is Act.UI.PickList.NuPicklistControl) Then

            If Not (ctl.GetType.ToString.ToUpper.Contains("ACT.UI.DESIGNER")) Then
                Try
                    ' When the property is missing or holds Nothing, this line throws and the
                    ' Catch skips the menu renaming, but the tab and child handling below still
                    ' run.
                    If ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString <> "" Then
                        For Each mi As System.Windows.Forms.MenuItem In DirectCast(ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing), System.Windows.Forms.ContextMenu).MenuItems
                            If mi.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITIES") And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                mi.Text = mi.Text.Replace("&", "").Replace("Opportunities", opportunitiesName)
                            End If
                            If mi.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITY") And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                mi.Text = mi.Text.Replace("&", "").Replace("Opportunity", opportunityName)
                            End If
                            ' Only two menu levels are renamed, and deeper submenus keep their
                            ' text.
                            For Each mi2 As System.Windows.Forms.MenuItem In mi.MenuItems
                                If mi2.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITIES") And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                    mi2.Text = mi2.Text.Replace("&", "").Replace("Opportunities", opportunitiesName)
                                End If
                                If mi2.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITY") And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                    mi2.Text = mi2.Text.Replace("&", "").Replace("Opportunity", opportunityName)
                                End If
                            Next
                        Next
                    End If
                Catch ex As Exception

                End Try
                ' A tab page reached directly has its text renamed, and its parent becomes the
                ' watched tab control. The plural replacement applies only to the page named
                ' opportunityTab, while the singular one applies to any page.
                If TypeOf (ctl) Is TabPage Then
                    Dim tp As TabPage = ctl
                    If tp.Name = "opportunityTab" And (Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper)) Then
                        tp.Text = tp.Text.Replace("Opportunities", opportunitiesName)
                    End If
                    If Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper) Then
                        tp.Text = tp.Text.Replace("Opportunity", opportunityName)
                    End If

                    viewTabControl = tp.Parent
                End If

                ' Child tab pages are renamed, but only the selected one is walked. The others are
                ' walked by viewTabControl_SelectedIndexChanged when they are selected.
                For Each c As Control In ctl.Controls
                    If TypeOf (c) Is TabPage Then
                        Dim tp As TabPage = c
                        If Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper) Then
                            tp.Text = tp.Text.Replace("Opportunities", opportunitiesName)
                        End If
                        If Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper) Then
                            tp.Text = tp.Text.Replace("Opportunity", opportunityName)
                        End If

                        ' The empty branch is the unselected case, and CType expects each tab
                        ' page's parent to be a TabControl.
                        If Not CType(tp.Parent, TabControl).SelectedTab Is tp Then

                        Else
                            ccontrols(tp)


                        End If


                    Else
                        ccontrols(c)
                    End If
                Next
            End If

        End If
    End Sub
    ''' <summary>
    ''' Walker for the opportunity view. It matches ccontrols, but it also renames C1FlexGrid column
    ''' captions and records any TabControl it meets as the watched one.
    ''' </summary>
    Private Sub oppertunitycontrols(ctl As Control)
        If Not (TypeOf (ctl) Is Act.UI.PickList.NuPicklistControl) Then

            If Not (ctl.GetType.ToString.ToUpper.Contains("ACT.UI.DESIGNER")) Then
                Try
                    If ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing).ToString <> "" Then
                        For Each mi As System.Windows.Forms.MenuItem In DirectCast(ctl.GetType.GetProperty("ContextMenu").GetValue(ctl, Nothing), System.Windows.Forms.ContextMenu).MenuItems
                            If mi.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITIES") And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                mi.Text = mi.Text.Replace("&", "").Replace("Opportunities", opportunitiesName)
                            End If
                            If mi.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITY") And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                mi.Text = mi.Text.Replace("&", "").Replace("Opportunity", opportunityName)
                            End If
                            For Each mi2 As System.Windows.Forms.MenuItem In mi.MenuItems
                                If mi2.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITIES") And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                    mi2.Text = mi2.Text.Replace("&", "").Replace("Opportunities", opportunitiesName)
                                End If
                                If mi2.Text.ToUpper.Replace("&", "").Contains("OPPORTUNITY") And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunitiesName.ToUpper) And Not mi2.Text.ToUpper.Replace("&", "").Contains(opportunityName.ToUpper) Then
                                    mi2.Text = mi2.Text.Replace("&", "").Replace("Opportunity", opportunityName)
                                End If
                            Next
                        Next
                    End If
                Catch ex As Exception

                End Try
                If TypeOf (ctl) Is TabControl Then
                    ' Each TabControl found overwrites the previous one, so the last one reached
                    ' in the walk is the one whose tab changes are followed.
                    viewTabControl = ctl
                End If
                ' Captions are checked on the control itself and again when the grid appears as a
                ' child below, and the already-contains test makes the second pass change nothing.
                If TypeOf (ctl) Is C1.Win.C1FlexGrid.C1FlexGrid Then
                    Dim gr As C1.Win.C1FlexGrid.C1FlexGrid = ctl
                    For Each gc As C1.Win.C1FlexGrid.Column In gr.Cols
                        ' Example with "Deal"/"Deals": "Opportunity Name" has no "Opportunities",
                        ' so the second test turns it into "Deal Name", and any later pass sees
                        ' "DEAL" and leaves it.
                        If Not gc.Caption.ToUpper.Contains(opportunityName.ToUpper) And Not gc.Caption.ToUpper.Contains(opportunitiesName.ToUpper) Then
                            gc.Caption = gc.Caption.Replace("Opportunities", opportunitiesName)
                        End If
                        If Not gc.Caption.ToUpper.Contains(opportunityName.ToUpper) And Not gc.Caption.ToUpper.Contains(opportunitiesName.ToUpper) Then
                            gc.Caption = gc.Caption.Replace("Opportunity", opportunityName)
                        End If
                    Next
                End If
                If TypeOf (ctl) Is TabPage Then
                    Dim tp As TabPage = ctl
                    If Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper) Then
                        tp.Text = tp.Text.Replace("Opportunities", opportunitiesName)
                    End If
                    If Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper) Then
                        tp.Text = tp.Text.Replace("Opportunity", opportunityName)
                    End If


                End If

                For Each c As Control In ctl.Controls
                    If TypeOf (c) Is C1.Win.C1FlexGrid.C1FlexGrid Then
                        Dim gr As C1.Win.C1FlexGrid.C1FlexGrid = c
                        For Each gc As C1.Win.C1FlexGrid.Column In gr.Cols
                            If Not gc.Caption.ToUpper.Contains(opportunityName.ToUpper) And Not gc.Caption.ToUpper.Contains(opportunitiesName.ToUpper) Then
                                gc.Caption = gc.Caption.Replace("Opportunities", opportunitiesName)
                            End If
                            If Not gc.Caption.ToUpper.Contains(opportunityName.ToUpper) And Not gc.Caption.ToUpper.Contains(opportunitiesName.ToUpper) Then
                                gc.Caption = gc.Caption.Replace("Opportunity", opportunityName)
                            End If
                        Next
                    End If

                    If TypeOf (c) Is TabPage Then
                        Dim tp As TabPage = c
                        If Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper) Then
                            tp.Text = tp.Text.Replace("Opportunities", opportunitiesName)
                        End If
                        If Not tp.Text.ToUpper.Contains(opportunityName.ToUpper) And Not tp.Text.ToUpper.Contains(opportunitiesName.ToUpper) Then
                            tp.Text = tp.Text.Replace("Opportunity", opportunityName)
                        End If

                        ' Unselected pages are walked later by
                        ' viewTabControl_SelectedIndexChanged, which uses ccontrols rather than
                        ' this walker.
                        If Not CType(tp.Parent, TabControl).SelectedTab Is tp Then

                        Else
                            oppertunitycontrols(tp)


                        End If


                    Else
                        oppertunitycontrols(c)
                    End If
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Walks the newly selected page of the watched tab control with ccontrols, whichever view it
    ''' belongs to. Deferred pages are renamed on first display, and on later selections the
    ''' containment checks leave them unchanged.
    ''' </summary>
    Private Sub viewTabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles viewTabControl.SelectedIndexChanged
        ccontrols(viewTabControl.SelectedTab)
    End Sub
End Class
