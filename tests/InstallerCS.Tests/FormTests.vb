Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports Xunit
Imports InstallerCS

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The forms, shown under the display that the test command gives (Xvfb).</summary>
Public Class FormTests

    Shared ReadOnly javaHome As String

    Shared Sub New()
        ' A failure inside a form's event is thrown to the test instead of opening a dialog.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        ' Mono keeps the registry in files: this test run gets a registry of its own, holding
        ' the stand-in runtime as an installed runtime would register itself.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", InstallerTests.NewFolder())
        javaHome = InstallerTests.StubJava("1.6.0_45", "64")
        Registry.LocalMachine.CreateSubKey("Software\JavaSoft\Java Runtime Environment\1.6").SetValue("JavaHome", javaHome)
    End Sub

    <Fact>
    Public Sub StartFillsTheFoldersAndTheArchitecture()
        Dim f As New FrmInstall
        f.Show()
        Assert.Equal("C:\Ralsaro\FODM", f.TxtInstallFolder.Text)
        Assert.Equal(javaHome, f.TxtJDK.Text)
        Assert.True(f.radio64.Checked)
        Assert.False(f.radio32.Checked)
        f.Close()
    End Sub

    <Fact>
    Public Sub ExitClosesTheInstaller()
        Dim f As New FrmInstall
        f.Show()
        f.BtnExit.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub InstallRunLeavesTheClientConfigured()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim server As Process = Process.Start("python3", """" & InstallerTests.Stub(Path.Combine("server", "server.py")) & """ " & port)
        Try
            Dim waited As Integer = 0
            Do Until Installer.IsPortOpen("127.0.0.1", port) OrElse waited > 100
                Threading.Thread.Sleep(100)
                waited += 1
            Loop
            Dim folder As String = Path.Combine(InstallerTests.NewFolder(), "FODM")
            Dim f As New Progress
            f.setParams(javaHome, folder, "127.0.0.1:" & port, False, "10.3.4-test", "RSO")
            f.ShowDialog()

            Assert.Equal("Stand-in FODM client, 64-bit", File.ReadAllText(Path.Combine(folder, "FODM.exe")).Trim())
            Assert.True(File.Exists(Path.Combine(folder, "Uninstaller.exe")))
            Assert.False(File.Exists(Path.Combine(folder, "FODM.zip")))
            Dim ini As String = File.ReadAllText(Path.Combine(folder, "FODM.ini"))
            Assert.Contains("Path=" & javaHome & "\bin\javaw.exe", ini)
            Assert.Contains("Host=127.0.0.1" & vbLf, ini)
            Assert.Contains("Port=" & port & vbLf, ini)
            Assert.Contains("ICAO=RSO", ini)
            Dim link As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "FODM 10.3.4-test.lnk")
            Assert.True(File.Exists(link))
            File.Delete(link)
        Finally
            server.Kill()
        End Try
    End Sub

End Class
