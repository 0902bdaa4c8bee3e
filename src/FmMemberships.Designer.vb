<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmMemberships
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
        Me.LBMemberships = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.EnDescription = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.EnFee = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
        Me.Label3 = New System.Windows.Forms.Label
        Me.CmStart = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.CmEnd = New System.Windows.Forms.DateTimePicker
        Me.PBNew = New System.Windows.Forms.Button
        Me.PBSave = New System.Windows.Forms.Button
        Me.PBEnd = New System.Windows.Forms.Button
        Me.PBOk = New System.Windows.Forms.Button
        Me.PBHelp = New System.Windows.Forms.Button
        CType(Me.EnFee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LBMemberships
        '
        Me.LBMemberships.Location = New System.Drawing.Point(12, 12)
        Me.LBMemberships.Name = "LBMemberships"
        Me.LBMemberships.Size = New System.Drawing.Size(376, 95)
        Me.LBMemberships.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(9, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Description:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnDescription
        '
        Me.EnDescription.Location = New System.Drawing.Point(100, 118)
        Me.EnDescription.MaxLength = 255
        Me.EnDescription.Name = "EnDescription"
        Me.EnDescription.Size = New System.Drawing.Size(180, 20)
        Me.EnDescription.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(9, 148)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Monthly fee:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnFee
        '
        Me.EnFee.Location = New System.Drawing.Point(100, 145)
        Me.EnFee.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiterals
        Me.EnFee.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.EnFee.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.EnFee.Name = "EnFee"
        Me.EnFee.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.EnFee.Size = New System.Drawing.Size(89, 21)
        Me.EnFee.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(9, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Start date:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmStart
        '
        Me.CmStart.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CmStart.Location = New System.Drawing.Point(100, 173)
        Me.CmStart.Name = "CmStart"
        Me.CmStart.Size = New System.Drawing.Size(110, 20)
        Me.CmStart.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(9, 202)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "End date:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmEnd
        '
        Me.CmEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CmEnd.Location = New System.Drawing.Point(100, 199)
        Me.CmEnd.Name = "CmEnd"
        Me.CmEnd.ShowCheckBox = True
        Me.CmEnd.Size = New System.Drawing.Size(110, 20)
        Me.CmEnd.TabIndex = 4
        '
        'PBNew
        '
        Me.PBNew.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBNew.Location = New System.Drawing.Point(298, 117)
        Me.PBNew.Name = "PBNew"
        Me.PBNew.Size = New System.Drawing.Size(90, 26)
        Me.PBNew.TabIndex = 5
        Me.PBNew.Text = "New"
        Me.PBNew.UseVisualStyleBackColor = False
        '
        'PBSave
        '
        Me.PBSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBSave.Location = New System.Drawing.Point(298, 149)
        Me.PBSave.Name = "PBSave"
        Me.PBSave.Size = New System.Drawing.Size(90, 26)
        Me.PBSave.TabIndex = 6
        Me.PBSave.Text = "Save"
        Me.PBSave.UseVisualStyleBackColor = False
        '
        'PBEnd
        '
        Me.PBEnd.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBEnd.Location = New System.Drawing.Point(298, 181)
        Me.PBEnd.Name = "PBEnd"
        Me.PBEnd.Size = New System.Drawing.Size(90, 26)
        Me.PBEnd.TabIndex = 7
        Me.PBEnd.Text = "End Now"
        Me.PBEnd.UseVisualStyleBackColor = False
        '
        'PBOk
        '
        Me.PBOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBOk.Image = My.Resources.ManageRes._63X39_ok
        Me.PBOk.Location = New System.Drawing.Point(115, 234)
        Me.PBOk.Name = "PBOk"
        Me.PBOk.Size = New System.Drawing.Size(65, 39)
        Me.PBOk.TabIndex = 8
        Me.PBOk.UseVisualStyleBackColor = False
        '
        'PBHelp
        '
        Me.PBHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBHelp.Image = My.Resources.ManageRes._63X39_help
        Me.PBHelp.Location = New System.Drawing.Point(220, 234)
        Me.PBHelp.Name = "PBHelp"
        Me.PBHelp.Size = New System.Drawing.Size(65, 39)
        Me.PBHelp.TabIndex = 9
        Me.PBHelp.UseVisualStyleBackColor = False
        '
        'FmMemberships
        '
        Me.AcceptButton = Me.PBSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.ManageRes.BGTile_Stripe
        Me.CancelButton = Me.PBOk
        Me.ClientSize = New System.Drawing.Size(400, 285)
        Me.Controls.Add(Me.PBHelp)
        Me.Controls.Add(Me.PBOk)
        Me.Controls.Add(Me.PBEnd)
        Me.Controls.Add(Me.PBSave)
        Me.Controls.Add(Me.PBNew)
        Me.Controls.Add(Me.CmEnd)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmStart)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.EnFee)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.EnDescription)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LBMemberships)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmMemberships"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Memberships"
        CType(Me.EnFee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBMemberships As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EnDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EnFee As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents PBNew As System.Windows.Forms.Button
    Friend WithEvents PBSave As System.Windows.Forms.Button
    Friend WithEvents PBEnd As System.Windows.Forms.Button
    Friend WithEvents PBOk As System.Windows.Forms.Button
    Friend WithEvents PBHelp As System.Windows.Forms.Button
End Class
