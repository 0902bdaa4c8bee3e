<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmDownloadProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LFile = New System.Windows.Forms.Label
        Me.PBar = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'LFile
        '
        Me.LFile.AutoEllipsis = True
        Me.LFile.BackColor = System.Drawing.Color.Transparent
        Me.LFile.Location = New System.Drawing.Point(12, 12)
        Me.LFile.Name = "LFile"
        Me.LFile.Size = New System.Drawing.Size(336, 13)
        Me.LFile.TabIndex = 1
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(12, 34)
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(336, 23)
        Me.PBar.TabIndex = 0
        '
        'FmDownloadProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.ManageRes.BGTile_Stripe
        Me.ClientSize = New System.Drawing.Size(360, 70)
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.LFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmDownloadProgress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Downloading"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LFile As System.Windows.Forms.Label
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
End Class
