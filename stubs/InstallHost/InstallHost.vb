' Stand-in for Windows Installer: runs the custom action's install step with each /name=value argument.
Module InstallHost
    Sub Main(ByVal args As String())
        Dim installer As New IOLibrariesCustomAction.Installer1()
        installer.Context = New System.Configuration.Install.InstallContext()
        For Each arg As String In args
            Dim i As Integer = arg.IndexOf("=")
            installer.Context.Parameters(arg.Substring(1, i - 1)) = arg.Substring(i + 1)
        Next
        installer.Install(New Hashtable())
        Console.WriteLine("The install step completed.")
    End Sub
End Module
