<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Progress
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
        Me.LblStatus = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LblStatus
        '
        Me.LblStatus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LblStatus.Location = New System.Drawing.Point(42, 64)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(370, 19)
        Me.LblStatus.TabIndex = 0
        Me.LblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Progress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 144)
        Me.Controls.Add(Me.LblStatus)
        Me.Name = "Progress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Installation Progress"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblStatus As System.Windows.Forms.Label
End Class
