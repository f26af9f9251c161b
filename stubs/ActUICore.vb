' Stand-in for the host SDK's command bars (Act.UI.Core): named bars over the host's menu strips,
' and controls that wrap one item of a bar, found by its URN.
Imports DevComponents.DotNetBar

Namespace Act.UI.Core

    Public Class CommandBarCollection
        Private ReadOnly names As New List(Of String)
        Private ReadOnly bars As New List(Of CommandBar)

        Default Public ReadOnly Property Item(ByVal index As Integer) As CommandBar
            Get
                Return bars(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As CommandBar
            Get
                Return bars(names.IndexOf(name))
            End Get
        End Property

        Friend Sub Add(ByVal name As String, ByVal bar As Bar)
            names.Add(name)
            bars.Add(New CommandBar(bar))
        End Sub
    End Class

    Public Class CommandBar
        Public ReadOnly Property DNBar As Bar
        Public ReadOnly Property ControlCollection As CommandBarControlCollection

        Friend Sub New(ByVal bar As Bar)
            DNBar = bar
            ControlCollection = New CommandBarControlCollection(bar)
        End Sub
    End Class

    Public Class CommandBarControlCollection
        Private ReadOnly bar As Bar

        Friend Sub New(ByVal bar As Bar)
            Me.bar = bar
        End Sub

        ''' <summary>The control over the item with that URN, Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(ByVal urn As String) As CommandBarControl
            Get
                Dim found As BarItem = bar.GetItem(urn)
                If found Is Nothing Then Return Nothing
                Return New CommandBarControl(found)
            End Get
        End Property
    End Class

    Public Class CommandBarControl
        Public Enum ItemDisplayStyle
            TextOnly
            ImageAndText
        End Enum

        Friend ReadOnly BarItem As BarItem

        Friend Sub New(ByVal item As BarItem)
            BarItem = item
        End Sub

        Public Property Text As String
            Get
                Return BarItem.Text
            End Get
            Set(ByVal value As String)
                BarItem.Text = value
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return BarItem.Tooltip
            End Get
            Set(ByVal value As String)
                BarItem.Tooltip = value
            End Set
        End Property

        Public Property DisplayStyle As ItemDisplayStyle
            Get
                Return If(BarItem.DisplayStyle = ToolStripItemDisplayStyle.Text, ItemDisplayStyle.TextOnly, ItemDisplayStyle.ImageAndText)
            End Get
            Set(ByVal value As ItemDisplayStyle)
                BarItem.DisplayStyle = If(value = ItemDisplayStyle.TextOnly, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.ImageAndText)
            End Set
        End Property

        Public Property HasSeparator As Boolean

        Public Sub AddSubItem(ByVal control As CommandBarControl)
            BarItem.DropDownItems.Add(control.BarItem)
        End Sub

        Public Sub RemoveSubItem(ByVal control As CommandBarControl)
            BarItem.DropDownItems.Remove(control.BarItem)
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Sub New(ByVal text As String, ByVal toolTip As String, ByVal image As Image, ByVal urn As String, ByVal category As Object, ByVal tag As Object)
            MyBase.New(New BarItem(urn, text) With {.Tooltip = toolTip, .Image = image})
        End Sub
    End Class
End Namespace
