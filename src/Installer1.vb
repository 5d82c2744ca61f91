<System.ComponentModel.RunInstallerAttribute(True)> Public Class Installer1
    Inherits System.Configuration.Install.Installer

    Public Sub New()
        MyBase.New()

        'This call is required by the Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Installer overrides Dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' This step only warns the user. It never fails or rolls back the install.
    ''' </summary>
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        Dim strAgvisa32 As String
        Dim strMinimumVersion As String = "L.02.01.00"

        MyBase.Install(stateSaver)

        ' SystemPath is joined without a separator, so the passed value must end with one.
        strAgvisa32 = Context.Parameters.Item("SystemPath") & "agvisa32.dll"
        Dim info As FileVersionInfo
        ' A missing or unreadable DLL throws here and is treated as not installed. Returning
        ' rather than rethrowing lets setup continue.
        Try
            info = FileVersionInfo.GetVersionInfo(strAgvisa32)
        Catch e As Exception
            MsgBox("For complete functionality, it is strongly recommended that you install the Agilent IO Libraries version " & _
                "L.02.01 or later.", MsgBoxStyle.Exclamation, "Agilent IO Libraries")
            Return
        End Try

        ' Compares the version strings as text, character by character, not as numbers. Any
        ' FileVersion that sorts before "L.02.01.00" triggers the upgrade warning.
        If info.FileVersion < strMinimumVersion Then
            MsgBox("It is recommended that you upgrade your version of the Agilent IO Libraries to version L.02.01 or later.", MsgBoxStyle.Exclamation, "Agilent IO Libraries")
            Return
        End If
    End Sub
End Class
