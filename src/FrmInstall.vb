' Collects the install folder, server host and Java path for the FODM client installer, checks
' each, and hands the result to a Progress dialog that performs the install. Load pre-fills the
' folder and a Java path, and the browse buttons recheck a value as soon as it is picked.
' BtnInstall_Click checks everything again in a fixed order: folder, server host, then Java path,
' then asks for confirmation. fodmVersion and icaoCode are filled only by checkServerHost, so that
' check must succeed before Progress.setParams is called.
Imports System.Net

Public Class FrmInstall

    Public fodmVersion As String = ""
    Public arch As String = ""
    Public version As String = ""
    Public installFolderValid As Boolean = False
    Public icaoCode As String

    ''' <summary>
    ''' Returns "" on success or an error message otherwise. Any exception gives the same "not an
    ''' FODM server" message, including a reply shorter than four characters, where Substring
    ''' throws.
    ''' </summary>
    Private Function checkServerHost() As String

        If TxtServerHost.Text.Trim <> "" Then
            Dim client As New WebClient
            Dim strUrl As String = "http://" + TxtServerHost.Text.Trim() + "/fodm.html"
            Try
                Dim s As String = client.DownloadString(strUrl)
                If s.Substring(0, 4) <> "FODM" Then
                    Return "The host '" + TxtServerHost.Text + "' is not an FODM server"
                End If
                ' The reply must begin with "FODM" and the rest is kept as the version, so
                ' "FODM2.1" gives "2.1". If the icao.html request then fails, the method reports
                ' an error but fodmVersion keeps the new value.
                fodmVersion = s.Substring(4)
                icaoCode = client.DownloadString("http://" + TxtServerHost.Text.Trim() + "/icao.html")
                Return ""
            Catch ex As Exception
                Return "The host '" + TxtServerHost.Text + "' is not an FODM server"
            Finally
                client.Dispose()
            End Try
        Else
            Return "The server host is mandatory"
        End If


    End Function

    Private Sub BtnBrowseJDK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowseJDK.Click
        Dim result As String
        Dim dlg As New FolderBrowserDialog

        If DialogResult.OK = dlg.ShowDialog Then
            TxtJDK.Text = dlg.SelectedPath
            result = Installer.checkJDKPath(TxtJDK.Text)
            ' checkJDKPath signals success with a result starting with "x". Any other result is
            ' treated as an error text and shown as is.
            If result.Substring(0, 1) <> "x" Then
                MsgBox(result, MsgBoxStyle.OkOnly, "FODM CS Client Installer")
            Else
                ' The first three characters are the architecture and the character at index 3 is
                ' skipped. A result such as "x86?1.8" gives arch "x86" and version "1.8". Any
                ' architecture other than "x86" selects the 64-bit radio.
                arch = result.Substring(0, 3)
                version = result.Substring(4)
                If arch = "x86" Then
                    radio32.Checked = True
                Else
                    radio64.Checked = True
                End If
            End If
        End If
        dlg.Dispose()
    End Sub

    Private Sub BtnBrowseInstallFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowseInstallFolder.Click
        Dim result As String
        Dim dlg As New FolderBrowserDialog

        If DialogResult.OK = dlg.ShowDialog Then
            TxtInstallFolder.Text = dlg.SelectedPath
            result = Installer.checkInstallFolder(TxtInstallFolder.Text)
            ' installFolderValid follows only the most recent browse or load check.
            ' BtnInstall_Click calls checkInstallFolder again instead of reading this flag.
            If result <> "" Then
                installFolderValid = False
                MsgBox(result, MsgBoxStyle.OkOnly, "FODM CS Client Installer")
            Else
                installFolderValid = True
            End If
        End If
        dlg.Dispose()
    End Sub

    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub

    Private Sub BtnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnInstall.Click

        Dim result As String
        If TxtInstallFolder.Text.Trim = "" Then
            MsgBox("The installation Folder is mandatory", MsgBoxStyle.OkOnly, "FODM CS Client Installer")
            BtnBrowseInstallFolder.Focus()
            'fini
            Return
        End If

        result = Installer.checkInstallFolder(TxtInstallFolder.Text)
        If result <> "" Then
            'fini
            MsgBox(result, MsgBoxStyle.OkOnly, "FODM CS Client Installer")
            Return
        End If

        ' This check needs the network and sets fodmVersion and icaoCode, which are passed to
        ' setParams below.
        result = checkServerHost()
        If result <> "" Then
            'fini
            MsgBox(result, MsgBoxStyle.OkOnly, "FODM CS Client Installer")
            Return
        End If


        If TxtJDK.Text.Trim = "" Then
            MsgBox("The Java Path is mandatory", MsgBoxStyle.OkOnly, "FODM CS Client Installer")
            BtnBrowseJDK.Focus()
            Return
        End If

        result = Installer.checkJDKPath(TxtJDK.Text)

        If result.Substring(0, 1) <> "x" Then
            'fini
            MsgBox(result, MsgBoxStyle.OkOnly, "FODM CS Client Installer")
            BtnBrowseJDK.Focus()
            Return
        End If
        ' A path typed by hand is only checked here, so the architecture follows this check too.
        arch = result.Substring(0, 3)
        version = result.Substring(4)
        If arch = "x86" Then
            radio32.Checked = True
        Else
            radio64.Checked = True
        End If

        ' The summary uses the radio buttons, which were just set from the Java path check, so it
        ' shows the architecture that will actually be installed.
        Dim s As String = "Are you sure you want to install FODM with the following options:" + vbCr + vbCr
        s += vbTab + " - Installation Folder " + vbTab + " : " + TxtInstallFolder.Text + vbCr

        If radio32.Checked Then
            s += vbTab + " - Architecture " + vbTab + " : 32 bits" + vbCr
        Else
            s += vbTab + " - Architecture " + vbTab + " : 64 bits" + vbCr
        End If

        Dim rep As Microsoft.VisualBasic.MsgBoxResult = MsgBox(s, MsgBoxStyle.YesNo, "Confirm")
        If (rep = MsgBoxResult.No) Then
            Return
        End If



        ' start unzip, check progress bar.
        Dim f As New Progress
        f.setParams(TxtJDK.Text.Trim, TxtInstallFolder.Text, TxtServerHost.Text.Trim, radio32.Checked, fodmVersion, icaoCode)
        ' The dialog is modal, so the "finished" message and the Close call run only after the
        ' Progress form has closed.
        f.ShowDialog(Me)


        MsgBox("You can now launch the FODM application using the shortcut on your desktop.", MsgBoxStyle.OkOnly, "Installation Finished")
        Me.Close()
    End Sub

    Private Sub FrmInstall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False

        ' This default folder is checked at the end of Load, so installFolderValid starts as True
        ' only if checkInstallFolder accepts it.
        TxtInstallFolder.Text = "C:\Ralsaro\FODM"

        ' get jdk path from registry.
        TxtJDK.Text = Installer.getJREPathFromRegistry()
        ' find if present version is 32 bits or 64 bits
        Dim result As String
        result = Installer.checkJDKPath(TxtJDK.Text)
        ' If the Java path read from the registry does not pass the check, arch, version and the
        ' radio buttons are left unchanged.
        If result.Substring(0, 1) = "x" Then
            arch = result.Substring(0, 3)
            version = result.Substring(4)
            If arch = "x86" Then
                radio32.Checked = True
            Else
                radio64.Checked = True
            End If
        End If
        result = Installer.checkInstallFolder(TxtInstallFolder.Text)
        If result = "" Then
            installFolderValid = True
        End If
    End Sub

End Class
