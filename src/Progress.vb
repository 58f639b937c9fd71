''' <summary>
''' Installs the FODM client as a progress dialog: setParams must store the paths, server host,
''' architecture flag, version and ICAO code before the form is shown, because the Shown handler
''' reads them. The whole install then runs synchronously on the UI thread. It creates the folder,
''' downloads a zip over HTTP, extracts it, deletes the zip, creates shortcuts and writes settings
''' into FODM.ini, then closes the form.
''' </summary>
Public Class Progress
    Public Const URL_32 As String = "/FODM32.zip"
    Public Const URL_64 As String = "/FODM64.zip"
    Dim JDKPath, InstallPath, ServerHost As String
    Dim arch32 As Boolean
    Dim fodmVersion As String
    Dim icaoCode As String


    Public Sub setParams(ByVal _JDKPath As String, ByVal _InstallPath As String, ByVal _ServerHost As String, ByVal _arch32 As Boolean, ByVal _fodmVersion As String, ByVal _icaoCode As String)
        JDKPath = _JDKPath
        InstallPath = _InstallPath
        ServerHost = _ServerHost
        arch32 = _arch32
        fodmVersion = _fodmVersion
        icaoCode = _icaoCode
    End Sub


    Private Sub Progress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
    End Sub

    Private Sub Progress_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Cursor = Windows.Forms.Cursors.WaitCursor

        ' Creating folder
        LblStatus.Text = "Preparing installation folder"
        ' Refresh forces the new status text to paint, since the blocking work below keeps the
        ' message loop from running.
        Refresh()
        System.IO.Directory.CreateDirectory(InstallPath)

        ' Downloading FODM
        LblStatus.Text = "Downloading FODM client"
        Refresh()
        ' Either archive is saved under the same name FODM.zip, so the later steps need no branch
        ' on architecture.
        If arch32 Then
            My.Computer.Network.DownloadFile("http://" & ServerHost & URL_32, InstallPath & "\FODM.zip")
        Else
            My.Computer.Network.DownloadFile("http://" & ServerHost & URL_64, InstallPath & "\FODM.zip")
        End If

        'Extracting FODM
        LblStatus.Text = "Copying FODM client files"
        Refresh()
        Installer.UnZip(InstallPath & "\FODM.zip", InstallPath)

        ' Removing temporary file
        LblStatus.Text = "Cleaning installation folder"
        Refresh()
        System.IO.File.Delete(InstallPath & "\FODM.zip")

        ' Creating shortcuts
        LblStatus.Text = "Creating FODM shortcut"
        Refresh()
        ' FODM.exe and FODM.ini are expected to come out of the extracted archive.
        Installer.createShortcut(InstallPath & "\FODM.exe", "FODM " & fodmVersion)
        Installer.createStartMenu(InstallPath & "\Uninstaller.exe", "Uninstall")

        ' Customizing ini
        LblStatus.Text = "Configuring FODM client"
        Refresh()
        Installer.customizeIni(InstallPath & "\FODM.ini", JDKPath, ServerHost, icaoCode)

        Cursor = Windows.Forms.Cursors.Default
        Me.Close()
    End Sub

End Class
