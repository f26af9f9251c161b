' Stand-in for the third-party command bar control (DevComponents.DotNetBar): a menu strip whose
' items are found by name.
Namespace DevComponents.DotNetBar

    Public Class Bar
        Inherits MenuStrip

        Public Event ItemClick(ByVal sender As Object, ByVal item As BarItem)

        ''' <summary>The item of that name at any depth, Nothing when there is none.</summary>
        Public Function GetItem(ByVal name As String) As BarItem
            Return FindItem(Items, name)
        End Function

        Private Shared Function FindItem(ByVal items As ToolStripItemCollection, ByVal name As String) As BarItem
            For Each item As ToolStripItem In items
                Dim barItem As BarItem = TryCast(item, BarItem)
                If barItem Is Nothing Then Continue For
                If barItem.Name = name Then Return barItem
                Dim inner As BarItem = FindItem(barItem.DropDownItems, name)
                If inner IsNot Nothing Then Return inner
            Next
            Return Nothing
        End Function

        Friend Sub OnItemClick(ByVal item As BarItem)
            RaiseEvent ItemClick(Me, item)
        End Sub
    End Class

    Public Class BarItem
        Inherits ToolStripMenuItem

        Public Sub New(ByVal name As String, ByVal text As String)
            Me.Name = name
            Me.Text = text
        End Sub

        Public Property Tooltip As String
            Get
                Return ToolTipText
            End Get
            Set(ByVal value As String)
                ToolTipText = value
            End Set
        End Property

        Public ReadOnly Property SubItems As ToolStripItemCollection
            Get
                Return DropDownItems
            End Get
        End Property

        ''' <summary>A click is reported by the bar that holds the item, at any depth.</summary>
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Dim top As ToolStripItem = Me
            While top.OwnerItem IsNot Nothing
                top = top.OwnerItem
            End While
            Dim owner As Bar = TryCast(top.Owner, Bar)
            If owner IsNot Nothing Then owner.OnItemClick(Me)
        End Sub
    End Class
End Namespace
