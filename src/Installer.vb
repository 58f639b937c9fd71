' Helpers for a Windows installer that check the chosen install folder and Java home, fill
' placeholder tokens in an INI and a SQL file, unpack a zip archive, create shortcuts, and pick
' the install mode from a key file. The check functions return either a result string or a
' readable error message, so callers must tell the two apart. checkJDKPath runs the chosen
' java.exe with -version and parses its output through checkJDKVersionAndArch, extractVersion and
' extractArch. getOLBMode relies on hash_sha256 and ByteArrayToHex. The module holds no fields,
' and the shortcut helpers report their own errors.
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.Threading


Module Installer

    ''' <summary>
    ''' Returns an empty string when the folder is usable, meaning it does not exist yet or has no
    ''' files at its top level; GetFiles ignores subfolders, so a folder holding only subfolders
    ''' passes. A blank or whitespace-only path gives the mandatory message.
    ''' </summary>
    Public Function checkInstallFolder(ByVal path As String) As String
        If (path.Trim <> "") Then
            If (Directory.Exists(path)) Then
                Dim ary() As String = Directory.GetFiles(path)
                If (ary.Length > 0) Then
                    Return "The installation folder is not empty"
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End If
        Return "The installation folder is mandatory"
    End Function

    ''' <summary>
    ''' Unlike checkInstallFolder, success here returns the arch-version text from
    ''' checkJDKVersionAndArch, for example x64-17.0.2, rather than an empty string.
    ''' </summary>
    Public Function checkJDKPath(ByVal javaPath) As String
        If javaPath.Trim <> "" Then
            ' The folder counts as a JDK or JRE only if bin\java.exe exists under the trimmed
            ' path.
            Dim javaExePath As String = javaPath.Trim & "\bin\java.exe"

            If File.Exists(javaExePath) Then
                Return checkJDKVersionAndArch(javaPath.Trim)
            End If
            Return "The selected folder is not a valid JDK / JRE"

        End If
        Return "The Java path is mandatory"
    End Function

    ''' <summary>
    ''' Starts the executable with a hidden window and waits for it to end. With redirect set, the
    ''' shell is bypassed so both streams can be captured, and after exit stdout and then stderr are
    ''' each shown in a message box.
    ''' </summary>
    Public Sub runCommand(ByVal ExecutablePath As String, ByVal Params As String, Optional ByVal redirect As Boolean = False)

        Dim out As String
        Dim err As String

        Dim pstart As New ProcessStartInfo
        pstart.FileName = ExecutablePath
        pstart.Arguments = Params
        pstart.WindowStyle = ProcessWindowStyle.Hidden
        If (redirect) Then
            pstart.UseShellExecute = False
            pstart.RedirectStandardError = True
            pstart.RedirectStandardOutput = True
        End If

        Dim p As Process = Process.Start(pstart)

        out = ""
        err = ""

        If (redirect) Then
            ' Standard error is read alongside, so a child that fills it does not block.
            Dim errRead As Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            out = p.StandardOutput.ReadToEnd()
            err = errRead.Result
        End If

        p.WaitForExit()

        If redirect Then

            MsgBox(out)
            MsgBox(err)

        End If

        ' Every call blocks for a further five seconds after the process has exited, whatever the
        ' redirect setting.
        Thread.Sleep(5000)

    End Sub

    ''' <summary>
    ''' java -version prints its banner to standard error, so only that stream is read. Reading it
    ''' to the end before WaitForExit keeps the child from blocking on a full pipe. The result joins
    ''' the parsed parts, for example x64 and 1.8.0_202 give x64-1.8.0_202.
    ''' </summary>
    Private Function checkJDKVersionAndArch(ByVal javaPath As String) As String

        Dim p As New Process()
        Dim pstart As New ProcessStartInfo(javaPath & "\bin\java.exe", "-version")
        pstart.UseShellExecute = False
        pstart.WindowStyle = ProcessWindowStyle.Hidden
        pstart.CreateNoWindow = True
        pstart.RedirectStandardOutput = True
        pstart.RedirectStandardError = True
        p.StartInfo = pstart

        p.Start()

        Dim errorReadAll As String = p.StandardError.ReadToEnd()
        p.WaitForExit()
        p.Close()

        Dim version As String = extractVersion(errorReadAll)
        Dim arch As String = extractArch(errorReadAll)

        Return arch & "-" & version

    End Function

    ''' <summary>
    ''' 64-bit Java builds print 64-Bit in their VM line. Output without that marker is reported as
    ''' x86.
    ''' </summary>
    Private Function extractArch(ByVal output As String) As String

        If (output.IndexOf("64-Bit") > 0) Then
            Return "x64"
        End If
        Return "x86"

    End Function

    Private Function extractVersion(ByVal output As String) As String

        ' Both markers contain a quote character, written as a doubled quote inside the literal.
        Dim substr As String = "version """
        Dim stopstr As String = """"

        ' This takes the text between the quotes that follow the prefix: 'java version "1.6.0_45"'
        ' gives 1.6.0_45, and 'openjdk version "17.0.2"' gives 17.0.2.
        Dim version As String = output.Substring(output.IndexOf(substr) + substr.Length)
        version = version.Substring(0, version.IndexOf(stopstr))
        Return version

    End Function

    ''' <summary>
    ''' Fills four placeholders in the INI template and rewrites the file in place. serverHost may
    ''' carry a port after a colon: myhost:8080 gives host myhost and port 8080, while plain myhost
    ''' keeps port 80. The Java entry points at javaw.exe under the chosen home.
    ''' </summary>
    Public Sub customizeIni(ByVal iniPath As String, ByVal javaPath As String, ByVal serverHost As String, ByVal icaoCode As String)

        Dim content As String = File.ReadAllText(iniPath)

        Dim host As String = serverHost
        Dim port As String = "80"

        If (host.IndexOf(":") > 0) Then
            port = serverHost.Substring(serverHost.IndexOf(":") + 1)
            host = serverHost.Substring(0, serverHost.IndexOf(":"))
        End If

        content = content.Replace("#JAVA_PATH#", javaPath & "\bin\javaw.exe")
        content = content.Replace("#SERVER_HOST#", host)
        content = content.Replace("#SERVER_PORT#", port)
        content = content.Replace("#ICAO_CODE#", icaoCode)

        ' False overwrites instead of appending, so the tokens are gone after one run and a second
        ' call finds nothing to replace.
        My.Computer.FileSystem.WriteAllText(iniPath, content, False)


    End Sub

    ''' <summary>
    ''' Inserts the login, password and mode values verbatim in place of their tokens, then
    ''' overwrites the script in place.
    ''' </summary>
    Public Sub customizeSQL(ByVal sqlPath As String, ByVal rootLogin As String, ByVal rootPassword As String, ByVal OLBMode As String)

        Dim content As String = File.ReadAllText(sqlPath)
        content = content.Replace("#ROOT_LOGIN#", rootLogin)
        content = content.Replace("#ROOT_PASSWORD#", rootPassword)
        content = content.Replace("#OLB_MODE#", OLBMode)

        My.Computer.FileSystem.WriteAllText(sqlPath, content, False)


    End Sub

    ''' <summary>
    ''' Extracts every entry under destinationPath and replaces existing files without prompting.
    ''' The zip library is loaded from an embedded resource by the assembly-resolve handler in
    ''' MyApplication.
    ''' </summary>
    Public Sub UnZip(ByVal pathToZipFile As String, ByVal destinationPath As String)

        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(pathToZipFile)
            Dim ent As Ionic.Zip.ZipEntry
            For Each ent In zip
                ent.Extract(destinationPath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
            Next
        End Using


    End Sub

    ''' <summary>
    ''' Deletes any old desktop link of the same name, then creates a desktop link and a Start Menu
    ''' link in a fixed all-users folder. The working directory is the text before the last
    ''' backslash of targetPath, so C:\App\run.exe starts in C:\App. A failure is shown in a message
    ''' box and not rethrown, so the caller carries on.
    ''' </summary>
    Public Sub createShortcut(ByVal targetPath As String, ByVal linkName As String)

        If (File.Exists(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & linkName & ".lnk")) Then
            File.Delete(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & linkName & ".lnk")
        End If

        Dim link As Object
        Dim shell As Object
        Try

            shell = CreateObject("WScript.Shell")

            link = shell.CreateShortcut(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & linkName & ".lnk")

            link.TargetPath = targetPath
            link.WorkingDirectory = targetPath.Substring(0, targetPath.LastIndexOf("\"))
            link.WindowStyle = 1
            link.Save()

            ' CreateDirectory also creates any missing parent folders of this nested path.
            If Not Directory.Exists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Ralsaro\FODM") Then
                Directory.CreateDirectory("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Ralsaro\FODM")
            End If

            link = shell.CreateShortcut("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Ralsaro\FODM\" & linkName & ".lnk")

            link.TargetPath = targetPath
            link.WorkingDirectory = targetPath.Substring(0, targetPath.LastIndexOf("\"))
            link.WindowStyle = 1
            link.Save()

        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The digest is hashed a second time, so the result is SHA-256 of the SHA-256 of the UTF-8
    ''' bytes, given as 64 lowercase hex digits.
    ''' </summary>
    Public Function hash_sha256(ByVal texte As String) As String

        Dim Message As Byte()
        Dim HashValue As Byte()

        Dim encoding As New UTF8Encoding
        Message = encoding.GetBytes(texte)

        Dim SHhash As New SHA256Managed
        HashValue = SHhash.ComputeHash(Message)
        HashValue = SHhash.ComputeHash(HashValue)

        Return ByteArrayToHex(HashValue)

    End Function

    ''' <summary>
    ''' Hex drops leading zeros, so single-digit values get a 0 prefix. For example, byte 10 gives
    ''' A, which is padded to 0A and lowered to 0a by the final LCase.
    ''' </summary>
    Private Function ByteArrayToHex(ByRef ByteArray() As Byte) As String

        Dim lNext As Long, lLowerBound As Long, lUpperBound As Long
        Dim sReturn As String = ""

        lLowerBound = LBound(ByteArray)
        lUpperBound = UBound(ByteArray)

        For lNext = lLowerBound To lUpperBound

            If Len(Hex(ByteArray(lNext))) = 2 Then

                sReturn &= Hex(ByteArray(lNext))

            Else

                sReturn &= "0" & Hex(ByteArray(lNext))

            End If
        Next

        Return LCase(sReturn)

    End Function

    ''' <summary>
    ''' A blank key-file path selects basic mode. Otherwise the key file's text must match the
    ''' double SHA-256 of the refKey file's text, ignoring case and surrounding whitespace: a match
    ''' gives olb, and anything else gives Invalid Key File.
    ''' </summary>
    Public Function getOLBMode(ByVal refKey As String, ByVal keyFile As String) As String

        If keyFile.Trim = "" Then
            Return "basic"
        Else
            If Not File.Exists(keyFile) Then
                Return "The Key File could not be found"
            Else
                Dim keystr As String = File.ReadAllText(keyFile)
                Dim key As String = File.ReadAllText(refKey)
                Dim hashKey As String = hash_sha256(key)
                If keystr.Trim.ToLower = hashKey.Trim.ToLower Then
                    Return "olb"
                Else
                    Return "Invalid Key File"
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Tests reachability by completing a TCP connection. Only a SocketException maps to False;
    ''' other exceptions, such as one for an out-of-range port, reach the caller. The client is
    ''' closed in Finally whether or not it connected.
    ''' </summary>
    Public Function IsPortOpen(ByVal Host As String, ByVal PortNumber As Integer) As Boolean
        Dim PortTCPClient As TcpClient = Nothing
        Try
            PortTCPClient = New TcpClient(Host, PortNumber)
            Return True
        Catch ex As SocketException
            Return False
        Finally
            If PortTCPClient IsNot Nothing Then
                PortTCPClient.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads JavaHome, read-only, from the machine-wide Java Runtime Environment 1.6 registry key.
    ''' A missing key or value gives an empty string.
    ''' </summary>
    Public Function getJREPathFromRegistry() As String

        Dim reg As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\JavaSoft\Java Runtime Environment\1.6", False)
        If (Not IsNothing(reg)) Then
            Return CStr(reg.GetValue("JavaHome", ""))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Creates the same Start Menu link as the second half of createShortcut, without touching the
    ''' desktop. Errors are likewise only shown in a message box.
    ''' </summary>
    Public Sub createStartMenu(ByVal targetPath As String, ByVal linkName As String)


        Dim link As Object
        Dim shell As Object
        Try

            shell = CreateObject("WScript.Shell")

            If Not Directory.Exists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Ralsaro\FODM") Then
                Directory.CreateDirectory("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Ralsaro\FODM")
            End If

            link = shell.CreateShortcut("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Ralsaro\FODM\" & linkName & ".lnk")

            link.TargetPath = targetPath
            link.WorkingDirectory = targetPath.Substring(0, targetPath.LastIndexOf("\"))
            link.WindowStyle = 1
            link.Save()

        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try

    End Sub


End Module
