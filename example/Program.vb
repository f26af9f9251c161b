Imports Seldalin.NavBarManager

''' <summary>
''' The host's part and no more: the stand-in host on a workgroup folder (the first argument, by
''' default a folder beside this program), with the add-on's five plug-ins loaded, logged on.
''' </summary>
Module Program
    <STAThread>
    Sub Main(ByVal args() As String)
        Dim workgroup As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "workgroup"))
        IO.Directory.CreateDirectory(workgroup)

        ' The host's installer records where the host is; Register.GetInstalledVersion reads it.
        Dim exe As String = Reflection.Assembly.GetEntryAssembly().Location
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ACT\Install", "InstallPath", IO.Path.GetDirectoryName(exe) & IO.Path.DirectorySeparatorChar)
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ACT\Install", "AppName", IO.Path.GetFileName(exe))

        Dim host As New Act.UI.ActApplication(workgroup)
        For Each plugin As Act.UI.IPlugin In New Act.UI.IPlugin() {New getNames(), New RenameCompany(), New RenameContact(), New RenameGroup(), New RenameOpportunities()}
            plugin.OnLoad(host)
        Next
        AddHandler host.Shown, Sub() host.Logon()
        Application.Run(host)
    End Sub
End Module
