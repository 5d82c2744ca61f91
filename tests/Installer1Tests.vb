''' <summary>
''' Tests the custom action's install step against a temporary system folder, checking which message
''' box it shows as the folder's library file goes from missing, to a different file, to the copy
''' beside the tests. ShownBox closes each box from a timer so that the blocking Install call can
''' return.
''' </summary>
Public Class Installer1Tests
    ' Runs the install step and returns the text of the box it shows, after closing it, or Nothing.
    Private Shared Function ShownBox(ByVal installer As IOLibrariesCustomAction.Installer1) As String
        Dim text As String = Nothing
        Dim timer As New Timer()
        AddHandler timer.Tick, Sub()
                                   ' Ticks before any box opens do nothing, so the timer keeps
                                   ' polling until one appears.
                                   If Application.OpenForms.Count = 0 Then Return
                                   Dim box As Form = Application.OpenForms(0)
                                   text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                                   box.Close()
                               End Sub
        timer.Start()
        installer.Install(New Hashtable())
        timer.Dispose()
        ' Nothing here means no box opened before Install returned.
        Return text
    End Function

    <Fact>
    Public Sub InstallWarnsUntilTheLibraryIsCurrent()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        Dim installer As New IOLibrariesCustomAction.Installer1()
        installer.Context = New System.Configuration.Install.InstallContext()
        installer.Context.Parameters("SystemPath") = folder
        Assert.StartsWith("For complete functionality", ShownBox(installer))
        File.Copy(GetType(Installer1Tests).Assembly.Location, folder & "agvisa32.dll")
        Assert.StartsWith("It is recommended that you upgrade", ShownBox(installer))
        ' Overwrite must be True because the earlier copy already holds this name.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "agvisa32.dll"), folder & "agvisa32.dll", True)
        Assert.Null(ShownBox(installer))
    End Sub
End Class
