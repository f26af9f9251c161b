' Part of the host stand-in (Act.UI): the host's menu bar and toolbar with their stock texts. Each
' menu item is named by its URN and nested by the URN's path.
Imports DevComponents.DotNetBar

Namespace Act.UI

    Friend Module HostMenus
        Public Const Root As String = "act-ui://com.act/application/menu/"

        ''' <summary>The menu items, parents first: path below Root | stock text.</summary>
        Private ReadOnly Items() As String = {
            "edit|&Edit", "edit/undo|&Undo", "edit/undochangestocontact|U&ndo Changes to Contact",
            "view|&View", "view/contactdetail|Contacts", "view/contactlist|Contact &List",
            "view/company|Companies", "view/companylist|Company List", "view/group|Groups",
            "view/grouplist|Group Li&st", "view/groupcompanytab|Groups/Companies Tab",
            "view/opportunitydetail|Opportunities", "view/opportunitylist|Opportunity List",
            "view/opportunitytab|Opportunity Tab",
            "lookup|&Lookup", "lookup/contact|Contact...", "lookup/allcontacts|&All Contacts",
            "lookup/ContactsByAccess|Contact by Access...", "lookup/contactactivity|Contact Activity...",
            "lookup/company|Company...", "lookup/companies|Companies", "lookup/companies/all|&All Companies",
            "lookup/saveascompany|Save &Lookup as Company", "lookup/group|Groups", "lookup/group/all|&All Groups",
            "lookup/saveasgroup|Save &Lookup as Group", "lookup/opportunities|Opportunities",
            "lookup/opportunities/allopportunities|&All Opportunities",
            "contact|Contacts", "contact/new|&New Contact", "contact/duplicate|Duplicat&e Contact...",
            "contact/relate|&Relate Contact...", "contact/delete|&Delete Contact",
            "contact/combine|Copy/Move Contact Data...", "contact/outlookcontactsync|Synchronize Contacts with &Outlook",
            "contact/googlecontactsync|Synchron&ize Contacts with Google", "contact/editcontactaccess|Edit Contact Access",
            "contact/editcontactaccess/makecontactsprivate|&Make Contact Private",
            "contact/editcontactaccess/makecontactspublic|Make Contact &Public",
            "contact/updatelinkedcontact|Update Lin&ked Contact", "contact/addsecondarycontact|New &Secondary Contact",
            "contact/phonecontact|&Phone Contact...", "contact/opportunity|Opportunities",
            "contact/opportunity/newopportunity|New Opportunity", "contact/opportunity/deleteopportunity|&Delete Opportunity",
            "contact/opportunity/pipeline|Opportunity &Pipeline...", "contact/opportunity/salesgraph|Opportunity &Graph...",
            "group|Groups", "group/newgroup|New Group", "group/newsubgroup|New Sub-Group",
            "group/addcontact|&Add/Remove Contacts...", "group/addselected|Add Selected to Group...",
            "group/move|&Move Group...", "group/convert|Conver&t to Company...",
            "group/editgroupaccess|&Edit Group Access", "group/editgroupaccess/makegroupsprivate|&Make Group Private",
            "group/editgroupaccess/makegroupspublic|Make Group &Public", "group/company|Companies",
            "group/company/newcompany|New Company", "group/company/addcontact|Add/Remove Contacts...",
            "group/company/addselected|Add Selected to Company...",
            "group/company/createcompanyfrom|Create Company &from Contact",
            "group/company/createcontactfrom|Create Contact from Company",
            "group/company/linktocompany|&Link to Company...", "group/company/unlinkfromcompany|&Unlink from Company...",
            "group/company/move|&Move Company...", "group/company/updatelinkedcontacts|Update Lin&ked Contacts",
            "company|Companies", "company/editcompanyaccess|&Edit Company Access",
            "company/editcompanyaccess/makecompanysprivate|&Make Company Private",
            "company/editcompanyaccess/makecompanyspublic|Make Company &Public",
            "opportunity|Opportunities", "opportunity/duplicate|D&uplicate Opportunity...",
            "opportunity/addremovecontacts|Add/Remove Contacts...",
            "opportunity/addremovegroupscompanies|Add/Rem&ove Groups or Companies...",
            "opportunity/editopportunityaccess|&Edit Opportunity Access",
            "opportunity/editopportunityaccess/makeopportunityprivate|&Make Opportunity Private",
            "opportunity/editopportunityaccess/makeopportunitypublic|Make Opportunity &Public",
            "report|&Reports", "report/contactReport|Contact Report", "report/contactDirectoryReport|Contact &Directory",
            "report/contactStatusReport|Contact &Status", "report/otherContactReports|Other Contact &Reports...",
            "report/company|Company Reports", "report/company/comprehensive|Company &Comprehensive",
            "report/company/directory|Company &Directory", "report/company/list|Company &List",
            "report/company/membership|Company &Membership", "report/company/summary|Company &Summary",
            "report/company/otherCompanyReports|&Other Company Reports...",
            "report/group|Group Reports", "report/group/comprehensive|Group &Comprehensive",
            "report/group/list|Group &List", "report/group/membership|Group &Membership",
            "report/group/summary|Group &Summary", "report/group/otherGroupReports|&Other Group Reports...",
            "report/opportunity|Opportunity Reports", "report/opportunity/graph|Opportunity &Graph...",
            "report/opportunity/pipeline|Opportunity &Pipeline...",
            "report/opportunity/opportunitiesByRecordManagerReport|Opportunities By Record &Manager",
            "report/opportunity/opportunitiesByContactReport|Opportunities by Contact",
            "report/opportunity/otherOpportunityReports|&Other Opportunity Reports...",
            "tools|&Tools", "tools/designlayouts|Design &Layouts", "tools/designlayouts/contact|Contact",
            "tools/designlayouts/company|Company", "tools/designlayouts/group|Group",
            "tools/designlayouts/opportunity|Opportunity", "tools/outlooksync|Outlook Synchronization",
            "tools/outlooksync/outlookcontactsync|Synchronize Contacts with Outlook",
            "help|&Help", "help/importingcontacts|&Importing Contacts", "help/companies|Companies",
            "help/groups|Groups", "help/opportunitytracking|Opportunities"}

        ''' <summary>The View menu's items and the views they open.</summary>
        Public ReadOnly Views As New Dictionary(Of String, String) From {
            {Root & "view/contactdetail", "Act.UI.IContactDetailView"}, {Root & "view/contactlist", "Act.UI.IContactListView"},
            {Root & "view/company", "Act.UI.ICompanyDetailView"}, {Root & "view/companylist", "Act.UI.ICompanyListView"},
            {Root & "view/group", "Act.UI.IGroupDetailView"}, {Root & "view/grouplist", "Act.UI.IGroupListView"},
            {Root & "view/opportunitydetail", "Act.UI.IOpportunityDetailView"},
            {Root & "view/opportunitylist", "Act.UI.IOpportunityListView"},
            {Root & "view/opportunitytab", "Act.UI.IOpportunityView"}}

        Public Function BuildMenuBar() As Bar
            Dim menuBar As New Bar With {.Name = "Connected Menus"}
            For Each line As String In Items
                Dim parts() As String = line.Split("|"c)
                Dim item As New BarItem(Root & parts(0), parts(1))
                Dim slash As Integer = parts(0).LastIndexOf("/"c)
                If slash < 0 Then
                    menuBar.Items.Add(item)
                Else
                    menuBar.GetItem(Root & parts(0).Substring(0, slash)).DropDownItems.Add(item)
                End If
            Next
            Return menuBar
        End Function

        Public Function BuildToolbar() As Bar
            Dim toolBar As New Bar With {.Name = "ACT! Toolbar"}
            toolBar.Items.Add(New BarItem("act-ui://new_record", "New") With {.Tooltip = "New Contact"})
            toolBar.Items.Add(New BarItem("act-ui://insertnote", "Note"))
            toolBar.Items.Add(New BarItem("act-ui://recordhistory", "History"))
            Return toolBar
        End Function
    End Module
End Namespace
