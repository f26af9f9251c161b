Imports System.Runtime.Serialization.Formatters.Binary
Imports Act.UI

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The host's part in a test: a workgroup folder of its own, the stand-in host window with the
''' add-on's plug-ins loaded through OnLoad, shown and logged on as the host does it.
''' </summary>
Friend Class Host
    Implements IDisposable

    Public ReadOnly Workgroup As String = Path.Combine(Path.GetTempPath(), "navbar-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly App As ActApplication

    Public Sub New(ByVal ParamArray plugins() As IPlugin)
        Directory.CreateDirectory(Workgroup)
        softwareActivated = False : softwareTrial = False
        App = New ActApplication(Workgroup)
        For Each plugin As IPlugin In plugins
            plugin.OnLoad(App)
        Next
        App.Show()
    End Sub

    ''' <summary>Writes the add-on manager's grant for the given user or team IDs (a test's own setup).</summary>
    Public Sub Grant(ByVal ParamArray ids() As Guid)
        Dim settings As New Seldalin.ManageAddons.addonSettings
        For Each id As Guid In ids
            settings.enabledAddons(id.ToString()) = New List(Of String) From {"NavBar Manager"}
        Next
        Directory.CreateDirectory(Path.Combine(Workgroup, "System"))
        Using stream As New FileStream(Path.Combine(Workgroup, "System", "EnabledAddons.txt"), FileMode.Create)
            Call New BinaryFormatter().Serialize(stream, settings)
        End Using
    End Sub

    Public Sub Layout(ByVal table As String, ByVal name As String)
        Directory.CreateDirectory(Path.Combine(Workgroup, "Layouts"))
        File.WriteAllText(Path.Combine(Workgroup, "Layouts", table & ".txt"), name)
    End Sub

    Public Function MenuItem(ByVal path As String) As DevComponents.DotNetBar.BarItem
        Return App.Explorer.CommandBarCollection(0).DNBar.GetItem("act-ui://com.act/application/menu/" & path)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Close()
        App.Dispose()
        Directory.Delete(Workgroup, True)
    End Sub
End Class

Friend Module Find
    ''' <summary>Every control of that type below root, depth first.</summary>
    Public Function All(Of T As Control)(ByVal root As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each child As Control In root.Controls
            If TypeOf child Is T Then found.Add(DirectCast(child, T))
            found.AddRange(All(Of T)(child))
        Next
        Return found
    End Function

    ''' <summary>The texts of a control's context menu, sub-items after their item.</summary>
    Public Function MenuTexts(ByVal control As Control) As String
        Dim texts As New List(Of String)
        For Each item As MenuItem In control.ContextMenu.MenuItems
            texts.Add(item.Text)
            For Each subItem As MenuItem In item.MenuItems
                texts.Add(subItem.Text)
            Next
        Next
        Return String.Join("|", texts)
    End Function
End Module

Friend Module Modal
    ''' <summary>
    ''' Runs a click that opens modal windows (dialogs, message boxes) and answers each: a Forms
    ''' timer started before the click hands every modal window that is open to answer, once.
    ''' </summary>
    Public Sub Answer(ByVal click As Action, ByVal answer As Action(Of Form))
        Dim answered As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                        If form.Modal AndAlso form.Visible AndAlso answered.Add(form) Then
                            form.BeginInvoke(answer, form)
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            click()
        End Using
    End Sub
End Module
