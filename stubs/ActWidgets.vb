' Stand-in for the host SDK's widgets (Act.UI.Widgets, Act.UI.PickList): the tree of companies or
' groups whose header counts the current list, and the pick-list box.
Namespace Act.UI.Widgets

    Public Class HierarchicalEntityInfoTree
        Inherits Global.System.Windows.Forms.TreeView

        Private source As ListQueueTopNode

        ''' <summary>Setting it shows the header with the list's counts, then the entities.</summary>
        Public Property DataSource As ListQueueTopNode
            Get
                Return source
            End Get
            Set(ByVal value As ListQueueTopNode)
                source = value
                Nodes.Clear()
                Dim top As TreeNode = Nodes.Add(value.Text)
                For Each entity As Act.Framework.HierarchicalEntity In value.Queue.Entities
                    top.Nodes.Add(entity.Name).Nodes.AddRange(entity.Children.ConvertAll(Function(child) New TreeNode(child)).ToArray())
                Next
                top.Expand()
            End Set
        End Property

        Public Class ListQueueTopNode
            Public ReadOnly Property Queue As Act.Framework.HierarchicalEntityInfoListQueue
            ''' <summary>The format with the top-level count for {0} and their children's for {1}.</summary>
            Public ReadOnly Property Text As String

            Public Sub New(ByVal manager As Act.Framework.HierarchicalEntityManager, ByVal format As String, ByVal queue As Act.Framework.HierarchicalEntityInfoListQueue)
                Me.Queue = queue
                Dim children As Integer = 0
                For Each entity As Act.Framework.HierarchicalEntity In queue.Entities
                    children += entity.Children.Count
                Next
                Text = String.Format(format, queue.Entities.Count, children)
            End Sub
        End Class
    End Class
End Namespace

Namespace Act.UI.PickList

    Public Class NuPicklistControl
        Inherits ComboBox
    End Class
End Namespace
