' Stand-in for the host's shared controls (Act.Shared.Windows.Forms): its tree view and the
' navigation bar of groups, each with a container of items.
Namespace Act.Shared.Windows.Forms

    Public Class TreeView
        Inherits Global.System.Windows.Forms.TreeView
    End Class
End Namespace

Namespace Act.Shared.Windows.Forms.Navigation

    Public Class GroupEventArgs
        Inherits EventArgs
    End Class

    Public Class NavBar
        Inherits Panel

        Public Event SelectedGroupChanged(ByVal sender As Object, ByVal e As GroupEventArgs)

        Public ReadOnly Property Groups As New Dictionary(Of String, NavBarGroup)
        Public ReadOnly Property SelectedGroup As NavBarGroup

        Public Sub AddGroup(ByVal group As NavBarGroup)
            Groups.Add(group.Name, group)
            group.Dock = DockStyle.Top
            Controls.Add(group)
            AddHandler group.Click, Sub() SelectGroup(group)
        End Sub

        ''' <summary>Shows the group's items and raises SelectedGroupChanged.</summary>
        Public Sub SelectGroup(ByVal group As NavBarGroup)
            If SelectedGroup IsNot Nothing Then Controls.Remove(SelectedGroup.ContainerPanel)
            _SelectedGroup = group
            Controls.Add(group.ContainerPanel)
            group.ContainerPanel.BringToFront()
            RaiseEvent SelectedGroupChanged(Me, New GroupEventArgs)
        End Sub
    End Class

    Public Class NavBarGroup
        Inherits Button

        Public Property NavigationPaneCollapsedGroupAreaText As String
        Public ReadOnly Property ContainerPanel As New Panel With {.Dock = DockStyle.Fill}

        Public Shadows ReadOnly Property Container As Control.ControlCollection
            Get
                Return ContainerPanel.Controls
            End Get
        End Property

        Public Sub New(ByVal key As String, ByVal text As String)
            Name = key
            Me.Text = text
            NavigationPaneCollapsedGroupAreaText = text
        End Sub
    End Class
End Namespace
