Public Class AddonTests

    ''' <summary>
    ''' The grant and the companies layout file are written before Logon, because the asserts expect
    ''' both to be read while logging on.
    ''' </summary>
    Private Shared Sub LogonWith(ByVal host As Host, ByVal companies As String)
        host.Grant(host.App.ActFramework.CurrentUser.ID)
        host.Layout("companies", companies)
        host.App.Logon()
    End Sub

    <Fact>
    Public Sub GrantForTheUserReadsTheNamesAndAddsTheMenuItem()
        Using host As New Host(New getNames())
            LogonWith(host, "Account")
            ' "Account" gives the plural by adding "s" and the small form by lower-casing. There
            ' is no groups.txt, so the group names are expected at their stock forms even if an
            ' earlier test changed those fields.
            Assert.Equal({"Account", "Accounts", "account"}, {companyName, companiesName, companysmallName})
            Assert.Equal({"Group", "Groups", "group"}, {groupName, groupsName, groupSmallName})
            Assert.Equal("NavBar Manager", host.MenuItem("tools/navbarmanager").Text)
        End Using
    End Sub

    <Fact>
    Public Sub GrantForOneOfTheUsersTeamsIsEnough()
        Using host As New Host(New getNames())
            ' Only the ID of the user's first team is granted, not the user's own ID, and that
            ' alone must enable the add-on.
            host.Grant(host.App.ActFramework.Teams.GetUsersTeams(host.App.ActFramework.CurrentUser)(0).ID)
            host.Layout("contacts", "Client")
            host.App.Logon()
            Assert.Equal({"Client", "Clients"}, {contactName, contactsName})
            Assert.NotNull(host.MenuItem("tools/navbarmanager"))
        End Using
    End Sub

    ''' <summary>
    ''' Each row gives the typed text and then the expected singular, plural and small forms. A
    ''' typed plural such as "Categories" is reduced to "Category". With a "/" or "-" separator,
    ''' each part is pluralized, and the small form gets "(s)" after the first part only.
    ''' </summary>
    <Theory>
    <InlineData("Client/Customer", "Client/Customer", "Clients/Customers", "client(s)/customer")>
    <InlineData("Client-Customer", "Client-Customer", "Clients-Customers", "client(s)-customer")>
    <InlineData("Accounts", "Account", "Accounts", "account")>
    <InlineData("Categories", "Category", "Categories", "category")>
    <InlineData("Agency", "Agency", "Agencies", "agency")>
    Public Sub NamesAreTurnedIntoTheirForms(ByVal typed As String, ByVal singular As String, ByVal plural As String, ByVal small As String)
        Using host As New Host(New getNames())
            LogonWith(host, typed)
            Assert.Equal({singular, plural, small}, {companyName, companiesName, companysmallName})
        End Using
    End Sub

    ''' <summary>
    ''' Clicks Tools > NavBar Manager, fills the dialog, clicks OK (or, with escape, sends it the
    ''' Escape key as a WM_KEYDOWN message), and gives the captions of the message boxes.
    ''' </summary>
    Private Shared Function UseDialog(ByVal host As Host, ByVal fill As Action(Of frmRenamingUtility), Optional ByVal escape As Boolean = False) As List(Of String)
        Dim captions As New List(Of String)
        Modal.Answer(Sub() host.MenuItem("tools/navbarmanager").PerformClick(),
            Sub(form)
                ' Modal.Answer hands each modal form to this callback once. The dialog is filled
                ' and then closed here, and any other modal form is treated as a message box.
                If TypeOf form Is frmRenamingUtility Then
                    Assert.Same(host.App, form.Owner)
                    fill(DirectCast(form, frmRenamingUtility))
                    If escape Then
                        ' &H100 is WM_KEYDOWN. Sending it through PreProcessMessage goes through
                        ' the form's own dialog-key handling instead of closing the form directly.
                        form.PreProcessMessage(Message.Create(form.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))
                    Else
                        DirectCast(form, frmRenamingUtility).OKButton.PerformClick()
                    End If
                Else
                    ' Closing the box ends its modal loop, so the click and Modal.Answer can
                    ' return.
                    captions.Add(form.Text)
                    form.Close()
                End If
            End Sub)
        Return captions
    End Function

    <Fact>
    Public Sub NavBarManagerDialogWritesTheChosenTablesFile()
        Using host As New Host(New getNames())
            LogonWith(host, "Account")
            Dim shown As frmRenamingUtility = Nothing
            Dim captions As List(Of String) = UseDialog(host, Sub(dialog)
                                                                  shown = dialog
                                                                  dialog.ComboBox1.SelectedItem = "Groups"
                                                                  ' The name is typed in lower case; the file check
                                                                  ' below expects it saved with a capital first
                                                                  ' letter.
                                                                  dialog.groupTextBox.Text = "oompa"
                                                              End Sub)
            ' OK is expected to bring up exactly one "Restart Needed" box and to dispose the
            ' dialog.
            Assert.Equal({"Restart Needed"}, captions)
            Assert.True(shown.IsDisposed)
            Assert.Equal("Oompa", File.ReadAllText(Path.Combine(host.Workgroup, "Layouts", "groups.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub NavBarManagerDialogWarnsOnABlankNameAndWritesNothing()
        Using host As New Host(New getNames())
            LogonWith(host, "Account")
            ' A blank contact name must give one "Invalid Value" box and write no contacts.txt.
            Assert.Equal({"Invalid Value"}, UseDialog(host, Sub(dialog) dialog.contactTextBox.Text = ""))
            Assert.False(File.Exists(Path.Combine(host.Workgroup, "Layouts", "contacts.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub EscapeClosesTheDialogWithoutWritingTheName()
        Using host As New Host(New getNames())
            LogonWith(host, "Account")
            ' Escape must close the dialog with no box and no contacts.txt, even though a name was
            ' typed.
            Assert.Empty(UseDialog(host, Sub(dialog) dialog.contactTextBox.Text = "Client", escape:=True))
            Assert.False(File.Exists(Path.Combine(host.Workgroup, "Layouts", "contacts.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub LogoffRemovesTheMenuItem()
        Using host As New Host(New getNames())
            LogonWith(host, "Account")
            ' The Tools menu is taken before Close so that the same menu object can be checked
            ' after logoff.
            Dim tools As ToolStripMenuItem = host.MenuItem("tools")
            host.App.Close()
            Assert.DoesNotContain(tools.DropDownItems.Cast(Of ToolStripItem)(), Function(item) item.Name.EndsWith("navbarmanager"))
        End Using
    End Sub
End Class
