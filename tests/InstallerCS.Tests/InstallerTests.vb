Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Xunit
Imports InstallerCS

Public Class InstallerTests

    ''' <summary>A new empty folder under the temp folder.</summary>
    Friend Shared Function NewFolder() As String
        ' A GUID in "N" form is 32 hex digits with no hyphens, so every call names a folder no
        ' other call gets; nothing here deletes these folders afterwards.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "fodm-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A path under the repository's stubs folder.</summary>
    Friend Shared Function Stub(ByVal name As String) As String
        ' The walk starts at the test assembly's folder and climbs one parent at a time; the stubs
        ' folder must be there or in an ancestor, because the loop has no other stop.
        Dim folder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(folder.FullName, "stubs"))
            folder = folder.Parent
        Loop
        Return Path.Combine(folder.FullName, "stubs", name)
    End Function

    ''' <summary>A copy of the stand-in Java runtime whose java.exe reports the given version and bits.</summary>
    Friend Shared Function StubJava(ByVal version As String, ByVal bits As String) As String
        Dim home As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(home, "bin"))
        Dim java As String = Path.Combine(home, "bin", "java.exe")
        File.Copy(Stub(Path.Combine("jre", "bin", "java.exe")), java)
        File.WriteAllText(Path.Combine(home, "bin", "java.cfg"), "version=" & version & vbLf & "bits=" & bits & vbLf)
        ' Under Unix the copied file would not keep its execute bit for certain, and checkJDKPath
        ' must run it; WaitForExit makes sure the mode is set before the path is returned.
        Process.Start("chmod", "+x """ & java & """").WaitForExit()
        Return home
    End Function

    <Fact>
    Public Sub CheckInstallFolderRefusesBlankAndFolderWithFiles()
        Dim folder As String = NewFolder()
        ' An acceptable folder gives the empty string and a refusal gives its message; a folder
        ' that does not exist yet counts as acceptable.
        Assert.Equal("The installation folder is mandatory", Installer.checkInstallFolder("  "))
        Assert.Equal("", Installer.checkInstallFolder(folder))
        Assert.Equal("", Installer.checkInstallFolder(Path.Combine(folder, "missing")))
        File.WriteAllText(Path.Combine(folder, "a.txt"), "a")
        Assert.Equal("The installation folder is not empty", Installer.checkInstallFolder(folder))
    End Sub

    <Fact>
    Public Sub CheckJDKPathReadsArchitectureAndVersion()
        ' The result is the architecture, then a hyphen, then the version: bits 64 gives
        ' "x64-1.6.0_45" and bits 32 gives "x86-1.6.0_31".
        Assert.Equal("x64-1.6.0_45", Installer.checkJDKPath(StubJava("1.6.0_45", "64")))
        Assert.Equal("x86-1.6.0_31", Installer.checkJDKPath(StubJava("1.6.0_31", "32")))
        Dim openJdk As String = StubJava("17.0.2", "64")
        ' An extra name line in the output must not change what is read, so a runtime that reports
        ' itself differently still gives "x64-17.0.2".
        File.AppendAllText(Path.Combine(openJdk, "bin", "java.cfg"), "name=openjdk" & vbLf)
        Assert.Equal("x64-17.0.2", Installer.checkJDKPath(openJdk))
        ' A folder with no bin\java.exe inside is refused, while a blank path is refused before
        ' any folder is looked at.
        Assert.Equal("The selected folder is not a valid JDK / JRE", Installer.checkJDKPath(NewFolder()))
        Assert.Equal("The Java path is mandatory", Installer.checkJDKPath(" "))
    End Sub

    <Fact>
    Public Sub CustomizeIniWithoutPortUsesPort80()
        Dim ini As String = Path.Combine(NewFolder(), "FODM.ini")
        File.WriteAllText(ini, "#SERVER_HOST#:#SERVER_PORT#")
        Installer.customizeIni(ini, "C:\Java", "fodm.example", "RSO")
        ' The leading U+FEFF is stripped because the rewritten file may begin with a byte order
        ' mark; the host "fodm.example" has no colon, so the port placeholder becomes 80.
        Assert.Equal("fodm.example:80", File.ReadAllText(ini).TrimStart(ChrW(&HFEFF)))
    End Sub

    <Fact>
    Public Sub CustomizeSQLFillsThePlaceholders()
        Dim sql As String = Path.Combine(NewFolder(), "init.sql")
        File.WriteAllText(sql, "CREATE USER '#ROOT_LOGIN#' IDENTIFIED BY '#ROOT_PASSWORD#'; SET mode='#OLB_MODE#';")
        Installer.customizeSQL(sql, "root", "secret", "basic")
        Assert.Equal("CREATE USER 'root' IDENTIFIED BY 'secret'; SET mode='basic';", File.ReadAllText(sql).TrimStart(ChrW(&HFEFF)))
    End Sub

    <Fact>
    Public Sub GetOLBModeGivesBasicOrRefusesTheKeyFile()
        Dim folder As String = NewFolder()
        Dim refKey As String = Path.Combine(folder, "ref.txt")
        Dim keyFile As String = Path.Combine(folder, "key.txt")
        File.WriteAllText(refKey, "reference")
        File.WriteAllText(keyFile, "not the key")
        ' An empty key path needs no key file and gives the basic mode; a missing file and a file
        ' whose content does not match are refused with different messages.
        Assert.Equal("basic", Installer.getOLBMode(refKey, ""))
        Assert.Equal("The Key File could not be found", Installer.getOLBMode(refKey, Path.Combine(folder, "missing.txt")))
        Assert.Equal("Invalid Key File", Installer.getOLBMode(refKey, keyFile))
    End Sub

    <Fact>
    Public Sub IsPortOpenTellsListeningFromClosed()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Assert.True(Installer.IsPortOpen("127.0.0.1", port))
        listener.Stop()
        ' Once the listener stops, the same port must read as closed, so the result reflects a
        ' real connection attempt rather than a remembered one.
        Assert.False(Installer.IsPortOpen("127.0.0.1", port))
    End Sub

    <Fact>
    Public Sub RunCommandRunsTheProgram()
        Dim made As String = Path.Combine(NewFolder(), "made.txt")
        Installer.runCommand("touch", """" & made & """")
        Assert.True(File.Exists(made))
        ' With redirect, a child that writes more to standard error than a pipe holds still ends,
        ' and both of its outputs are shown.
        Dim captions As New List(Of String)
        Dim answerer As Timer = FormTests.AnswerMessageBoxes(captions, DialogResult.OK, DialogResult.OK)
        ' The second argument is one shell line: 100000 zero bytes go to standard error, then
        ' "done" to standard output.
        Installer.runCommand("sh", "-c ""head -c 100000 /dev/zero >&2; echo done""", True)
        answerer.Dispose()
        Assert.Equal(2, captions.Count)
    End Sub

    <Fact>
    Public Sub UnZipUnpacksIntoTheFolder()
        Dim folder As String = NewFolder()
        Dim archive As String = Path.Combine(folder, "a.zip")
        Using zip As New Ionic.Zip.ZipFile()
            ' The entry sits in a subfolder, so UnZip must also create the folders inside the
            ' target.
            zip.AddEntry("sub/b.txt", "inside")
            zip.Save(archive)
        End Using
        Dim target As String = Path.Combine(folder, "out")
        Installer.UnZip(archive, target)
        Assert.Equal("inside", File.ReadAllText(Path.Combine(target, "sub", "b.txt")))
        ' The startup handler serves the zip library from its resource for its own name only,
        ' one copy for all.
        Dim app As New InstallerCS.My.MyApplication
        ' The handler is non-public, so it is reached through reflection and invoked directly with
        ' a built ResolveEventArgs.
        Dim resolve As MethodInfo = app.GetType().GetMethod("CurrentDomain_AssemblyResolve", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim zipName As String = GetType(Ionic.Zip.ZipFile).Assembly.FullName
        Dim served As Assembly = resolve.Invoke(app, {Nothing, New ResolveEventArgs(zipName)})
        Assert.Equal(zipName, served.FullName)
        Assert.Same(served, resolve.Invoke(app, {Nothing, New ResolveEventArgs(zipName)}))
        Assert.Null(resolve.Invoke(app, {Nothing, New ResolveEventArgs("InstallerCS.resources, Culture=fr")}))
    End Sub

End Class
