Imports System.Management
Imports System.Collections.Generic
Imports System.Text


''' <summary>
''' Plugs into the host CRM application: at each logon it decides whether the add-on is enabled,
''' loads custom singular and plural display names for companies, groups, contacts and opportunities
''' from text files in the workgroup's Layouts folder, and adds a NavBar Manager item to the tools
''' menu. The AfterLogon handler runs the steps in order: RegisterForm and addonenabled set the
''' shared softwareActivated flag, DisableApplication reads it together with softwareTrial, and only
''' then are the name files read or the defaults kept. Each name read may be split on "/" or "-"
''' into two names. Both names get singular and plural forms, and company and group names also get
''' lower-case forms, all through the same suffix rules. The menu item is registered under a URN
''' whose parent is found by dropping the last path segment. It is removed again in BeforeLogoff,
''' and choosing it opens the renaming utility form.
''' </summary>
Public Class getNames
    Implements Act.UI.IPlugin

    ''' <summary>
    ''' Held WithEvents so the AfterLogon and BeforeLogoff handlers below are wired to the running
    ''' host; it is set in OnLoad, and every menu and framework call goes through it.
    ''' </summary>
    Private WithEvents actApp As Act.UI.ActApplication
    ''' <summary>
    ''' Name of the command bar that holds the menus; AddMenuItem, RemoveMenuItem and MenuItemExists
    ''' all look items up in this bar only.
    ''' </summary>
    Const CONNECTED_MENUBAR As String = "Connected Menus"
    Const DISCONNECTED_MENUBAR As String = "Disconnected Menus"
    ''' <summary>
    ''' Command URN of the menu item; everything before its last slash is the parent menu's URN, as
    ''' GetParentControlURN computes.
    ''' </summary>
    Const CUSTOM_MENU_URN As String = "act-ui://com.act/application/menu/tools/navbarmanager"
    ''' <summary>
    ''' Used both as the visible menu text and as the add-on name searched for in the enabled
    ''' add-ons file.
    ''' </summary>
    Const CUSTOM_MENU_TEXT As String = "NavBar Manager"
    ''' <summary>
    ''' Handed to the renaming utility form by OpenUtility.
    ''' </summary>
    Friend Preferences As Preferences
    ''' <summary>
    ''' Same object as actApp, used as the owner window of the modal utility form.
    ''' </summary>
    Friend HostApplication As Act.UI.ActApplication
    Friend HostFramework As Act.Framework.ActFramework

    ''' <summary>
    ''' Called by the host when the plug-in loads; assigning actApp is what hooks up the logon and
    ''' logoff handlers.
    ''' </summary>
    Public Sub OnLoad(ByVal actrunning As Act.UI.ActApplication) _
        Implements Act.UI.IPlugin.OnLoad
        actApp = actrunning
        HostApplication = actrunning
    End Sub

    ''' <summary>
    ''' Nothing is released here; the menu item is taken down in BeforeLogoff instead.
    ''' </summary>
    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad
    End Sub

    ''' <summary>
    ''' Returns True only when neither softwareActivated nor softwareTrial is True, and AfterLogon
    ''' then keeps the default names and adds no menu item. It must run after RegisterForm, which
    ''' may set softwareActivated.
    ''' </summary>
    Public Function DisableApplication()
        If softwareActivated = True Then
            DisableApplication = False
        ElseIf softwareTrial = True Then
            DisableApplication = False
        Else
            DisableApplication = True
        End If
    End Function
    ''' <summary>
    ''' Runs the activation check at logon. The add-on lookup result starts as True, so the
    ''' registration check still runs if addonenabled throws. When the stored registration flag is
    ''' True and the stored version equals the installed one, the software is marked activated;
    ''' otherwise the Register dialog is shown. Any exception is swallowed so logon continues.
    ''' </summary>
    Private Sub RegisterForm()
        Try
            Dim exist2 As Boolean = True
            Try
                exist2 = addonenabled()
            Catch ex As Exception

            End Try

            If exist2 = True Then
                ' Both checks read decoded registry settings; And evaluates both sides, so
                ' versionNumber runs even when AppRegistered is False.
                If AppRegistered() And versionNumber() = Register.GetInstalledVersion() Then
                    softwareActivated = True
                Else
                    Dim regForm As New Register
                    ' Modal, so AfterLogon continues only after the user closes the dialog.
                    regForm.ShowDialog()
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks for this add-on in the enabled add-ons list for the current user and their teams, and
    ''' sets softwareActivated to match. The function's own result is False on each path, so the
    ''' flag is what changes for callers. If reading or deserializing fails, the catch returns False
    ''' and leaves softwareActivated as it was.
    ''' </summary>
    Public Function addonenabled()
        Try
            Dim enabledAddons As New Seldalin.ManageAddons.addonSettings

            ' The file is the workgroup path plus \System\EnabledAddons.txt; Chr(92) is the
            ' backslash separator.
            Dim addonsfile As String = actApp.ActFramework.SupplementalFileManager.Workgroup.Path + Chr(92) + "System" + Chr(92) + "EnabledAddons.txt"
            Dim databin As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter() 'creating the binary formatter and setting its parameters
            ' The custom binder decides which types the formatter resolves while deserializing.
            ' The stream must hold an addonSettings object, or the DirectCast throws and the catch
            ' returns False.
            databin.Binder = New InsideCOMBinder
            Dim datastream As System.IO.Stream 'Here I am reading from file
            ' FileShare.None opens the file exclusively, so if another process holds it open the
            ' open fails and control lands in the catch.
            datastream = New System.IO.FileStream(addonsfile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None) 'feeding the stream with file parameters
            enabledAddons = DirectCast(databin.Deserialize(datastream), Seldalin.ManageAddons.addonSettings) 'deserializing the file
            datastream.Close()

            Dim LoadedAddons As New Dictionary(Of String, List(Of String))

            ' IDs are compared as strings because the keys of the enabledAddons dictionary are
            ' strings holding either a user ID or a team ID.
            Dim UserID As String = actApp.ActFramework.CurrentUser.ID.ToString
            Dim lstTeamIDs As New List(Of String)
            ' Collects the ID of every team the current user belongs to, so an add-on enabled for
            ' a team counts for its members.
            For Each userTeam In actApp.ActFramework.Teams.GetUsersTeams(actApp.ActFramework.CurrentUser)
                lstTeamIDs.Add(userTeam.ID.ToString)
            Next

            ' Scans every entry. An entry matches when its key is the user's ID or one of their
            ' team IDs and its list of add-on names contains CUSTOM_MENU_TEXT exactly, with case
            ' counted. The first match sets the flag and exits at once.
            For Each addonEntry In enabledAddons.enabledAddons
                If addonEntry.Key = UserID Then
                    For Each addon In addonEntry.Value
                        If addon = CUSTOM_MENU_TEXT Then
                            softwareActivated = True
                            ' False here does not mean disabled; the flag set just above carries
                            ' the outcome.
                            addonenabled = False
                            Exit Function
                        End If
                    Next
                End If
                ' Team keys are checked even when the user key matched without this add-on, so a
                ' team entry can still enable it.
                For Each team In lstTeamIDs
                    If addonEntry.Key = team Then
                        For Each addon In addonEntry.Value
                            If addon = CUSTOM_MENU_TEXT Then
                                softwareActivated = True
                                addonenabled = False
                                Exit Function
                            End If
                        Next
                    End If
                Next
            Next
            ' No entry enabled the add-on, so activation is explicitly cleared.
            softwareActivated = False
            addonenabled = False
        Catch ex As Exception
            addonenabled = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the RG setting, decodes it and converts the text to Boolean, so the decoded value must
    ''' be a Boolean string such as True or False. The GetSetting default False fails Base64
    ''' decoding and so also yields False. Other text makes the conversion throw, which
    ''' RegisterForm's catch absorbs.
    ''' </summary>
    Private Function AppRegistered() As Boolean
        Dim answer As Boolean
        answer = DecryptString(GetSetting(companyCode, productCode, "RG", False))
        Return answer
    End Function
    ''' <summary>
    ''' Reads the VN setting, decodes it and parses it as an integer. A missing setting, a failed
    ''' decode or non-numeric text all give 0, and RegisterForm compares that with the installed
    ''' version.
    ''' </summary>
    Private Function versionNumber() As Integer
        Dim stringNum As String
        Dim answer As Integer
        Try
            stringNum = DecryptString(GetSetting(companyCode, productCode, "VN", False))
            answer = CInt(stringNum)
        Catch ex As Exception
            answer = 0
        End Try
        Return answer
    End Function
    ''' <summary>
    ''' Base64-decodes the text and reads the bytes as ASCII. Input that is not valid Base64 is
    ''' caught, and the function returns False, which becomes the string "False" because the result
    ''' is typed String.
    ''' </summary>
    Private Function DecryptString(ByVal encrString As String) As String
        Dim Buffer() As Byte
        Try
            Buffer = Convert.FromBase64String(encrString)
            DecryptString = System.Text.Encoding.ASCII.GetString(Buffer)
        Catch ex As Exception
            DecryptString = False
        End Try
    End Function
    ''' <summary>
    ''' Runs once per logon. RegisterForm may set softwareActivated, DisableApplication reads it,
    ''' and only an enabled add-on reads the custom name files and adds the menu item. A read error
    ''' in a name file is rethrown out of this handler, and then the menu item is not added.
    ''' </summary>
    Private Sub actApp_AfterLogon(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.AfterLogon
        RegisterForm()
        If DisableApplication() = True Then
            ' Disabled: every display name falls back to the built-in English word and no files
            ' are read.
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
        Else

            ' Name files live in the Layouts folder under the workgroup path; the folder is
            ' created when it is missing.
            dbLocation = actApp.ActFramework.SupplementalFileManager.Workgroup.Path + "\Layouts\"

            If System.IO.Directory.Exists(dbLocation) = False Then
                IO.Directory.CreateDirectory(dbLocation)
            End If

            'Read the company name or names if there are 2

            Try
                ' The whole file becomes the company label, and a missing file gives the default
                ' Company. The file may hold two labels joined by / or -.
                Dim FILE_NAME As String = dbLocation + "companies.txt"
                If IO.File.Exists(FILE_NAME) = True Then
                    Dim objReader As New IO.StreamReader(FILE_NAME)
                    companyName = objReader.ReadToEnd
                    objReader.Close()
                Else
                    companyName = "Company"
                End If
            Catch ex As Exception
                Throw ex
            End Try

            ' A slash takes precedence over a hyphen. Only the first two parts of the split are
            ' used, so A/B/C keeps A and B. A slash with nothing after it gives an empty second
            ' part, which takes the add-s branch and becomes the plural s.
            If companyName.Contains("/") = True Then
                Dim nameParts() As String = companyName.Split("/")
                companyName = nameParts(0)
                companyName2 = nameParts(1)
                ' Second name forms. A trailing y becomes ies in the plural and the singular
                ' stays, e.g. Agency gives Agencies and agency.
                If Right(companyName2, 1) = "y" Then
                    companiesName2 = companyName2.TrimEnd("y") + "ies"
                    companysmallName2 = companyName2.ToLower
                ElseIf Right(companyName2, 1) = "s" And Right(companyName2, 3) <> "ies" Then
                    companiesName2 = companyName2
                    companysmallName2 = companyName2.TrimEnd("s").ToLower
                    companyName2 = companyName2.TrimEnd("s")
                ElseIf Right(companyName2, 1) <> "s" Then
                    companiesName2 = companyName2 + "s"
                    companysmallName2 = companyName2.ToLower
                ElseIf Right(companyName2, 3) = "ies" Then
                    companiesName2 = companyName2
                    companysmallName2 = companyName2.TrimEnd("i"c, "e"c, "s"c).ToLower + "y"
                    companyName2 = companyName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                ' First name forms, now joined with the second. E.g. Company/Account gives
                ' companyName Company/Account, companiesName Companies/Accounts and
                ' companysmallName company(s)/account.
                If Right(companyName, 1) = "y" Then
                    companiesName = companyName.TrimEnd("y") + "ies/" + companiesName2
                    companysmallName = companyName.ToLower + "(s)/" + companysmallName2
                    companyName = companyName + "/" + companyName2
                ElseIf Right(companyName, 1) = "s" And Right(companyName, 3) <> "ies" Then
                    companiesName = companyName + "/" + companiesName2
                    companysmallName = companyName.TrimEnd("s").ToLower + "(s)/" + companysmallName2
                    companyName = companyName.TrimEnd("s") + "/" + companyName2
                ElseIf Right(companyName, 1) <> "s" Then
                    companiesName = companyName + "s/" + companiesName2
                    companysmallName = companyName.ToLower + "(s)/" + companysmallName2
                    companyName = companyName + "/" + companyName2
                ElseIf Right(companyName, 3) = "ies" Then
                    companiesName = companyName + "/" + companiesName2
                    companysmallName = companyName.TrimEnd("i"c, "e"c, "s"c).ToLower + "y(s)/" + companysmallName2
                    companyName = companyName.TrimEnd("i"c, "e"c, "s"c) + "y/" + companyName2
                End If

            ElseIf companyName.Contains("-") = True Then
                ' Same rules as the slash case, with the hyphen kept as the joiner in every
                ' combined form.
                Dim nameParts() As String = companyName.Split("-")
                companyName = nameParts(0)
                companyName2 = nameParts(1)
                ' Second part forms, derived as in the slash case.
                If Right(companyName2, 1) = "y" Then
                    companiesName2 = companyName2.TrimEnd("y") + "ies"
                    companysmallName2 = companyName2.ToLower
                ElseIf Right(companyName2, 1) = "s" And Right(companyName2, 3) <> "ies" Then
                    companiesName2 = companyName2
                    companysmallName2 = companyName2.TrimEnd("s").ToLower
                    companyName2 = companyName2.TrimEnd("s")
                ElseIf Right(companyName2, 1) <> "s" Then
                    companiesName2 = companyName2 + "s"
                    companysmallName2 = companyName2.ToLower
                ElseIf Right(companyName2, 3) = "ies" Then
                    companiesName2 = companyName2
                    companysmallName2 = companyName2.TrimEnd("i"c, "e"c, "s"c).ToLower + "y"
                    companyName2 = companyName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                ' E.g. Company-Account gives Companies-Accounts, company(s)-account and
                ' Company-Account.
                If Right(companyName, 1) = "y" Then
                    companiesName = companyName.TrimEnd("y") + "ies-" + companiesName2
                    companysmallName = companyName.ToLower + "(s)-" + companysmallName2
                    companyName = companyName + "-" + companyName2
                ElseIf Right(companyName, 1) = "s" And Right(companyName, 3) <> "ies" Then
                    companiesName = companyName + "-" + companiesName2
                    companysmallName = companyName.TrimEnd("s").ToLower + "(s)-" + companysmallName2
                    companyName = companyName.TrimEnd("s") + "-" + companyName2
                ElseIf Right(companyName, 1) <> "s" Then
                    companiesName = companyName + "s-" + companiesName2
                    companysmallName = companyName.ToLower + "(s)-" + companysmallName2
                    companyName = companyName + "-" + companyName2
                ElseIf Right(companyName, 3) = "ies" Then
                    companiesName = companyName + "-" + companiesName2
                    companysmallName = companyName.TrimEnd("i"c, "e"c, "s"c).ToLower + "y(s)-" + companysmallName2
                    companyName = companyName.TrimEnd("i"c, "e"c, "s"c) + "y-" + companyName2
                End If

            ElseIf Right(companyName, 1) = "y" Then
                ' Single name with no second part, so only the plain singular, plural and
                ' lower-case forms are set; the default Company gives Companies and company.
                companiesName = companyName.TrimEnd("y") + "ies"
                companysmallName = companyName.ToLower
            ElseIf Right(companyName, 1) = "s" And Right(companyName, 3) <> "ies" Then
                ' E.g. Accounts gives plural Accounts and singular Account.
                companiesName = companyName
                companysmallName = companyName.TrimEnd("s").ToLower
                companyName = companyName.TrimEnd("s")
            ElseIf Right(companyName, 1) <> "s" Then
                companiesName = companyName + "s"
                companysmallName = companyName.ToLower
            ElseIf Right(companyName, 3) = "ies" Then
                ' E.g. Agencies gives Agency and agency.
                companiesName = companyName
                companysmallName = companyName.TrimEnd("i"c, "e"c, "s"c).ToLower + "y"
                companyName = companyName.TrimEnd("i"c, "e"c, "s"c) + "y"
            End If

            'Read the group name or names if there are 2

            Try
                ' Group labels follow the company rules exactly, with groupSmallName as the
                ' lower-case form; the default is Group.
                Dim FILE_NAME As String = dbLocation + "groups.txt"
                If IO.File.Exists(FILE_NAME) = True Then
                    Dim objReader As New IO.StreamReader(FILE_NAME)
                    groupName = objReader.ReadToEnd
                    objReader.Close()
                Else
                    groupName = "Group"
                End If
            Catch ex As Exception
                Throw ex
            End Try

            ' E.g. Team/Division gives groupsName Teams/Divisions, groupSmallName team(s)/division
            ' and groupName Team/Division.
            If groupName.Contains("/") = True Then
                Dim nameParts() As String = groupName.Split("/")
                groupName = nameParts(0)
                groupName2 = nameParts(1)

                ' Second part: y becomes ies, a plain s ending is treated as plural, other endings
                ' get s, and ies endings are singularized to y.
                If Right(groupName2, 1) = "y" Then
                    groupsName2 = groupName2.TrimEnd("y") + "ies"
                    groupSmallName2 = groupName2.ToLower
                ElseIf Right(groupName2, 1) = "s" And Right(groupName2, 3) <> "ies" Then
                    groupsName2 = groupName2
                    groupSmallName2 = groupName2.TrimEnd("s").ToLower
                    groupName2 = groupName2.TrimEnd("s")
                ElseIf Right(groupName2, 1) <> "s" Then
                    groupsName2 = groupName2 + "s"
                    groupSmallName2 = groupName2.ToLower
                ElseIf Right(groupName2, 3) = "ies" Then
                    groupsName2 = groupName2
                    groupSmallName2 = groupName2.TrimEnd("i"c, "e"c, "s"c).ToLower + "y"
                    groupName2 = groupName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                ' Combines the first part's forms with the second part's, joined by /.
                If Right(groupName, 1) = "y" Then
                    groupsName = groupName.TrimEnd("y") + "ies/" + groupsName2
                    groupSmallName = groupName.ToLower + "(s)/" + groupSmallName2
                    groupName = groupName + "/" + groupName2
                ElseIf Right(groupName, 1) = "s" And Right(groupName, 3) <> "ies" Then
                    groupsName = groupName + "/" + groupsName2
                    groupSmallName = groupName.TrimEnd("s").ToLower + "(s)/" + groupSmallName2
                    groupName = groupName.TrimEnd("s") + "/" + groupName2
                ElseIf Right(groupName, 1) <> "s" Then
                    groupsName = groupName + "s/" + groupsName2
                    groupSmallName = groupName.ToLower + "(s)/" + groupSmallName2
                    groupName = groupName + "/" + groupName2
                ElseIf Right(groupName, 3) = "ies" Then
                    groupsName = groupName + "/" + groupsName2
                    groupSmallName = groupName.TrimEnd("i"c, "e"c, "s"c).ToLower + "y(s)/" + groupSmallName2
                    groupName = groupName.TrimEnd("i"c, "e"c, "s"c) + "y/" + groupName2
                End If

            ElseIf groupName.Contains("-") = True Then
                ' Hyphen-joined pair, handled like the slash case with - as the joiner.
                Dim nameParts() As String = groupName.Split("-")
                groupName = nameParts(0)
                groupName2 = nameParts(1)

                If Right(groupName2, 1) = "y" Then
                    groupsName2 = groupName2.TrimEnd("y") + "ies"
                    groupSmallName2 = groupName2.ToLower
                ElseIf Right(groupName2, 1) = "s" And Right(groupName2, 3) <> "ies" Then
                    groupsName2 = groupName2
                    groupSmallName2 = groupName2.TrimEnd("s").ToLower
                    groupName2 = groupName2.TrimEnd("s")
                ElseIf Right(groupName2, 1) <> "s" Then
                    groupsName2 = groupName2 + "s"
                    groupSmallName2 = groupName2.ToLower
                ElseIf Right(groupName2, 3) = "ies" Then
                    groupsName2 = groupName2
                    groupSmallName2 = groupName2.TrimEnd("i"c, "e"c, "s"c).ToLower + "y"
                    groupName2 = groupName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                ' E.g. Region-Area gives Regions-Areas, region(s)-area and Region-Area.
                If Right(groupName, 1) = "y" Then
                    groupsName = groupName.TrimEnd("y") + "ies-" + groupsName2
                    groupSmallName = groupName.ToLower + "(s)-" + groupSmallName2
                    groupName = groupName + "-" + groupName2
                ElseIf Right(groupName, 1) = "s" And Right(groupName, 3) <> "ies" Then
                    groupsName = groupName + "-" + groupsName2
                    groupSmallName = groupName.TrimEnd("s").ToLower + "(s)-" + groupSmallName2
                    groupName = groupName.TrimEnd("s") + "-" + groupName2
                ElseIf Right(groupName, 1) <> "s" Then
                    groupsName = groupName + "s-" + groupsName2
                    groupSmallName = groupName.ToLower + "(s)-" + groupSmallName2
                    groupName = groupName + "-" + groupName2
                ElseIf Right(groupName, 3) = "ies" Then
                    groupsName = groupName + "-" + groupsName2
                    groupSmallName = groupName.TrimEnd("i"c, "e"c, "s"c).ToLower + "y(s)-" + groupSmallName2
                    groupName = groupName.TrimEnd("i"c, "e"c, "s"c) + "y-" + groupName2
                End If

            ElseIf Right(groupName, 1) = "y" Then
                ' Single group name; the default Group gives Groups and group.
                groupsName = groupName.TrimEnd("y") + "ies"
                groupSmallName = groupName.ToLower
            ElseIf Right(groupName, 1) = "s" And Right(groupName, 3) <> "ies" Then
                groupsName = groupName
                groupSmallName = groupName.TrimEnd("s").ToLower
                groupName = groupName.TrimEnd("s")
            ElseIf Right(groupName, 1) <> "s" Then
                ' The lower-case form is set before the plural; the order does not matter because
                ' neither assignment changes groupName.
                groupSmallName = groupName.ToLower
                groupsName = groupName + "s"
            ElseIf Right(groupName, 3) = "ies" Then
                groupsName = groupName
                groupSmallName = groupName.TrimEnd("i"c, "e"c, "s"c).ToLower + "y"
                groupName = groupName.TrimEnd("i"c, "e"c, "s"c) + "y"
            End If


            'Read the "Contact" name or names if there are 2

            Try
                ' Contact labels use the same splitting and suffix rules but set only singular and
                ' plural forms, with no lower-case field.
                Dim FILE_NAME As String = dbLocation + "contacts.txt"
                If IO.File.Exists(FILE_NAME) = True Then
                    Dim objReader As New IO.StreamReader(FILE_NAME)
                    contactName = objReader.ReadToEnd
                    objReader.Close()
                Else
                    contactName = "Contact"
                End If
            Catch ex As Exception
                Throw ex
            End Try

            ' E.g. Person/Lead gives contactsName Persons/Leads and contactName Person/Lead.
            If contactName.Contains("/") = True Then
                Dim nameParts() As String = contactName.Split("/")
                contactName = nameParts(0)
                contactName2 = nameParts(1)

                ' Second part: y becomes ies, a plain s ending is taken as plural, others get s,
                ' and ies endings are singularized.
                If Right(contactName2, 1) = "y" Then
                    contactsName2 = contactName2.TrimEnd("y") + "ies"

                ElseIf Right(contactName2, 1) = "s" And Right(contactName2, 3) <> "ies" Then
                    contactsName2 = contactName2
                    contactName2 = contactName2.TrimEnd("s")
                ElseIf Right(contactName2, 1) <> "s" Then
                    contactsName2 = contactName2 + "s"
                ElseIf Right(contactName2, 3) = "ies" Then
                    contactsName2 = contactName2
                    contactName2 = contactName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                ' Combines the first and second parts with /.
                If Right(contactName, 1) = "y" Then
                    contactsName = contactName.TrimEnd("y") + "ies/" + contactsName2
                    contactName = contactName + "/" + contactName2
                ElseIf Right(contactName, 1) = "s" And Right(contactName, 3) <> "ies" Then
                    contactsName = contactName + "/" + contactsName2
                    contactName = contactName.TrimEnd("s") + "/" + contactName2
                ElseIf Right(contactName, 1) <> "s" Then
                    contactsName = contactName + "s/" + contactsName2
                    contactName = contactName + "/" + contactName2
                ElseIf Right(contactName, 3) = "ies" Then
                    contactsName = contactName + "/" + contactsName2
                    contactName = contactName.TrimEnd("i"c, "e"c, "s"c) + "y/" + contactName2
                End If

            ElseIf contactName.Contains("-") = True Then
                ' Hyphen-joined contact pair, with the same rules and - as the joiner.
                Dim nameParts() As String = contactName.Split("-")
                contactName = nameParts(0)
                contactName2 = nameParts(1)


                If Right(contactName2, 1) = "y" Then
                    contactsName2 = contactName2.TrimEnd("y") + "ies"

                ElseIf Right(contactName2, 1) = "s" And Right(contactName2, 3) <> "ies" Then
                    contactsName2 = contactName2
                    contactName2 = contactName2.TrimEnd("s")
                ElseIf Right(contactName2, 1) <> "s" Then
                    contactsName2 = contactName2 + "s"
                ElseIf Right(contactName2, 3) = "ies" Then
                    contactsName2 = contactName2
                    contactName2 = contactName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                ' E.g. Customer-Prospects gives Customers-Prospects and Customer-Prospect.
                If Right(contactName, 1) = "y" Then
                    contactsName = contactName.TrimEnd("y") + "ies-" + contactsName2
                    contactName = contactName + "-" + contactName2
                ElseIf Right(contactName, 1) = "s" And Right(contactName, 3) <> "ies" Then
                    contactsName = contactName + "-" + contactsName2
                    contactName = contactName.TrimEnd("s") + "-" + contactName2
                ElseIf Right(contactName, 1) <> "s" Then
                    contactsName = contactName + "s-" + contactsName2
                    contactName = contactName + "-" + contactName2
                ElseIf Right(contactName, 3) = "ies" Then
                    contactsName = contactName + "-" + contactsName2
                    contactName = contactName.TrimEnd("i"c, "e"c, "s"c) + "y-" + contactName2
                End If

            ElseIf Right(contactName, 1) = "y" Then
                ' Single contact name; the default Contact gives Contacts.
                contactsName = contactName.TrimEnd("y") + "ies"
            ElseIf Right(contactName, 1) = "s" And Right(contactName, 3) <> "ies" Then
                contactsName = contactName
                contactName = contactName.TrimEnd("s")
            ElseIf Right(contactName, 1) <> "s" Then
                contactsName = contactName + "s"
            ElseIf Right(contactName, 3) = "ies" Then
                contactsName = contactName
                contactName = contactName.TrimEnd("i"c, "e"c, "s"c) + "y"
            End If


            'Read the "Opportunity" name or names if there are 2

            Try
                ' Opportunity labels follow the same splitting and suffix rules as contacts, again
                ' without a lower-case form; the default is Opportunity.
                Dim FILE_NAME As String = dbLocation + "opportunities.txt"
                If IO.File.Exists(FILE_NAME) = True Then
                    Dim objReader As New IO.StreamReader(FILE_NAME)
                    opportunityName = objReader.ReadToEnd
                    objReader.Close()
                Else
                    opportunityName = "Opportunity"
                End If
            Catch ex As Exception
                Throw ex
            End Try


            ' E.g. Opportunity/Deal gives opportunitiesName Opportunities/Deals and
            ' opportunityName Opportunity/Deal.
            If opportunityName.Contains("/") = True Then
                Dim nameParts() As String = opportunityName.Split("/")
                opportunityName = nameParts(0)
                opportunityName2 = nameParts(1)

                ' Second part: y becomes ies, a plain s ending is taken as plural, others get s,
                ' and ies endings are singularized.
                If Right(opportunityName2, 1) = "y" Then
                    opportunitiesName2 = opportunityName2.TrimEnd("y") + "ies"

                ElseIf Right(opportunityName2, 1) = "s" And Right(opportunityName2, 3) <> "ies" Then
                    opportunitiesName2 = opportunityName2
                    opportunityName2 = opportunityName2.TrimEnd("s")
                ElseIf Right(opportunityName2, 1) <> "s" Then
                    opportunitiesName2 = opportunityName2 + "s"
                ElseIf Right(opportunityName2, 3) = "ies" Then
                    opportunitiesName2 = opportunityName2
                    opportunityName2 = opportunityName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                If Right(opportunityName, 1) = "y" Then
                    opportunitiesName = opportunityName.TrimEnd("y") + "ies/" + opportunitiesName2
                    opportunityName = opportunityName + "/" + opportunityName2
                ElseIf Right(opportunityName, 1) = "s" And Right(opportunityName, 3) <> "ies" Then
                    opportunitiesName = opportunityName + "/" + opportunitiesName2
                    opportunityName = opportunityName.TrimEnd("s") + "/" + opportunityName2
                ElseIf Right(opportunityName, 1) <> "s" Then
                    opportunitiesName = opportunityName + "s/" + opportunitiesName2
                    opportunityName = opportunityName + "/" + opportunityName2
                ElseIf Right(opportunityName, 3) = "ies" Then
                    opportunitiesName = opportunityName + "/" + opportunitiesName2
                    opportunityName = opportunityName.TrimEnd("i"c, "e"c, "s"c) + "y/" + opportunityName2
                End If

            ElseIf opportunityName.Contains("-") = True Then
                ' Hyphen variant of the pair handling.
                Dim nameParts() As String = opportunityName.Split("-")
                opportunityName = nameParts(0)
                opportunityName2 = nameParts(1)

                If Right(opportunityName2, 1) = "y" Then
                    opportunitiesName2 = opportunityName2.TrimEnd("y") + "ies"

                ElseIf Right(opportunityName2, 1) = "s" And Right(opportunityName2, 3) <> "ies" Then
                    opportunitiesName2 = opportunityName2
                    opportunityName2 = opportunityName2.TrimEnd("s")
                ElseIf Right(opportunityName2, 1) <> "s" Then
                    opportunitiesName2 = opportunityName2 + "s"
                ElseIf Right(opportunityName2, 3) = "ies" Then
                    opportunitiesName2 = opportunityName2
                    opportunityName2 = opportunityName2.TrimEnd("i"c, "e"c, "s"c) + "y"
                End If

                ' E.g. Deals-Opportunity gives Deals-Opportunities and Deal-Opportunity.
                If Right(opportunityName, 1) = "y" Then
                    opportunitiesName = opportunityName.TrimEnd("y") + "ies-" + opportunitiesName2
                    opportunityName = opportunityName + "-" + opportunityName2
                ElseIf Right(opportunityName, 1) = "s" And Right(opportunityName, 3) <> "ies" Then
                    opportunitiesName = opportunityName + "-" + opportunitiesName2
                    opportunityName = opportunityName.TrimEnd("s") + "-" + opportunityName2
                ElseIf Right(opportunityName, 1) <> "s" Then
                    opportunitiesName = opportunityName + "s-" + opportunitiesName2
                    opportunityName = opportunityName + "-" + opportunityName2
                ElseIf Right(opportunityName, 3) = "ies" Then
                    opportunitiesName = opportunityName + "-" + opportunitiesName2
                    opportunityName = opportunityName.TrimEnd("i"c, "e"c, "s"c) + "y-" + opportunityName2
                End If

            ElseIf Right(opportunityName, 1) = "y" Then
                ' Single opportunity name; the default gives Opportunities.
                opportunitiesName = opportunityName.TrimEnd("y") + "ies"
            ElseIf Right(opportunityName, 1) = "s" And Right(opportunityName, 3) <> "ies" Then
                opportunitiesName = opportunityName
                opportunityName = opportunityName.TrimEnd("s")
            ElseIf Right(opportunityName, 1) <> "s" Then
                opportunitiesName = opportunityName + "s"
            ElseIf Right(opportunityName, 3) = "ies" Then
                opportunitiesName = opportunityName
                opportunityName = opportunityName.TrimEnd("i"c, "e"c, "s"c) + "y"
            End If

            ' Reached only after all four name files were read; a menu failure is ignored so logon
            ' still completes.
            Try
                AddMenuItem(CUSTOM_MENU_URN, CUSTOM_MENU_TEXT, AddressOf OpenUtility)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs before the user logs off. It removes the menu item and revokes its command so the next
    ''' logon's AddMenuItem starts from a clean menu; errors are ignored.
    ''' </summary>
    Private Sub ActApp_BeforeLogoff(ByVal sender As Object, ByVal e As System.EventArgs) Handles actApp.BeforeLogoff
        Try
            RemoveMenuItem(CUSTOM_MENU_URN)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Command handler for the menu item. It shows the renaming utility modally, owned by the host
    ''' window, and disposes it after it closes; errors are swallowed.
    ''' </summary>
    Public Sub OpenUtility()
        Try
            Dim renamingUtility As New frmRenamingUtility(Preferences)
            renamingUtility.ShowDialog(HostApplication)
            renamingUtility.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds a menu item to its parent menu
    ''' </summary>
    ''' <param name="urn"></param>
    ''' <param name="text"></param>
    ''' <param name="Handler"></param>
    ''' <remarks></remarks>
    Private Sub AddMenuItem(ByVal urn As String, _
                           ByVal text As String, _
                           ByVal Handler As Act.UI.CommandHandler)
        Try
            ' Removing an existing item first keeps repeated logons from adding a duplicate entry.
            If MenuItemExists(urn) = True Then RemoveMenuItem(urn)

            ' The parent is looked up by URN in the connected menu bar; for a URN a/b/c the parent
            ' is a/b.
            Dim parent As Act.UI.Core.CommandBarControl = _
            actApp.Explorer.CommandBarCollection(CONNECTED_MENUBAR). _
            ControlCollection.Item(GetParentControlURN(urn))

            Dim menuItem As Act.UI.Core.CommandBarButton = _
            New Act.UI.Core.CommandBarButton( _
                text, _
                text, _
                Nothing, _
                urn, _
                Nothing, _
                Nothing)
            ' Text only, with a separator drawn next to the item.
            menuItem.DisplayStyle = Act.UI.Core.CommandBarControl.ItemDisplayStyle.TextOnly
            menuItem.HasSeparator = True

            ' Binds the URN to the handler so clicking the button calls it; the command is
            ' registered before the button is added to the menu.
            actApp.RegisterCommand(urn, Handler, Act.UI.RegisterType.Default)

            parent.AddSubItem(menuItem)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Remove the menu item from its parent menu 
    ''' </summary>
    ''' <param name="urn"></param>
    ''' <remarks></remarks>
    Private Sub RemoveMenuItem(ByVal urn As String)
        Try

            ' The command is revoked first, so the handler is unbound even if the item lookup or
            ' removal below throws.
            actApp.RevokeCommand(urn)

            'get a reference to the menu item
            Dim menuItem As Act.UI.Core.CommandBarControl = _
            actApp.Explorer.CommandBarCollection(CONNECTED_MENUBAR). _
            ControlCollection.Item(urn)

            'get a reference to the parent menu and removes the item
            actApp.Explorer.CommandBarCollection(CONNECTED_MENUBAR). _
            ControlCollection.Item(GetParentControlURN(urn)).RemoveSubItem(menuItem)

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' True when the connected menu bar already holds a control with this URN.
    ''' </summary>
    Private Function MenuItemExists(ByVal urn As String) As Boolean

        Return actApp.Explorer.CommandBarCollection(CONNECTED_MENUBAR). _
        ControlCollection.Item(urn) IsNot Nothing
    End Function

    ''' <summary>
    ''' Drops the last /segment, so a/b/c returns a/b. A URN with no slash makes LastIndexOf return
    ''' -1 and Substring throw, and the Try blocks in AddMenuItem and RemoveMenuItem absorb that.
    ''' </summary>
    Private Function GetParentControlURN(ByVal urn As String) As String

        Return urn.Substring(0, urn.LastIndexOf("/"))
    End Function
End Class
