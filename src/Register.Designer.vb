<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Register
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Register))
        Me.licenseTextBox = New System.Windows.Forms.TextBox()
        Me.registerButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.trialLabel = New System.Windows.Forms.Label()
        Me.trialButton = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.logoPictureBox = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.logoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'licenseTextBox
        '
        Me.licenseTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.licenseTextBox.Font = New System.Drawing.Font("Arial", 10.25!)
        Me.licenseTextBox.Location = New System.Drawing.Point(8, 58)
        Me.licenseTextBox.Name = "licenseTextBox"
        Me.licenseTextBox.Size = New System.Drawing.Size(392, 23)
        Me.licenseTextBox.TabIndex = 3
        '
        'registerButton
        '
        Me.registerButton.BackColor = System.Drawing.Color.White
        Me.registerButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.registerButton.Location = New System.Drawing.Point(409, 56)
        Me.registerButton.Name = "registerButton"
        Me.registerButton.Size = New System.Drawing.Size(99, 27)
        Me.registerButton.TabIndex = 2
        Me.registerButton.Text = "Activate"
        Me.registerButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.25!)
        Me.Label1.Location = New System.Drawing.Point(3, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(317, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "To activate please enter your license code below:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.trialLabel)
        Me.Panel1.Controls.Add(Me.trialButton)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.licenseTextBox)
        Me.Panel1.Controls.Add(Me.registerButton)
        Me.Panel1.Location = New System.Drawing.Point(26, 105)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(525, 252)
        Me.Panel1.TabIndex = 27
        '
        'trialLabel
        '
        Me.trialLabel.AutoSize = True
        Me.trialLabel.Font = New System.Drawing.Font("Arial", 10.25!)
        Me.trialLabel.Location = New System.Drawing.Point(5, 120)
        Me.trialLabel.Name = "trialLabel"
        Me.trialLabel.Size = New System.Drawing.Size(307, 16)
        Me.trialLabel.TabIndex = 31
        Me.trialLabel.Text = "You have 15 days remaining to try the program."
        '
        'trialButton
        '
        Me.trialButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.trialButton.Location = New System.Drawing.Point(408, 115)
        Me.trialButton.Name = "trialButton"
        Me.trialButton.Size = New System.Drawing.Size(100, 27)
        Me.trialButton.TabIndex = 30
        Me.trialButton.Text = "Try"
        Me.trialButton.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.Seldalin.NavBarManager.My.Resources.Resources.seldalin
        Me.PictureBox1.Location = New System.Drawing.Point(338, 210)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(170, 29)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 7.0!)
        Me.Label7.Location = New System.Drawing.Point(5, 226)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(238, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "© 2025 Seldalin Corporation. All rights reserved."
        '
        'logoPictureBox
        '
        Me.logoPictureBox.Image = CType(resources.GetObject("logoPictureBox.Image"), System.Drawing.Image)
        Me.logoPictureBox.Location = New System.Drawing.Point(26, 34)
        Me.logoPictureBox.Name = "logoPictureBox"
        Me.logoPictureBox.Size = New System.Drawing.Size(42, 42)
        Me.logoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.logoPictureBox.TabIndex = 6
        Me.logoPictureBox.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(69, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 38)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "NavBar"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 24.0!)
        Me.Label3.Location = New System.Drawing.Point(209, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 38)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Manager"
        '
        'Register
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(567, 369)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.logoPictureBox)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Register"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.logoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents licenseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents registerButton As System.Windows.Forms.Button
    Friend WithEvents logoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents trialLabel As System.Windows.Forms.Label
    Friend WithEvents trialButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
End Class
