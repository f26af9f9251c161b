' Stand-in for the add-on manager's data (Seldalin.ManageAddons), which ships with that other
' add-on and is not in this repository: the grant file that getNames reads is a serialized
' addonSettings.
Namespace Seldalin.ManageAddons

    <Serializable>
    Public Class addonSettings
        ''' <summary>User or team ID -> names of the add-ons granted to it.</summary>
        Public enabledAddons As New Dictionary(Of String, List(Of String))
    End Class
End Namespace
