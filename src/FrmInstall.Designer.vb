<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInstall
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInstall))
        Me.BtnInstall = New System.Windows.Forms.Button
        Me.BtnExit = New System.Windows.Forms.Button
        Me.radio32 = New System.Windows.Forms.RadioButton
        Me.radio64 = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TxtServerHost = New System.Windows.Forms.TextBox
        Me.LblServerHost = New System.Windows.Forms.Label
        Me.BtnBrowseInstallFolder = New System.Windows.Forms.Button
        Me.TxtInstallFolder = New System.Windows.Forms.TextBox
        Me.LabelInstallFolder = New System.Windows.Forms.Label
        Me.BtnBrowseJDK = New System.Windows.Forms.Button
        Me.TxtJDK = New System.Windows.Forms.TextBox
        Me.LabelJDK = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnInstall
        '
        Me.BtnInstall.Location = New System.Drawing.Point(314, 225)
        Me.BtnInstall.Name = "BtnInstall"
        Me.BtnInstall.Size = New System.Drawing.Size(75, 23)
        Me.BtnInstall.TabIndex = 1
        Me.BtnInstall.Text = "Install"
        Me.BtnInstall.UseVisualStyleBackColor = True
        '
        'BtnExit
        '
        Me.BtnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnExit.Location = New System.Drawing.Point(395, 225)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(75, 23)
        Me.BtnExit.TabIndex = 2
        Me.BtnExit.Text = "Exit"
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'radio32
        '
        Me.radio32.AutoSize = True
        Me.radio32.Checked = True
        Me.radio32.Enabled = False
        Me.radio32.Location = New System.Drawing.Point(190, 231)
        Me.radio32.Name = "radio32"
        Me.radio32.Size = New System.Drawing.Size(56, 17)
        Me.radio32.TabIndex = 11
        Me.radio32.TabStop = True
        Me.radio32.Text = "32 bits"
        Me.radio32.UseVisualStyleBackColor = True
        Me.radio32.Visible = False
        '
        'radio64
        '
        Me.radio64.AutoSize = True
        Me.radio64.Enabled = False
        Me.radio64.Location = New System.Drawing.Point(252, 231)
        Me.radio64.Name = "radio64"
        Me.radio64.Size = New System.Drawing.Size(56, 17)
        Me.radio64.TabIndex = 12
        Me.radio64.Text = "64 bits"
        Me.radio64.UseVisualStyleBackColor = True
        Me.radio64.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtServerHost)
        Me.GroupBox1.Controls.Add(Me.LblServerHost)
        Me.GroupBox1.Controls.Add(Me.BtnBrowseInstallFolder)
        Me.GroupBox1.Controls.Add(Me.TxtInstallFolder)
        Me.GroupBox1.Controls.Add(Me.LabelInstallFolder)
        Me.GroupBox1.Controls.Add(Me.BtnBrowseJDK)
        Me.GroupBox1.Controls.Add(Me.TxtJDK)
        Me.GroupBox1.Controls.Add(Me.LabelJDK)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 110)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(458, 109)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Installation Options"
        '
        'TxtServerHost
        '
        Me.TxtServerHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtServerHost.Location = New System.Drawing.Point(108, 25)
        Me.TxtServerHost.Name = "TxtServerHost"
        Me.TxtServerHost.Size = New System.Drawing.Size(338, 20)
        Me.TxtServerHost.TabIndex = 0
        '
        'LblServerHost
        '
        Me.LblServerHost.AutoSize = True
        Me.LblServerHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblServerHost.Location = New System.Drawing.Point(13, 28)
        Me.LblServerHost.Name = "LblServerHost"
        Me.LblServerHost.Size = New System.Drawing.Size(63, 13)
        Me.LblServerHost.TabIndex = 25
        Me.LblServerHost.Text = "Server Host"
        '
        'BtnBrowseInstallFolder
        '
        Me.BtnBrowseInstallFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBrowseInstallFolder.Location = New System.Drawing.Point(413, 75)
        Me.BtnBrowseInstallFolder.Name = "BtnBrowseInstallFolder"
        Me.BtnBrowseInstallFolder.Size = New System.Drawing.Size(33, 23)
        Me.BtnBrowseInstallFolder.TabIndex = 4
        Me.BtnBrowseInstallFolder.Text = "..."
        Me.BtnBrowseInstallFolder.UseVisualStyleBackColor = True
        '
        'TxtInstallFolder
        '
        Me.TxtInstallFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtInstallFolder.Location = New System.Drawing.Point(108, 77)
        Me.TxtInstallFolder.Name = "TxtInstallFolder"
        Me.TxtInstallFolder.Size = New System.Drawing.Size(299, 20)
        Me.TxtInstallFolder.TabIndex = 3
        Me.TxtInstallFolder.TabStop = False
        '
        'LabelInstallFolder
        '
        Me.LabelInstallFolder.AutoSize = True
        Me.LabelInstallFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInstallFolder.Location = New System.Drawing.Point(13, 80)
        Me.LabelInstallFolder.Name = "LabelInstallFolder"
        Me.LabelInstallFolder.Size = New System.Drawing.Size(89, 13)
        Me.LabelInstallFolder.TabIndex = 22
        Me.LabelInstallFolder.Text = "Installation Folder"
        '
        'BtnBrowseJDK
        '
        Me.BtnBrowseJDK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBrowseJDK.Location = New System.Drawing.Point(413, 49)
        Me.BtnBrowseJDK.Name = "BtnBrowseJDK"
        Me.BtnBrowseJDK.Size = New System.Drawing.Size(33, 23)
        Me.BtnBrowseJDK.TabIndex = 2
        Me.BtnBrowseJDK.Text = "..."
        Me.BtnBrowseJDK.UseVisualStyleBackColor = True
        '
        'TxtJDK
        '
        Me.TxtJDK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtJDK.Location = New System.Drawing.Point(108, 51)
        Me.TxtJDK.Name = "TxtJDK"
        Me.TxtJDK.Size = New System.Drawing.Size(299, 20)
        Me.TxtJDK.TabIndex = 1
        Me.TxtJDK.TabStop = False
        '
        'LabelJDK
        '
        Me.LabelJDK.AutoSize = True
        Me.LabelJDK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelJDK.Location = New System.Drawing.Point(13, 54)
        Me.LabelJDK.Name = "LabelJDK"
        Me.LabelJDK.Size = New System.Drawing.Size(55, 13)
        Me.LabelJDK.TabIndex = 19
        Me.LabelJDK.Text = "Java Path"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(458, 88)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Installation FODM 10.3.4 client/server"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(282, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "This wizard will guide you through FODM client installation."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to Flight Ops Doc Manager 10.3.4 client/server installer."
        '
        'FrmInstall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnExit
        Me.ClientSize = New System.Drawing.Size(482, 257)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.radio64)
        Me.Controls.Add(Me.radio32)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.BtnInstall)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmInstall"
        Me.Text = "Installation FODM 10.3.4 client/server"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnInstall As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents radio32 As System.Windows.Forms.RadioButton
    Friend WithEvents radio64 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtServerHost As System.Windows.Forms.TextBox
    Friend WithEvents LblServerHost As System.Windows.Forms.Label
    Friend WithEvents BtnBrowseInstallFolder As System.Windows.Forms.Button
    Friend WithEvents TxtInstallFolder As System.Windows.Forms.TextBox
    Friend WithEvents LabelInstallFolder As System.Windows.Forms.Label
    Friend WithEvents BtnBrowseJDK As System.Windows.Forms.Button
    Friend WithEvents TxtJDK As System.Windows.Forms.TextBox
    Friend WithEvents LabelJDK As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
