<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmCustomPurchase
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
        Me.PBHelp = New System.Windows.Forms.Button
        Me.PBCancel = New System.Windows.Forms.Button
        Me.PBOk = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.EnDescription = New System.Windows.Forms.TextBox
        Me.LQuantity = New System.Windows.Forms.Label
        Me.EnQuantity = New System.Windows.Forms.NumericUpDown
        Me.LPrice = New System.Windows.Forms.Label
        Me.EnPrice = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
        Me.CBTax = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.LTotal = New System.Windows.Forms.Label
        CType(Me.EnQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EnPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBHelp
        '
        Me.PBHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBHelp.Image = My.Resources.ManageRes._63X39_help
        Me.PBHelp.Location = New System.Drawing.Point(209, 166)
        Me.PBHelp.Name = "PBHelp"
        Me.PBHelp.Size = New System.Drawing.Size(65, 39)
        Me.PBHelp.TabIndex = 6
        Me.PBHelp.UseVisualStyleBackColor = False
        '
        'PBCancel
        '
        Me.PBCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.PBCancel.Image = My.Resources.ManageRes._63X39_cancel
        Me.PBCancel.Location = New System.Drawing.Point(124, 166)
        Me.PBCancel.Name = "PBCancel"
        Me.PBCancel.Size = New System.Drawing.Size(65, 39)
        Me.PBCancel.TabIndex = 5
        Me.PBCancel.UseVisualStyleBackColor = False
        '
        'PBOk
        '
        Me.PBOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBOk.Image = My.Resources.ManageRes._63X39_ok
        Me.PBOk.Location = New System.Drawing.Point(39, 166)
        Me.PBOk.Name = "PBOk"
        Me.PBOk.Size = New System.Drawing.Size(65, 39)
        Me.PBOk.TabIndex = 4
        Me.PBOk.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(2, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 17)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Description:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnDescription
        '
        Me.EnDescription.Location = New System.Drawing.Point(102, 9)
        Me.EnDescription.MaxLength = 255
        Me.EnDescription.Name = "EnDescription"
        Me.EnDescription.Size = New System.Drawing.Size(197, 20)
        Me.EnDescription.TabIndex = 0
        '
        'LQuantity
        '
        Me.LQuantity.BackColor = System.Drawing.Color.Transparent
        Me.LQuantity.Location = New System.Drawing.Point(2, 44)
        Me.LQuantity.Name = "LQuantity"
        Me.LQuantity.Size = New System.Drawing.Size(94, 17)
        Me.LQuantity.TabIndex = 30
        Me.LQuantity.Text = "Quantity:"
        Me.LQuantity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnQuantity
        '
        Me.EnQuantity.Location = New System.Drawing.Point(102, 42)
        Me.EnQuantity.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.EnQuantity.Name = "EnQuantity"
        Me.EnQuantity.Size = New System.Drawing.Size(89, 20)
        Me.EnQuantity.TabIndex = 1
        '
        'LPrice
        '
        Me.LPrice.BackColor = System.Drawing.Color.Transparent
        Me.LPrice.Location = New System.Drawing.Point(2, 77)
        Me.LPrice.Name = "LPrice"
        Me.LPrice.Size = New System.Drawing.Size(94, 19)
        Me.LPrice.TabIndex = 31
        Me.LPrice.Text = "Price per unit:"
        Me.LPrice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnPrice
        '
        Me.EnPrice.Location = New System.Drawing.Point(102, 75)
        Me.EnPrice.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiterals
        Me.EnPrice.MaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.EnPrice.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.EnPrice.Name = "EnPrice"
        Me.EnPrice.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.EnPrice.Size = New System.Drawing.Size(89, 21)
        Me.EnPrice.TabIndex = 2
        '
        'CBTax
        '
        Me.CBTax.BackColor = System.Drawing.Color.Transparent
        Me.CBTax.Location = New System.Drawing.Point(102, 104)
        Me.CBTax.Name = "CBTax"
        Me.CBTax.Size = New System.Drawing.Size(150, 20)
        Me.CBTax.TabIndex = 3
        Me.CBTax.Text = "Charge sales tax"
        Me.CBTax.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, 134)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 19)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Total:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LTotal
        '
        Me.LTotal.BackColor = System.Drawing.Color.Transparent
        Me.LTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LTotal.Location = New System.Drawing.Point(99, 134)
        Me.LTotal.Name = "LTotal"
        Me.LTotal.Size = New System.Drawing.Size(92, 19)
        Me.LTotal.TabIndex = 33
        Me.LTotal.Text = "$0.00"
        Me.LTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FmCustomPurchase
        '
        Me.AcceptButton = Me.PBOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.ManageRes.BGTile_Stripe
        Me.CancelButton = Me.PBCancel
        Me.ClientSize = New System.Drawing.Size(312, 216)
        Me.Controls.Add(Me.LTotal)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CBTax)
        Me.Controls.Add(Me.EnPrice)
        Me.Controls.Add(Me.LPrice)
        Me.Controls.Add(Me.EnQuantity)
        Me.Controls.Add(Me.LQuantity)
        Me.Controls.Add(Me.EnDescription)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PBOk)
        Me.Controls.Add(Me.PBCancel)
        Me.Controls.Add(Me.PBHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmCustomPurchase"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Custom Item"
        CType(Me.EnQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EnPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBHelp As System.Windows.Forms.Button
    Friend WithEvents PBCancel As System.Windows.Forms.Button
    Friend WithEvents PBOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EnDescription As System.Windows.Forms.TextBox
    Friend WithEvents LQuantity As System.Windows.Forms.Label
    Friend WithEvents EnQuantity As System.Windows.Forms.NumericUpDown
    Friend WithEvents LPrice As System.Windows.Forms.Label
    Friend WithEvents EnPrice As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents CBTax As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LTotal As System.Windows.Forms.Label
End Class
