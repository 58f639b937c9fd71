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

    ''' <summary>Answers the message boxes that open on this thread in turn, and keeps their captions.</summary>
    Friend Shared Function AnswerMessageBoxes(ByVal captions As List(Of String), ByVal ParamArray replies() As DialogResult) As Timer
        Dim answerer As New Timer With {.Interval = 100}
        AddHandler answerer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" AndAlso box.DialogResult = DialogResult.None Then
                        captions.Add(box.Text)
                        box.DialogResult = replies(captions.Count - 1)
                        Exit For
                    End If
                Next
            End Sub
        answerer.Start()
        Return answerer
    End Function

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
            ' The registry's runtime is 64-bit; a 32-bit one is typed by hand, and both fields end
            ' in a space, as a pasted value may.
            Dim java32 As String = InstallerTests.StubJava("1.6.0_31", "32")
            Dim f As New FrmInstall
            f.Show()
            f.TxtServerHost.Text = "127.0.0.1:" & port & " "
            f.TxtJDK.Text = java32 & " "
            f.TxtInstallFolder.Text = folder
            Dim captions As New List(Of String)
            Dim answerer As Timer = AnswerMessageBoxes(captions, DialogResult.Yes, DialogResult.OK)
            f.BtnInstall.PerformClick()
            answerer.Dispose()

            Assert.Equal({"Confirm", "Installation Finished"}, captions)
            Assert.True(f.IsDisposed)
            Assert.Equal("Stand-in FODM client, 32-bit", File.ReadAllText(Path.Combine(folder, "FODM.exe")).Trim())
            Assert.True(File.Exists(Path.Combine(folder, "Uninstaller.exe")))
            Assert.False(File.Exists(Path.Combine(folder, "FODM.zip")))
            Dim ini As String = File.ReadAllText(Path.Combine(folder, "FODM.ini"))
            Assert.Contains("Path=" & java32 & "\bin\javaw.exe", ini)
            Assert.Contains("Host=127.0.0.1" & vbLf, ini)
            Assert.Contains("Port=" & port & vbLf, ini)
            Assert.Contains("ICAO=RSO", ini)
            Dim link As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "FODM 10.3.4.lnk")
            Assert.True(File.Exists(link))
            File.Delete(link)
        Finally
            server.Kill()
        End Try
    End Sub

End Class
