<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmAbout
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
        Me.LTitle = New System.Windows.Forms.Label
        Me.LVersion = New System.Windows.Forms.Label
        Me.PBOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LTitle
        '
        Me.LTitle.BackColor = System.Drawing.Color.Transparent
        Me.LTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LTitle.Location = New System.Drawing.Point(12, 15)
        Me.LTitle.Name = "LTitle"
        Me.LTitle.Size = New System.Drawing.Size(276, 23)
        Me.LTitle.TabIndex = 0
        Me.LTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LVersion
        '
        Me.LVersion.BackColor = System.Drawing.Color.Transparent
        Me.LVersion.Location = New System.Drawing.Point(12, 45)
        Me.LVersion.Name = "LVersion"
        Me.LVersion.Size = New System.Drawing.Size(276, 17)
        Me.LVersion.TabIndex = 1
        Me.LVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PBOk
        '
        Me.PBOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.PBOk.Image = My.Resources.ManageRes._63X39_ok
        Me.PBOk.Location = New System.Drawing.Point(117, 75)
        Me.PBOk.Name = "PBOk"
        Me.PBOk.Size = New System.Drawing.Size(65, 39)
        Me.PBOk.TabIndex = 2
        Me.PBOk.UseVisualStyleBackColor = False
        '
        'FmAbout
        '
        Me.AcceptButton = Me.PBOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.ManageRes.BGTile_Stripe
        Me.CancelButton = Me.PBOk
        Me.ClientSize = New System.Drawing.Size(300, 128)
        Me.Controls.Add(Me.PBOk)
        Me.Controls.Add(Me.LVersion)
        Me.Controls.Add(Me.LTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LTitle As System.Windows.Forms.Label
    Friend WithEvents LVersion As System.Windows.Forms.Label
    Friend WithEvents PBOk As System.Windows.Forms.Button
End Class
