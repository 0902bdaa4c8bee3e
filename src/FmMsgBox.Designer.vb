<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmMsgBox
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
        Me.LQuestion = New System.Windows.Forms.Label
        Me.PB1 = New System.Windows.Forms.Button
        Me.PB2 = New System.Windows.Forms.Button
        Me.PB3 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LQuestion
        '
        Me.LQuestion.BackColor = System.Drawing.Color.Transparent
        Me.LQuestion.Location = New System.Drawing.Point(12, 12)
        Me.LQuestion.Name = "LQuestion"
        Me.LQuestion.Size = New System.Drawing.Size(396, 45)
        Me.LQuestion.TabIndex = 3
        '
        'PB1
        '
        Me.PB1.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PB1.Location = New System.Drawing.Point(12, 66)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(128, 30)
        Me.PB1.TabIndex = 0
        Me.PB1.UseVisualStyleBackColor = False
        '
        'PB2
        '
        Me.PB2.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PB2.Location = New System.Drawing.Point(146, 66)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(128, 30)
        Me.PB2.TabIndex = 1
        Me.PB2.UseVisualStyleBackColor = False
        '
        'PB3
        '
        Me.PB3.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PB3.Location = New System.Drawing.Point(280, 66)
        Me.PB3.Name = "PB3"
        Me.PB3.Size = New System.Drawing.Size(128, 30)
        Me.PB3.TabIndex = 2
        Me.PB3.UseVisualStyleBackColor = False
        '
        'FmMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.ManageRes.BGTile_Stripe
        Me.ClientSize = New System.Drawing.Size(420, 108)
        Me.Controls.Add(Me.PB3)
        Me.Controls.Add(Me.PB2)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.LQuestion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmMsgBox"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LQuestion As System.Windows.Forms.Label
    Friend WithEvents PB1 As System.Windows.Forms.Button
    Friend WithEvents PB2 As System.Windows.Forms.Button
    Friend WithEvents PB3 As System.Windows.Forms.Button
End Class
