Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Net
Imports System.Management
imports Seldalin.ManageAddons.PerformActions
imports Seldalin.ManageAddons.ManageAddOns
imports Seldalin.ManageAddons.GetAddonData
Imports Seldalin.ManageAddons.SystemInformation

Imports Act.UI
Imports Act.UI.Core
Imports Act.UI.Widgets
Imports Act.UI.Widgets.Controlbars
Imports Act.UI.PickList
Imports Act.Shared

Public Class Register
    Private actapp As Act.UI.ActApplication

    Private TRIAL_PERIOD_DAYS As Integer = 15

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Function EncryptString(ByVal strEncrypted As String) As String

        Try
            Return Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(strEncrypted))
        Catch
            Throw
        End Try

    End Function

    Private Function DecryptString(ByVal encrString As String) As String

        Dim b() As Byte

        Try
            b = Convert.FromBase64String(encrString)
            DecryptString = System.Text.Encoding.ASCII.GetString(b)
        Catch
            Throw
        End Try

    End Function

    Public Shared Function GetInstalledVersion()
        dim installLocation as string =  My.computer.registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ACT\Install", "InstallPath", Nothing)
        dim actExecutable as string = My.computer.registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ACT\Install", "AppName", Nothing)

        Return FileVersionInfo.GetVersionInfo(installLocation & actExecutable).FileMajorPart
    End Function

    Private Sub AppSetRegistered(ByVal Registered As Boolean)

        ' Save as registration code
        SaveSetting(companyCode, productCode, "RG", EncryptString(Registered))

        ' Save as version
        SaveSetting(companyCode, productCode, "VN", EncryptString(GetInstalledVersion))

    End Sub

    Private Sub Register_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim daysLeft As Integer

        ' Set the caption
        Me.Text = softwareName & " - Register"

        Label1.Text = "To activate the " + softwareName + " please enter your license code below:"

        ' Display Trial Info
        daysLeft = TrialPeriodDaysLeft(TRIAL_PERIOD_DAYS)

        If DaysLeft <= 0 Then
            trialLabel.Text = "Your trial has expired."
            softwareTrial = False
            trialButton.Enabled = False
        Else
            trialLabel.Text = "You have " & DaysLeft & " days remaining to try the program."
            softwareTrial = True
        End If
    End Sub

    Private Function TrialPeriodDaysLeft(ByVal DaysTrial As Integer) As Integer
        Dim DateStart As Date
        Dim TrialPeriod As Integer
        Dim LastSession As Date


        ' Verify all registry entries are available
        ' If not reset the trial settings
        If GetSetting(companyCode, productCode, "DS") = "" Or
                GetSetting(companyCode, productCode, "TP") = "" Or
                GetSetting(companyCode, productCode, "LS") = "" Then

            SaveSetting(companyCode, productCode, "DS",
                                        EncryptString(Today))
            SaveSetting(companyCode, productCode, "TP",
                                        EncryptString(DaysTrial))
            SaveSetting(companyCode, productCode, "LS",
                                        EncryptString(Today))
        End If

        DateStart = DecryptString(GetSetting(companyCode, productCode, "DS", ""))
        TrialPeriod = DecryptString(GetSetting(companyCode, productCode, "TP", ""))
        LastSession = DecryptString(GetSetting(companyCode, productCode, "LS", ""))

        ' Check new day value and lastsession value and
        ' increment trial period
        If (DaysTrial - DateDiff("d", DateStart, Today) <= TrialPeriod) And
             LastSession <= Today Then

            SaveSetting(companyCode, productCode, "TP",
                                        EncryptString(DaysTrial -
                                        DateDiff("d", DateStart, Today)))
            SaveSetting(companyCode, productCode, "LS",
                                        EncryptString(Today))
            TrialPeriodDaysLeft = DaysTrial - DateDiff("d", DateStart, Today)
        Else
            SaveSetting(companyCode, productCode, "TP",
                                        EncryptString(TrialPeriod - 1))
            TrialPeriodDaysLeft = TrialPeriod - 1
        End If
    End Function

    Function HasInternetConnection(ByRef url As String) As Boolean

        Dim request As WebRequest = WebRequest.Create(New Uri(url))
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Ssl3 Or Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12

        Try
            request.GetResponse().Close()
            request = Nothing

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        End Try

    End Function

    Private Sub registerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles registerButton.Click
        Dim request As HttpWebRequest
        Dim postData As String

        Dim byteArray As Byte()
        Dim dataStream As Stream

        Dim serverResponse As String
        Dim response As WebResponse

        Dim MotherBoardSerial As String = ""
        Dim DriveSerial As String = ""
        Dim MotherBoardCheck As Boolean = False
        Dim DriveCheck As Boolean = False

        Try
            ' Make sure something was entered in the licence code box
            If licenseTextBox.Text.Length < 1 Then
                MessageBox.Show("The license code cannot be blank. Please enter the license code again and retry.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            'Get Serial numbers 
            Dim DriveObject As Management.ManagementObjectSearcher = New Management.ManagementObjectSearcher("select * from Win32_BaseBoard")
            Dim MotherBoardObject As Management.ManagementObjectSearcher = New Management.ManagementObjectSearcher("select * from Win32_DiskDrive")

            Try
                For Each CurrentObject As ManagementBaseObject In DriveObject.Get()
                    If MotherBoardCheck = False Then
                        MotherBoardSerial = CStr(CurrentObject("SerialNumber"))
                        MotherBoardCheck = True
                    End If
                Next

                For Each DriveObjects As ManagementBaseObject In MotherBoardObject.Get()
                    If DriveCheck = False Then
                        DriveSerial = CStr(DriveObjects("SerialNumber"))
                        DriveCheck = True
                    End If
                Next
            Catch oErr As Exception

            End Try

            DriveCheck = False
            MotherBoardCheck = False


            ' Test internet connection to Google
            If HasInternetConnection(GetSetting(companyCode, productCode, "ConnectionCheckAddress", "https://google.com")) = False Then
                MessageBox.Show("This computer does not have an internet connection." & vbNewLine & "Please connect to the internet and try activating again.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Test if web server is available
            If HasInternetConnection(GetSetting(companyCode, productCode, "ActivationAddress", "https://activation.example/software/activate")) = False Then
                MessageBox.Show("The activation server is currently experiencing technical difficulties." & vbNewLine & "Your license code was not processed. Please try again later.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Connect to the registration server to determine if the value entered is valid

            ' Create a Web request to the url
            request = CType(HttpWebRequest.Create(GetSetting(companyCode, productCode, "ActivationAddress", "https://activation.example/software/activate")), HttpWebRequest)
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Ssl3 Or Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12

            'Set the Method property of the request to POST.
            request.Method = "POST"

            ' Replace missing serial numbers with a placeholder
            Try
                If MotherBoardSerial = Nothing Or MotherBoardSerial = "None" Then
                    MotherBoardSerial = "_notfound_"
                End If

                If DriveSerial = Nothing Or DriveSerial = "None" Then
                    DriveSerial = "_notfound_"
                End If
            Catch ex As Exception

            End Try


            If GetInstalledVersion() = 17 Then
                longVersionNumber = "ACTV17"
            ElseIf GetInstalledVersion() = 18 Then
                longVersionNumber = "ACTV18"
            ElseIf GetInstalledVersion() = 19 Then
                longVersionNumber = "ACTV19"
            ElseIf GetInstalledVersion() = 20 Then
                longVersionNumber = "ACTV20"
            ElseIf GetInstalledVersion() = 16 Then
                longVersionNumber = "ACTV16"
            ElseIf GetInstalledVersion() = 15 Then
                longVersionNumber = "SAGEACT2013"
            ElseIf GetInstalledVersion() = 14 Then
                longVersionNumber = "SAGEACT2012"
            ElseIf GetInstalledVersion() = 13 Then
                longVersionNumber = "SAGEACT2011"
            Else
                longVersionNumber = ""
            End If


            ' Create the post data for the request.
            postData = "license_code=" & licenseTextBox.Text &
                    "&client_version=" & longVersionNumber &
                    "&product_code=" & productCode &
                    "&machine_name=" & Environment.MachineName &
                    "&user_name=" & Environment.UserName &
                    "&motherboard_serial=" & MotherBoardSerial &
                    "&systemdrive_serial=" & DriveSerial


            ' Encode the post data using UTF8 Encoding.
            byteArray = System.Text.Encoding.UTF8.GetBytes(postData)

            ' Set the ContentType property of the WebRequest.
            request.ContentType = "application/x-www-form-urlencoded"

            ' Set the ContentLength property of the WebRequest.
            request.ContentLength = byteArray.Length

            ' Get the request stream.
            dataStream = request.GetRequestStream()

            ' Write the data to the request stream.
            dataStream.Write(byteArray, 0, byteArray.Length)

            ' Close the Stream object.
            dataStream.Close()

            ' Get the response.
            response = request.GetResponse()

            ' Get the stream containing content returned by the server.
            dataStream = response.GetResponseStream()

            ' Open the stream using a StreamReader for easy access.
            Dim reader As New StreamReader(dataStream)

            ' Read the content.
            serverResponse = reader.ReadToEnd()

            ' If there was a format error in the license key display that to the user
            If serverResponse = "FORMAT_ERROR_LICENSE_CODE" Then
                MessageBox.Show("Your license code could not be validated. Please ensure you typed it in correctly.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' If the seat has been registered the server will respond with SEAT_ACTIVATED
            ElseIf serverResponse = "SEAT_ACTIVATED" Then
                ' Register the seat as active
                AppSetRegistered(True)

                ' Notify the user a seat has been activated
                MessageBox.Show(softwareName & " has been successfully activated.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' Set the version activated so main form can check it
                softwareActivated = True

                Close()

                ' If the seat is all used up we will recieve the server message ACTIVATE_FAIL_ALL_SEATS_USED
            ElseIf serverResponse = "ACTIVATE_FAIL_ALL_SEATS_USED" Then
                ' Notify the user that all seats were used up and cannot activate
                MessageBox.Show("You have reached the maximum number of activations.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            ElseIf serverResponse = "EMPTY_LICENSE_CODE" Then
                MessageBox.Show("License code cannot be blank.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                ' Notify the user that the serial code typed in is not valid and they should type in again or contact support
                MessageBox.Show("The license code entered is not valid with the current version of ACT! that is installed. Please enter the license code again and retry. If you continue receiving this error please visit support-site.example and send a message through our contact form for support.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Clean up the streams.
            reader.Close()
            dataStream.Close()
            response.Close()

        Catch oErr As Exception
            MessageBox.Show(oErr.ToString)
            MessageBox.Show("There was a problem activating your license code. Please enter the license code again and retry. If you continue receiving this error please visit support-site.example and send a message through our contact form for support.", softwareName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub trialButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trialButton.Click
        Close()
    End Sub

    Private Sub PictureBox1_Over(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub PictureBox1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub Label3_Over(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Cursor = Cursors.Hand
    End Sub

    Private Sub Label3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub logoPictureBox_Click(sender As Object, e As EventArgs) Handles logoPictureBox.Click

    End Sub
End Class
