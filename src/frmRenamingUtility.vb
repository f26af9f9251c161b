' A dialog that lets the user pick a record category from ComboBox1 and type a replacement name
' for it, then saves that name to a per-category text file under the dbLocation folder. The combo
' box's selection decides which of the four text boxes is visible and which one the OK handler
' reads. On OK, a blank entry gets a warning and the dialog stays open. Otherwise the first letter
' is capitalised, the file is overwritten, the form closes and a restart notice is shown.
Imports System.IO

Public NotInheritable Class frmRenamingUtility

    Private Preferences As Preferences

    Public Sub New(ByVal Preferences As Preferences)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Preferences = Preferences

    End Sub

    ''' <summary>
    ''' The selected category chooses exactly one branch that writes a file and one branch that
    ''' warns. The other text boxes are ignored even if they hold text.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

        Dim groupString = groupTextBox.Text
        Dim companyString = companyTextBox.Text
        Dim contactString = contactTextBox.Text
        Dim opportunityString = opportunityTextBox.Text
        Dim companyFileWriter As StreamWriter
        Dim groupFileWriter As StreamWriter
        Dim contactFileWriter As StreamWriter
        Dim opportunityFileWriter As StreamWriter

        ' A blank value only warns. Nothing is written and Close is not reached, so the user can
        ' correct the entry.
        If groupTextBox.Text = "" And ComboBox1.SelectedItem = "Groups" Then
            MessageBox.Show("Value cannot be blank", "Invalid Value", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

        If groupTextBox.Text <> "" And ComboBox1.SelectedItem = "Groups" Then

            Try
                ' Passing False for append replaces the whole file, so groups.txt holds only the
                ' latest name, with no newline added.
                groupFileWriter = My.Computer.FileSystem.OpenTextFileWriter(dbLocation & "groups.txt", False)
                ' Only the first character is upper-cased and the rest is kept as typed. For
                ' example, "sales team" becomes "S" & "ales team", giving "Sales team". For a
                ' one-character entry, Mid(s, 2) returns an empty string.
                groupFileWriter.Write(Microsoft.VisualBasic.Left(groupString.ToUpper, 1) & Mid(groupString, 2))
                groupFileWriter.Close()
            Catch ex As Exception
                Throw ex
            End Try

            Close()
            MessageBox.Show("Please restart ACT! to show changes", "Restart Needed", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        If companyTextBox.Text = "" And ComboBox1.SelectedItem = "Companies" Then
            MessageBox.Show("Value cannot be blank", "Invalid Value", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

        If companyTextBox.Text <> "" And ComboBox1.SelectedItem = "Companies" Then

            Try
                ' Same overwrite-and-capitalise rule as the groups branch, applied to
                ' companies.txt.
                companyFileWriter = My.Computer.FileSystem.OpenTextFileWriter(dbLocation & "companies.txt", False)
                companyFileWriter.Write(Microsoft.VisualBasic.Left(companyString.ToUpper, 1) & Mid(companyString, 2))
                companyFileWriter.Close()
            Catch ex As Exception
                Throw ex
            End Try

            Close()
            MessageBox.Show("Please restart ACT! to show changes", "Restart Needed", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ' The write branch comes before the blank check here. The order has no effect, because the
        ' two tests on the same text box cannot both be true.
        If contactTextBox.Text <> "" And ComboBox1.SelectedItem = "Contacts" Then

            Try
                contactFileWriter = My.Computer.FileSystem.OpenTextFileWriter(dbLocation & "contacts.txt", False)
                contactFileWriter.Write(Microsoft.VisualBasic.Left(contactString.ToUpper, 1) & Mid(contactString, 2))
                contactFileWriter.Close()
            Catch ex As Exception
                Throw ex
            End Try

            Close()
            MessageBox.Show("Please restart ACT! to show changes", "Restart Needed", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        If contactTextBox.Text = "" And ComboBox1.SelectedItem = "Contacts" Then
            MessageBox.Show("Value cannot be blank", "Invalid Value", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

        If opportunityTextBox.Text <> "" And ComboBox1.SelectedItem = "Opportunities" Then

            Try
                ' opportunities.txt is replaced with the new name, with its first letter
                ' capitalised.
                opportunityFileWriter = My.Computer.FileSystem.OpenTextFileWriter(dbLocation & "opportunities.txt", False)
                opportunityFileWriter.Write(Microsoft.VisualBasic.Left(opportunityString.ToUpper, 1) & Mid(opportunityString, 2))
                opportunityFileWriter.Close()
            Catch ex As Exception
                Throw ex
            End Try

            Close()
            MessageBox.Show("Please restart ACT! to show changes", "Restart Needed", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        If opportunityTextBox.Text = "" And ComboBox1.SelectedItem = "Opportunities" Then
            MessageBox.Show("Value cannot be blank", "Invalid Value", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' Exit Sub stops the checks once a category has matched. Each branch leaves exactly one
        ' text box visible.
        If ComboBox1.SelectedItem = "Groups" Then
            groupTextBox.Visible = True
            companyTextBox.Visible = False
            contactTextBox.Visible = False
            opportunityTextBox.Visible = False
            Exit Sub
        End If

        If ComboBox1.SelectedItem = "Companies" Then
            groupTextBox.Visible = False
            contactTextBox.Visible = False
            companyTextBox.Visible = True
            opportunityTextBox.Visible = False
            Exit Sub
        End If

        If ComboBox1.SelectedItem = "Contacts" Then
            groupTextBox.Visible = False
            contactTextBox.Visible = True
            companyTextBox.Visible = False
            opportunityTextBox.Visible = False
            Exit Sub
        End If

        ' If none of the four strings matches, the visibility of the text boxes is left unchanged.
        If ComboBox1.SelectedItem = "Opportunities" Then
            groupTextBox.Visible = False
            contactTextBox.Visible = False
            companyTextBox.Visible = False
            opportunityTextBox.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Closes the dialog without writing any file.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Close()

    End Sub

    Private Sub frmRenamingUtility_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the index at load time raises SelectedIndexChanged, so the visible text box
        ' matches the first category before the user acts.
        ComboBox1.SelectedIndex = 0
    End Sub

End Class
