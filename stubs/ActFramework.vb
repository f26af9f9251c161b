' Stand-in for the host's framework (Act.Framework): the workgroup folder, the logged-on user and
' teams, and the companies and groups with their divisions and subgroups. No database: the host's
' records are the few below.
Namespace Act.Framework

    Public Class ActFramework
        Public ReadOnly Property SupplementalFileManager As SupplementalFileManager
        Public ReadOnly Property CurrentUser As New User(New Guid("6f1c2a4e-1d5b-4c1e-9a57-2b4f3c9d8e01"))
        Public ReadOnly Property Teams As TeamManager
        Public ReadOnly Property Companies As New HierarchicalEntityManager(
            New HierarchicalEntity("Acme", "Acme East", "Acme West"),
            New HierarchicalEntity("Globex", "Globex Labs"),
            New HierarchicalEntity("Initech"))
        Public ReadOnly Property Groups As New HierarchicalEntityManager(
            New HierarchicalEntity("Customers", "Key Customers"),
            New HierarchicalEntity("Prospects", "Hot Prospects", "Cold Prospects"),
            New HierarchicalEntity("Suppliers"))

        Public Sub New(ByVal workgroupPath As String)
            SupplementalFileManager = New SupplementalFileManager(workgroupPath)
            Teams = New TeamManager(
                New Team(New Guid("a3d9e7b2-5c41-4f0a-8b6e-7c2d1e0f9a12"), CurrentUser),
                New Team(New Guid("c8b1f4d6-2e7a-4b93-a05c-6d3e2f1a7b34")))
        End Sub
    End Class

    Public Class SupplementalFileManager
        Public ReadOnly Property Workgroup As Workgroup

        Friend Sub New(ByVal path As String)
            Workgroup = New Workgroup With {.Path = path}
        End Sub
    End Class

    Public Class Workgroup
        Public Property Path As String
    End Class

    Public Class User
        Public ReadOnly Property ID As Guid

        Friend Sub New(ByVal id As Guid)
            Me.ID = id
        End Sub
    End Class

    Public Class Team
        Public ReadOnly Property ID As Guid
        Public ReadOnly Property Members As List(Of User)

        Friend Sub New(ByVal id As Guid, ByVal ParamArray members() As User)
            Me.ID = id
            Me.Members = New List(Of User)(members)
        End Sub
    End Class

    Public Class TeamManager
        Private ReadOnly allTeams As List(Of Team)

        Friend Sub New(ByVal ParamArray teams() As Team)
            allTeams = New List(Of Team)(teams)
        End Sub

        Public Function GetUsersTeams(ByVal user As User) As List(Of Team)
            Return allTeams.FindAll(Function(team) team.Members.Contains(user))
        End Function
    End Class

    Public Class HierarchicalEntity
        Public ReadOnly Property Name As String
        Public ReadOnly Property Children As List(Of String)

        Public Sub New(ByVal name As String, ByVal ParamArray children() As String)
            Me.Name = name
            Me.Children = New List(Of String)(children)
        End Sub
    End Class

    ''' <summary>The companies or the groups; the current list starts with the first one only.</summary>
    Public Class HierarchicalEntityManager
        Private ReadOnly all As List(Of HierarchicalEntity)
        Private current As List(Of HierarchicalEntity)

        Public Sub New(ByVal ParamArray entities() As HierarchicalEntity)
            all = New List(Of HierarchicalEntity)(entities)
            current = all.GetRange(0, 1)
        End Sub

        ''' <summary>Makes every entity the current list (Lookup > All).</summary>
        Public Sub LookupAll()
            current = New List(Of HierarchicalEntity)(all)
        End Sub

        Public Function GetHierarchicalEntityInfoListQueue() As HierarchicalEntityInfoListQueue
            Return New HierarchicalEntityInfoListQueue(New List(Of HierarchicalEntity)(current))
        End Function
    End Class

    Public Class HierarchicalEntityInfoListQueue
        Public ReadOnly Property Entities As List(Of HierarchicalEntity)

        Friend Sub New(ByVal entities As List(Of HierarchicalEntity))
            Me.Entities = entities
        End Sub
    End Class
End Namespace
