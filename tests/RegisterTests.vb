''' <summary>
''' Tests of the Register form. ShowForm clears the saved settings, points the install registry
''' values at the test assembly and shows a new form. The tests then check the trial countdown, or
''' the activation round trip against a local ActivationServer.
''' </summary>
Public Class RegisterTests

    ''' <summary>A new trial, the install location the host's installer records, and the form shown.</summary>
    Private Shared Function ShowForm() As Register
        ' DeleteSetting throws ArgumentException when nothing is saved yet. Ignoring it lets every
        ' test start as a new trial.
        Try
            DeleteSetting(companyCode, productCode)
        Catch ex As ArgumentException
        End Try
        Dim assembly As String = GetType(RegisterTests).Assembly.Location
        ' The install path ends with a separator and the program name is stored separately; both
        ' come from this test assembly.
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ACT\Install", "InstallPath", Path.GetDirectoryName(assembly) & Path.DirectorySeparatorChar)
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ACT\Install", "AppName", Path.GetFileName(assembly))
        softwareActivated = False
        Dim form As New Register()
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub ANewTrialHasFifteenDaysAndTryCloses()
        Using form As Register = ShowForm()
            Assert.Equal("You have 15 days remaining to try the program.", form.trialLabel.Text)
            Assert.True(softwareTrial)
            form.trialButton.PerformClick()
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ActivateRefusesABlankCodeAndReportsTheServersRefusal()
        Using server As New ActivationServer(), form As Register = ShowForm()
            ' Both addresses point at the local server, so any activation request lands in
            ' server.Requests.
            SaveSetting(companyCode, productCode, "ConnectionCheckAddress", server.Address)
            SaveSetting(companyCode, productCode, "ActivationAddress", server.Address & "software/activate")
            Dim captions As New List(Of String)
            Dim answer As Action(Of Form) = Sub(box)
                                                captions.Add(box.Text)
                                                box.Close()
                                            End Sub

            ' With the code box blank, one box appears and nothing is posted.
            Modal.Answer(Sub() form.registerButton.PerformClick(), answer)
            Assert.Equal({"NavBar Manager"}, captions)
            Assert.Empty(server.Requests)

            form.licenseTextBox.Text = "ABCD-1234"
            Modal.Answer(Sub() form.registerButton.PerformClick(), answer)
            Assert.Equal({"NavBar Manager", "NavBar Manager"}, captions)
            ' The posted body starts with the typed code. The reply must leave RG empty, the
            ' software unactivated and the form open.
            Assert.StartsWith("license_code=ABCD-1234&", Assert.Single(server.Requests))
            Assert.Equal("", GetSetting(companyCode, productCode, "RG", ""))
            Assert.False(softwareActivated)
            Assert.True(form.Visible)
        End Using
    End Sub
End Class
