<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmAddClient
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
        Me.LClientId = New System.Windows.Forms.Label
        Me.EnClientId = New System.Windows.Forms.TextBox
        Me.LName = New System.Windows.Forms.Label
        Me.EnName = New System.Windows.Forms.TextBox
        Me.LAddress = New System.Windows.Forms.Label
        Me.EnAddress1 = New System.Windows.Forms.TextBox
        Me.EnAddress2 = New System.Windows.Forms.TextBox
        Me.LCity = New System.Windows.Forms.Label
        Me.EnCity = New System.Windows.Forms.TextBox
        Me.LState = New System.Windows.Forms.Label
        Me.EnState = New System.Windows.Forms.TextBox
        Me.LZip = New System.Windows.Forms.Label
        Me.EnZip = New System.Windows.Forms.TextBox
        Me.LCountry = New System.Windows.Forms.Label
        Me.EnCountry = New System.Windows.Forms.TextBox
        Me.CBNoMail = New System.Windows.Forms.CheckBox
        Me.LDOB = New System.Windows.Forms.Label
        Me.CmDOB = New System.Windows.Forms.DateTimePicker
        Me.LGender = New System.Windows.Forms.Label
        Me.CmGender = New System.Windows.Forms.ComboBox
        Me.LHeight = New System.Windows.Forms.Label
        Me.EnHeight = New System.Windows.Forms.TextBox
        Me.CmHeightUnits = New System.Windows.Forms.ComboBox
        Me.LTrainer = New System.Windows.Forms.Label
        Me.CmTrainer = New System.Windows.Forms.ComboBox
        Me.LSince = New System.Windows.Forms.Label
        Me.CmSince = New System.Windows.Forms.DateTimePicker
        Me.LOccupation = New System.Windows.Forms.Label
        Me.EnOccupation = New System.Windows.Forms.TextBox
        Me.LContact = New System.Windows.Forms.Label
        Me.EnContact = New System.Windows.Forms.TextBox
        Me.LContactPhone = New System.Windows.Forms.Label
        Me.EnContactPhone = New System.Windows.Forms.TextBox
        Me.LReferred = New System.Windows.Forms.Label
        Me.EnReferred = New System.Windows.Forms.TextBox
        Me.LNotes = New System.Windows.Forms.Label
        Me.EnNotes = New System.Windows.Forms.TextBox
        Me.PBOk = New System.Windows.Forms.Button
        Me.PBCancel = New System.Windows.Forms.Button
        Me.PBHelp = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LClientId
        '
        Me.LClientId.BackColor = System.Drawing.Color.Transparent
        Me.LClientId.Location = New System.Drawing.Point(10, 15)
        Me.LClientId.Name = "LClientId"
        Me.LClientId.Size = New System.Drawing.Size(100, 13)
        Me.LClientId.TabIndex = 23
        Me.LClientId.Text = "Client Id:"
        Me.LClientId.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnClientId
        '
        Me.EnClientId.Location = New System.Drawing.Point(115, 12)
        Me.EnClientId.Name = "EnClientId"
        Me.EnClientId.Size = New System.Drawing.Size(170, 20)
        Me.EnClientId.TabIndex = 0
        '
        'LName
        '
        Me.LName.BackColor = System.Drawing.Color.Transparent
        Me.LName.Location = New System.Drawing.Point(10, 41)
        Me.LName.Name = "LName"
        Me.LName.Size = New System.Drawing.Size(100, 13)
        Me.LName.TabIndex = 24
        Me.LName.Text = "Name:"
        Me.LName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnName
        '
        Me.EnName.Location = New System.Drawing.Point(115, 38)
        Me.EnName.Name = "EnName"
        Me.EnName.Size = New System.Drawing.Size(170, 20)
        Me.EnName.TabIndex = 1
        '
        'LAddress
        '
        Me.LAddress.BackColor = System.Drawing.Color.Transparent
        Me.LAddress.Location = New System.Drawing.Point(10, 67)
        Me.LAddress.Name = "LAddress"
        Me.LAddress.Size = New System.Drawing.Size(100, 13)
        Me.LAddress.TabIndex = 25
        Me.LAddress.Text = "Address:"
        Me.LAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnAddress1
        '
        Me.EnAddress1.Location = New System.Drawing.Point(115, 64)
        Me.EnAddress1.Name = "EnAddress1"
        Me.EnAddress1.Size = New System.Drawing.Size(170, 20)
        Me.EnAddress1.TabIndex = 2
        '
        'EnAddress2
        '
        Me.EnAddress2.Location = New System.Drawing.Point(115, 90)
        Me.EnAddress2.Name = "EnAddress2"
        Me.EnAddress2.Size = New System.Drawing.Size(170, 20)
        Me.EnAddress2.TabIndex = 3
        '
        'LCity
        '
        Me.LCity.BackColor = System.Drawing.Color.Transparent
        Me.LCity.Location = New System.Drawing.Point(10, 119)
        Me.LCity.Name = "LCity"
        Me.LCity.Size = New System.Drawing.Size(100, 13)
        Me.LCity.TabIndex = 26
        Me.LCity.Text = "City:"
        Me.LCity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnCity
        '
        Me.EnCity.Location = New System.Drawing.Point(115, 116)
        Me.EnCity.Name = "EnCity"
        Me.EnCity.Size = New System.Drawing.Size(170, 20)
        Me.EnCity.TabIndex = 4
        '
        'LState
        '
        Me.LState.BackColor = System.Drawing.Color.Transparent
        Me.LState.Location = New System.Drawing.Point(10, 145)
        Me.LState.Name = "LState"
        Me.LState.Size = New System.Drawing.Size(100, 13)
        Me.LState.TabIndex = 27
        Me.LState.Text = "State:"
        Me.LState.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnState
        '
        Me.EnState.Location = New System.Drawing.Point(115, 142)
        Me.EnState.Name = "EnState"
        Me.EnState.Size = New System.Drawing.Size(170, 20)
        Me.EnState.TabIndex = 5
        '
        'LZip
        '
        Me.LZip.BackColor = System.Drawing.Color.Transparent
        Me.LZip.Location = New System.Drawing.Point(10, 171)
        Me.LZip.Name = "LZip"
        Me.LZip.Size = New System.Drawing.Size(100, 13)
        Me.LZip.TabIndex = 28
        Me.LZip.Text = "Zip:"
        Me.LZip.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnZip
        '
        Me.EnZip.Location = New System.Drawing.Point(115, 168)
        Me.EnZip.Name = "EnZip"
        Me.EnZip.Size = New System.Drawing.Size(170, 20)
        Me.EnZip.TabIndex = 6
        '
        'LCountry
        '
        Me.LCountry.BackColor = System.Drawing.Color.Transparent
        Me.LCountry.Location = New System.Drawing.Point(10, 197)
        Me.LCountry.Name = "LCountry"
        Me.LCountry.Size = New System.Drawing.Size(100, 13)
        Me.LCountry.TabIndex = 29
        Me.LCountry.Text = "Country:"
        Me.LCountry.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnCountry
        '
        Me.EnCountry.Location = New System.Drawing.Point(115, 194)
        Me.EnCountry.Name = "EnCountry"
        Me.EnCountry.Size = New System.Drawing.Size(170, 20)
        Me.EnCountry.TabIndex = 7
        '
        'CBNoMail
        '
        Me.CBNoMail.AutoSize = True
        Me.CBNoMail.BackColor = System.Drawing.Color.Transparent
        Me.CBNoMail.Location = New System.Drawing.Point(115, 222)
        Me.CBNoMail.Name = "CBNoMail"
        Me.CBNoMail.Size = New System.Drawing.Size(97, 17)
        Me.CBNoMail.TabIndex = 8
        Me.CBNoMail.Text = "Do not contact"
        Me.CBNoMail.UseVisualStyleBackColor = False
        '
        'LDOB
        '
        Me.LDOB.BackColor = System.Drawing.Color.Transparent
        Me.LDOB.Location = New System.Drawing.Point(295, 15)
        Me.LDOB.Name = "LDOB"
        Me.LDOB.Size = New System.Drawing.Size(100, 13)
        Me.LDOB.TabIndex = 30
        Me.LDOB.Text = "Date of Birth:"
        Me.LDOB.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmDOB
        '
        Me.CmDOB.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CmDOB.Location = New System.Drawing.Point(400, 12)
        Me.CmDOB.Name = "CmDOB"
        Me.CmDOB.Size = New System.Drawing.Size(170, 20)
        Me.CmDOB.TabIndex = 9
        '
        'LGender
        '
        Me.LGender.BackColor = System.Drawing.Color.Transparent
        Me.LGender.Location = New System.Drawing.Point(295, 41)
        Me.LGender.Name = "LGender"
        Me.LGender.Size = New System.Drawing.Size(100, 13)
        Me.LGender.TabIndex = 31
        Me.LGender.Text = "Gender:"
        Me.LGender.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmGender
        '
        Me.CmGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmGender.FormattingEnabled = True
        Me.CmGender.Location = New System.Drawing.Point(400, 38)
        Me.CmGender.Name = "CmGender"
        Me.CmGender.Size = New System.Drawing.Size(170, 21)
        Me.CmGender.TabIndex = 10
        '
        'LHeight
        '
        Me.LHeight.BackColor = System.Drawing.Color.Transparent
        Me.LHeight.Location = New System.Drawing.Point(295, 67)
        Me.LHeight.Name = "LHeight"
        Me.LHeight.Size = New System.Drawing.Size(100, 13)
        Me.LHeight.TabIndex = 32
        Me.LHeight.Text = "Height:"
        Me.LHeight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnHeight
        '
        Me.EnHeight.Location = New System.Drawing.Point(400, 64)
        Me.EnHeight.Name = "EnHeight"
        Me.EnHeight.Size = New System.Drawing.Size(60, 20)
        Me.EnHeight.TabIndex = 11
        '
        'CmHeightUnits
        '
        Me.CmHeightUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmHeightUnits.FormattingEnabled = True
        Me.CmHeightUnits.Location = New System.Drawing.Point(465, 64)
        Me.CmHeightUnits.Name = "CmHeightUnits"
        Me.CmHeightUnits.Size = New System.Drawing.Size(105, 21)
        Me.CmHeightUnits.TabIndex = 12
        '
        'LTrainer
        '
        Me.LTrainer.BackColor = System.Drawing.Color.Transparent
        Me.LTrainer.Location = New System.Drawing.Point(295, 93)
        Me.LTrainer.Name = "LTrainer"
        Me.LTrainer.Size = New System.Drawing.Size(100, 13)
        Me.LTrainer.TabIndex = 33
        Me.LTrainer.Text = "Trainer:"
        Me.LTrainer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmTrainer
        '
        Me.CmTrainer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmTrainer.FormattingEnabled = True
        Me.CmTrainer.Location = New System.Drawing.Point(400, 90)
        Me.CmTrainer.Name = "CmTrainer"
        Me.CmTrainer.Size = New System.Drawing.Size(170, 21)
        Me.CmTrainer.TabIndex = 13
        '
        'LSince
        '
        Me.LSince.BackColor = System.Drawing.Color.Transparent
        Me.LSince.Location = New System.Drawing.Point(295, 119)
        Me.LSince.Name = "LSince"
        Me.LSince.Size = New System.Drawing.Size(100, 13)
        Me.LSince.TabIndex = 34
        Me.LSince.Text = "Customer Since:"
        Me.LSince.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmSince
        '
        Me.CmSince.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CmSince.Location = New System.Drawing.Point(400, 116)
        Me.CmSince.Name = "CmSince"
        Me.CmSince.Size = New System.Drawing.Size(170, 20)
        Me.CmSince.TabIndex = 14
        '
        'LOccupation
        '
        Me.LOccupation.BackColor = System.Drawing.Color.Transparent
        Me.LOccupation.Location = New System.Drawing.Point(295, 145)
        Me.LOccupation.Name = "LOccupation"
        Me.LOccupation.Size = New System.Drawing.Size(100, 13)
        Me.LOccupation.TabIndex = 35
        Me.LOccupation.Text = "Occupation:"
        Me.LOccupation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnOccupation
        '
        Me.EnOccupation.Location = New System.Drawing.Point(400, 142)
        Me.EnOccupation.Name = "EnOccupation"
        Me.EnOccupation.Size = New System.Drawing.Size(170, 20)
        Me.EnOccupation.TabIndex = 15
        '
        'LContact
        '
        Me.LContact.BackColor = System.Drawing.Color.Transparent
        Me.LContact.Location = New System.Drawing.Point(295, 171)
        Me.LContact.Name = "LContact"
        Me.LContact.Size = New System.Drawing.Size(100, 13)
        Me.LContact.TabIndex = 36
        Me.LContact.Text = "Emergency Contact:"
        Me.LContact.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnContact
        '
        Me.EnContact.Location = New System.Drawing.Point(400, 168)
        Me.EnContact.Name = "EnContact"
        Me.EnContact.Size = New System.Drawing.Size(170, 20)
        Me.EnContact.TabIndex = 16
        '
        'LContactPhone
        '
        Me.LContactPhone.BackColor = System.Drawing.Color.Transparent
        Me.LContactPhone.Location = New System.Drawing.Point(295, 197)
        Me.LContactPhone.Name = "LContactPhone"
        Me.LContactPhone.Size = New System.Drawing.Size(100, 13)
        Me.LContactPhone.TabIndex = 37
        Me.LContactPhone.Text = "Contact Phone:"
        Me.LContactPhone.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnContactPhone
        '
        Me.EnContactPhone.Location = New System.Drawing.Point(400, 194)
        Me.EnContactPhone.Name = "EnContactPhone"
        Me.EnContactPhone.Size = New System.Drawing.Size(170, 20)
        Me.EnContactPhone.TabIndex = 17
        '
        'LReferred
        '
        Me.LReferred.BackColor = System.Drawing.Color.Transparent
        Me.LReferred.Location = New System.Drawing.Point(295, 223)
        Me.LReferred.Name = "LReferred"
        Me.LReferred.Size = New System.Drawing.Size(100, 13)
        Me.LReferred.TabIndex = 38
        Me.LReferred.Text = "Referred By:"
        Me.LReferred.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnReferred
        '
        Me.EnReferred.Location = New System.Drawing.Point(400, 220)
        Me.EnReferred.Name = "EnReferred"
        Me.EnReferred.Size = New System.Drawing.Size(170, 20)
        Me.EnReferred.TabIndex = 18
        '
        'LNotes
        '
        Me.LNotes.BackColor = System.Drawing.Color.Transparent
        Me.LNotes.Location = New System.Drawing.Point(10, 253)
        Me.LNotes.Name = "LNotes"
        Me.LNotes.Size = New System.Drawing.Size(100, 13)
        Me.LNotes.TabIndex = 39
        Me.LNotes.Text = "Notes:"
        Me.LNotes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnNotes
        '
        Me.EnNotes.Location = New System.Drawing.Point(115, 250)
        Me.EnNotes.Multiline = True
        Me.EnNotes.Name = "EnNotes"
        Me.EnNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.EnNotes.Size = New System.Drawing.Size(455, 60)
        Me.EnNotes.TabIndex = 19
        '
        'PBOk
        '
        Me.PBOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBOk.Image = My.Resources.ManageRes._63X39_ok
        Me.PBOk.Location = New System.Drawing.Point(167, 322)
        Me.PBOk.Name = "PBOk"
        Me.PBOk.Size = New System.Drawing.Size(65, 39)
        Me.PBOk.TabIndex = 20
        Me.PBOk.UseVisualStyleBackColor = False
        '
        'PBCancel
        '
        Me.PBCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.PBCancel.Image = My.Resources.ManageRes._63X39_cancel
        Me.PBCancel.Location = New System.Drawing.Point(260, 322)
        Me.PBCancel.Name = "PBCancel"
        Me.PBCancel.Size = New System.Drawing.Size(65, 39)
        Me.PBCancel.TabIndex = 21
        Me.PBCancel.UseVisualStyleBackColor = False
        '
        'PBHelp
        '
        Me.PBHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBHelp.Image = My.Resources.ManageRes._63X39_help
        Me.PBHelp.Location = New System.Drawing.Point(353, 322)
        Me.PBHelp.Name = "PBHelp"
        Me.PBHelp.Size = New System.Drawing.Size(65, 39)
        Me.PBHelp.TabIndex = 22
        Me.PBHelp.UseVisualStyleBackColor = False
        '
        'FmAddClient
        '
        Me.AcceptButton = Me.PBOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.ManageRes.BGTile_Stripe
        Me.CancelButton = Me.PBCancel
        Me.ClientSize = New System.Drawing.Size(585, 374)
        Me.Controls.Add(Me.PBHelp)
        Me.Controls.Add(Me.PBCancel)
        Me.Controls.Add(Me.PBOk)
        Me.Controls.Add(Me.EnNotes)
        Me.Controls.Add(Me.LNotes)
        Me.Controls.Add(Me.EnReferred)
        Me.Controls.Add(Me.LReferred)
        Me.Controls.Add(Me.EnContactPhone)
        Me.Controls.Add(Me.LContactPhone)
        Me.Controls.Add(Me.EnContact)
        Me.Controls.Add(Me.LContact)
        Me.Controls.Add(Me.EnOccupation)
        Me.Controls.Add(Me.LOccupation)
        Me.Controls.Add(Me.CmSince)
        Me.Controls.Add(Me.LSince)
        Me.Controls.Add(Me.CmTrainer)
        Me.Controls.Add(Me.LTrainer)
        Me.Controls.Add(Me.CmHeightUnits)
        Me.Controls.Add(Me.EnHeight)
        Me.Controls.Add(Me.LHeight)
        Me.Controls.Add(Me.CmGender)
        Me.Controls.Add(Me.LGender)
        Me.Controls.Add(Me.CmDOB)
        Me.Controls.Add(Me.LDOB)
        Me.Controls.Add(Me.CBNoMail)
        Me.Controls.Add(Me.EnCountry)
        Me.Controls.Add(Me.LCountry)
        Me.Controls.Add(Me.EnZip)
        Me.Controls.Add(Me.LZip)
        Me.Controls.Add(Me.EnState)
        Me.Controls.Add(Me.LState)
        Me.Controls.Add(Me.EnCity)
        Me.Controls.Add(Me.LCity)
        Me.Controls.Add(Me.EnAddress2)
        Me.Controls.Add(Me.EnAddress1)
        Me.Controls.Add(Me.LAddress)
        Me.Controls.Add(Me.EnName)
        Me.Controls.Add(Me.LName)
        Me.Controls.Add(Me.EnClientId)
        Me.Controls.Add(Me.LClientId)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmAddClient"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Client"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LClientId As System.Windows.Forms.Label
    Friend WithEvents EnClientId As System.Windows.Forms.TextBox
    Friend WithEvents LName As System.Windows.Forms.Label
    Friend WithEvents EnName As System.Windows.Forms.TextBox
    Friend WithEvents LAddress As System.Windows.Forms.Label
    Friend WithEvents EnAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents EnAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents LCity As System.Windows.Forms.Label
    Friend WithEvents EnCity As System.Windows.Forms.TextBox
    Friend WithEvents LState As System.Windows.Forms.Label
    Friend WithEvents EnState As System.Windows.Forms.TextBox
    Friend WithEvents LZip As System.Windows.Forms.Label
    Friend WithEvents EnZip As System.Windows.Forms.TextBox
    Friend WithEvents LCountry As System.Windows.Forms.Label
    Friend WithEvents EnCountry As System.Windows.Forms.TextBox
    Friend WithEvents CBNoMail As System.Windows.Forms.CheckBox
    Friend WithEvents LDOB As System.Windows.Forms.Label
    Friend WithEvents CmDOB As System.Windows.Forms.DateTimePicker
    Friend WithEvents LGender As System.Windows.Forms.Label
    Friend WithEvents CmGender As System.Windows.Forms.ComboBox
    Friend WithEvents LHeight As System.Windows.Forms.Label
    Friend WithEvents EnHeight As System.Windows.Forms.TextBox
    Friend WithEvents CmHeightUnits As System.Windows.Forms.ComboBox
    Friend WithEvents LTrainer As System.Windows.Forms.Label
    Friend WithEvents CmTrainer As System.Windows.Forms.ComboBox
    Friend WithEvents LSince As System.Windows.Forms.Label
    Friend WithEvents CmSince As System.Windows.Forms.DateTimePicker
    Friend WithEvents LOccupation As System.Windows.Forms.Label
    Friend WithEvents EnOccupation As System.Windows.Forms.TextBox
    Friend WithEvents LContact As System.Windows.Forms.Label
    Friend WithEvents EnContact As System.Windows.Forms.TextBox
    Friend WithEvents LContactPhone As System.Windows.Forms.Label
    Friend WithEvents EnContactPhone As System.Windows.Forms.TextBox
    Friend WithEvents LReferred As System.Windows.Forms.Label
    Friend WithEvents EnReferred As System.Windows.Forms.TextBox
    Friend WithEvents LNotes As System.Windows.Forms.Label
    Friend WithEvents EnNotes As System.Windows.Forms.TextBox
    Friend WithEvents PBOk As System.Windows.Forms.Button
    Friend WithEvents PBCancel As System.Windows.Forms.Button
    Friend WithEvents PBHelp As System.Windows.Forms.Button
End Class
