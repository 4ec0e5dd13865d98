''' <summary>
''' Each form test runs in a new empty working directory, where the program keeps its ini file.
''' The tests of the collection "Form" run one at a time, since the program's state is shared.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Const IniFile As String = "U3800_Ext_SG_VCorrection.ini"
    Private ReadOnly OldDirectory As String = Directory.GetCurrentDirectory()
    Private ReadOnly WorkDirectory As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Protected Sub New()
        Directory.CreateDirectory(WorkDirectory)
        Directory.SetCurrentDirectory(WorkDirectory)
    End Sub

    ''' <summary>Creates the main form and shows it, which runs its Load, as the program does.</summary>
    Protected Function ShowForm() As frmU3800_Ext_SG_VCorrection
        Dim form As New frmU3800_Ext_SG_VCorrection()
        form.Show()
        Return form
    End Function

    ''' <summary>A loopback port that nothing listens on.</summary>
    Protected Shared Function FreePort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(OldDirectory)
        Directory.Delete(WorkDirectory, True)
    End Sub
End Class
