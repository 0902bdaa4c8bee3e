<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RPClientInfo
    Inherits DataDynamics.ActiveReports.ActiveReport3

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Report overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the ActiveReports Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents ReportHeader1 As DataDynamics.ActiveReports.ReportHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.ImLogo = New DataDynamics.ActiveReports.Picture
        Me.LTitle = New DataDynamics.ActiveReports.Label
        Me.LFacilityName = New DataDynamics.ActiveReports.Label
        Me.LDate = New DataDynamics.ActiveReports.Label
        Me.LPage = New DataDynamics.ActiveReports.Label
        Me.Line1 = New DataDynamics.ActiveReports.Line
        Me.ReportHeader1 = New DataDynamics.ActiveReports.ReportHeader
        Me.EnName = New DataDynamics.ActiveReports.TextBox
        Me.LC1 = New DataDynamics.ActiveReports.Label
        Me.EnClientId = New DataDynamics.ActiveReports.TextBox
        Me.LC2 = New DataDynamics.ActiveReports.Label
        Me.EnDOB = New DataDynamics.ActiveReports.TextBox
        Me.LC3 = New DataDynamics.ActiveReports.Label
        Me.EnGender = New DataDynamics.ActiveReports.TextBox
        Me.LC4 = New DataDynamics.ActiveReports.Label
        Me.EnHeight = New DataDynamics.ActiveReports.TextBox
        Me.LC5 = New DataDynamics.ActiveReports.Label
        Me.EnOccupation = New DataDynamics.ActiveReports.TextBox
        Me.LC6 = New DataDynamics.ActiveReports.Label
        Me.EnSince = New DataDynamics.ActiveReports.TextBox
        Me.LC7 = New DataDynamics.ActiveReports.Label
        Me.EnTrainer = New DataDynamics.ActiveReports.TextBox
        Me.LC8 = New DataDynamics.ActiveReports.Label
        Me.EnNoMail = New DataDynamics.ActiveReports.TextBox
        Me.LR1 = New DataDynamics.ActiveReports.Label
        Me.EnStatus = New DataDynamics.ActiveReports.TextBox
        Me.LR2 = New DataDynamics.ActiveReports.Label
        Me.EnAddress = New DataDynamics.ActiveReports.TextBox
        Me.LR3 = New DataDynamics.ActiveReports.Label
        Me.EnContact = New DataDynamics.ActiveReports.TextBox
        Me.LR4 = New DataDynamics.ActiveReports.Label
        Me.EnContactPhone = New DataDynamics.ActiveReports.TextBox
        Me.LR5 = New DataDynamics.ActiveReports.Label
        Me.EnReferred = New DataDynamics.ActiveReports.TextBox
        Me.LNotes = New DataDynamics.ActiveReports.Label
        Me.EnNotes = New DataDynamics.ActiveReports.TextBox
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.LList = New DataDynamics.ActiveReports.Label
        Me.SubList = New DataDynamics.ActiveReports.SubReport
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.LFacility = New DataDynamics.ActiveReports.Label
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.ImLogo, Me.LTitle, Me.LFacilityName, Me.LDate, Me.LPage, Me.Line1})
        Me.PageHeader1.Height = 1.0625!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'ImLogo
        '
        Me.ImLogo.Image = Nothing
        Me.ImLogo.LineWeight = 0.0!
        Me.ImLogo.PictureAlignment = DataDynamics.ActiveReports.PictureAlignment.TopLeft
        Me.ImLogo.SizeMode = DataDynamics.ActiveReports.SizeModes.Zoom
        Me.ImLogo.Location = New System.Drawing.PointF(0.0!, 0.0!)
        Me.ImLogo.Name = "ImLogo"
        Me.ImLogo.Size = New System.Drawing.SizeF(1.8125!, 0.75!)
        '
        'LTitle
        '
        Me.LTitle.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.LTitle.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.LTitle.Location = New System.Drawing.PointF(1.875!, 0.0!)
        Me.LTitle.Name = "LTitle"
        Me.LTitle.Size = New System.Drawing.SizeF(3.0!, 0.375!)
        Me.LTitle.Text = "Client Information"
        '
        'LFacilityName
        '
        Me.LFacilityName.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.LFacilityName.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LFacilityName.Location = New System.Drawing.PointF(1.875!, 0.375!)
        Me.LFacilityName.Name = "LFacilityName"
        Me.LFacilityName.Size = New System.Drawing.SizeF(3.0!, 0.25!)
        Me.LFacilityName.Text = ""
        '
        'LDate
        '
        Me.LDate.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.LDate.Location = New System.Drawing.PointF(5.28125!, 0.0!)
        Me.LDate.Name = "LDate"
        Me.LDate.Size = New System.Drawing.SizeF(1.1875!, 0.1875!)
        Me.LDate.Text = ""
        '
        'LPage
        '
        Me.LPage.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.LPage.Location = New System.Drawing.PointF(5.28125!, 0.1875!)
        Me.LPage.Name = "LPage"
        Me.LPage.Size = New System.Drawing.SizeF(1.1875!, 0.1875!)
        Me.LPage.Text = ""
        '
        'Line1
        '
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.X1 = 0.0!
        Me.Line1.X2 = 6.46875!
        Me.Line1.Y1 = 1.0!
        Me.Line1.Y2 = 1.0!
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.EnName, Me.LC1, Me.EnClientId, Me.LC2, Me.EnDOB, Me.LC3, Me.EnGender, Me.LC4, Me.EnHeight, Me.LC5, Me.EnOccupation, Me.LC6, Me.EnSince, Me.LC7, Me.EnTrainer, Me.LC8, Me.EnNoMail, Me.LR1, Me.EnStatus, Me.LR2, Me.EnAddress, Me.LR3, Me.EnContact, Me.LR4, Me.EnContactPhone, Me.LR5, Me.EnReferred, Me.LNotes, Me.EnNotes})
        Me.ReportHeader1.Height = 2.4375!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'EnName
        '
        Me.EnName.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold)
        Me.EnName.Location = New System.Drawing.PointF(0.0!, 0.0!)
        Me.EnName.Name = "EnName"
        Me.EnName.Size = New System.Drawing.SizeF(6.46875!, 0.3125!)
        Me.EnName.Text = ""
        '
        'LC1
        '
        Me.LC1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC1.Location = New System.Drawing.PointF(0.0!, 0.375!)
        Me.LC1.Name = "LC1"
        Me.LC1.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC1.Text = "Client ID:"
        '
        'EnClientId
        '
        Me.EnClientId.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnClientId.Location = New System.Drawing.PointF(1.3125!, 0.375!)
        Me.EnClientId.Name = "EnClientId"
        Me.EnClientId.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnClientId.Text = ""
        '
        'LC2
        '
        Me.LC2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC2.Location = New System.Drawing.PointF(0.0!, 0.5625!)
        Me.LC2.Name = "LC2"
        Me.LC2.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC2.Text = "Date of Birth:"
        '
        'EnDOB
        '
        Me.EnDOB.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnDOB.Location = New System.Drawing.PointF(1.3125!, 0.5625!)
        Me.EnDOB.Name = "EnDOB"
        Me.EnDOB.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnDOB.Text = ""
        '
        'LC3
        '
        Me.LC3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC3.Location = New System.Drawing.PointF(0.0!, 0.75!)
        Me.LC3.Name = "LC3"
        Me.LC3.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC3.Text = "Gender:"
        '
        'EnGender
        '
        Me.EnGender.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnGender.Location = New System.Drawing.PointF(1.3125!, 0.75!)
        Me.EnGender.Name = "EnGender"
        Me.EnGender.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnGender.Text = ""
        '
        'LC4
        '
        Me.LC4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC4.Location = New System.Drawing.PointF(0.0!, 0.9375!)
        Me.LC4.Name = "LC4"
        Me.LC4.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC4.Text = "Height:"
        '
        'EnHeight
        '
        Me.EnHeight.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnHeight.Location = New System.Drawing.PointF(1.3125!, 0.9375!)
        Me.EnHeight.Name = "EnHeight"
        Me.EnHeight.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnHeight.Text = ""
        '
        'LC5
        '
        Me.LC5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC5.Location = New System.Drawing.PointF(0.0!, 1.125!)
        Me.LC5.Name = "LC5"
        Me.LC5.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC5.Text = "Occupation:"
        '
        'EnOccupation
        '
        Me.EnOccupation.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnOccupation.Location = New System.Drawing.PointF(1.3125!, 1.125!)
        Me.EnOccupation.Name = "EnOccupation"
        Me.EnOccupation.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnOccupation.Text = ""
        '
        'LC6
        '
        Me.LC6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC6.Location = New System.Drawing.PointF(0.0!, 1.3125!)
        Me.LC6.Name = "LC6"
        Me.LC6.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC6.Text = "Client Since:"
        '
        'EnSince
        '
        Me.EnSince.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnSince.Location = New System.Drawing.PointF(1.3125!, 1.3125!)
        Me.EnSince.Name = "EnSince"
        Me.EnSince.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnSince.Text = ""
        '
        'LC7
        '
        Me.LC7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC7.Location = New System.Drawing.PointF(0.0!, 1.5!)
        Me.LC7.Name = "LC7"
        Me.LC7.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC7.Text = "Trainer:"
        '
        'EnTrainer
        '
        Me.EnTrainer.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnTrainer.Location = New System.Drawing.PointF(1.3125!, 1.5!)
        Me.EnTrainer.Name = "EnTrainer"
        Me.EnTrainer.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnTrainer.Text = ""
        '
        'LC8
        '
        Me.LC8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LC8.Location = New System.Drawing.PointF(0.0!, 1.6875!)
        Me.LC8.Name = "LC8"
        Me.LC8.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LC8.Text = "Do Not Contact:"
        '
        'EnNoMail
        '
        Me.EnNoMail.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnNoMail.Location = New System.Drawing.PointF(1.3125!, 1.6875!)
        Me.EnNoMail.Name = "EnNoMail"
        Me.EnNoMail.Size = New System.Drawing.SizeF(1.8125!, 0.1875!)
        Me.EnNoMail.Text = ""
        '
        'LR1
        '
        Me.LR1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LR1.Location = New System.Drawing.PointF(3.1875!, 0.375!)
        Me.LR1.Name = "LR1"
        Me.LR1.Size = New System.Drawing.SizeF(1.375!, 0.1875!)
        Me.LR1.Text = "Status:"
        '
        'EnStatus
        '
        Me.EnStatus.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnStatus.Location = New System.Drawing.PointF(4.625!, 0.375!)
        Me.EnStatus.Name = "EnStatus"
        Me.EnStatus.Size = New System.Drawing.SizeF(1.84375!, 0.1875!)
        Me.EnStatus.Text = ""
        '
        'LR2
        '
        Me.LR2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LR2.Location = New System.Drawing.PointF(3.1875!, 0.5625!)
        Me.LR2.Name = "LR2"
        Me.LR2.Size = New System.Drawing.SizeF(1.375!, 0.1875!)
        Me.LR2.Text = "Address:"
        '
        'EnAddress
        '
        Me.EnAddress.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnAddress.Location = New System.Drawing.PointF(4.625!, 0.5625!)
        Me.EnAddress.Name = "EnAddress"
        Me.EnAddress.Size = New System.Drawing.SizeF(1.84375!, 0.75!)
        Me.EnAddress.Text = ""
        '
        'LR3
        '
        Me.LR3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LR3.Location = New System.Drawing.PointF(3.1875!, 1.3125!)
        Me.LR3.Name = "LR3"
        Me.LR3.Size = New System.Drawing.SizeF(1.375!, 0.1875!)
        Me.LR3.Text = "Emergency Contact:"
        '
        'EnContact
        '
        Me.EnContact.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnContact.Location = New System.Drawing.PointF(4.625!, 1.3125!)
        Me.EnContact.Name = "EnContact"
        Me.EnContact.Size = New System.Drawing.SizeF(1.84375!, 0.1875!)
        Me.EnContact.Text = ""
        '
        'LR4
        '
        Me.LR4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LR4.Location = New System.Drawing.PointF(3.1875!, 1.5!)
        Me.LR4.Name = "LR4"
        Me.LR4.Size = New System.Drawing.SizeF(1.375!, 0.1875!)
        Me.LR4.Text = "Contact Phone:"
        '
        'EnContactPhone
        '
        Me.EnContactPhone.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnContactPhone.Location = New System.Drawing.PointF(4.625!, 1.5!)
        Me.EnContactPhone.Name = "EnContactPhone"
        Me.EnContactPhone.Size = New System.Drawing.SizeF(1.84375!, 0.1875!)
        Me.EnContactPhone.Text = ""
        '
        'LR5
        '
        Me.LR5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LR5.Location = New System.Drawing.PointF(3.1875!, 1.6875!)
        Me.LR5.Name = "LR5"
        Me.LR5.Size = New System.Drawing.SizeF(1.375!, 0.1875!)
        Me.LR5.Text = "Referred By:"
        '
        'EnReferred
        '
        Me.EnReferred.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnReferred.Location = New System.Drawing.PointF(4.625!, 1.6875!)
        Me.EnReferred.Name = "EnReferred"
        Me.EnReferred.Size = New System.Drawing.SizeF(1.84375!, 0.1875!)
        Me.EnReferred.Text = ""
        '
        'LNotes
        '
        Me.LNotes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LNotes.Location = New System.Drawing.PointF(0.0!, 2.0!)
        Me.LNotes.Name = "LNotes"
        Me.LNotes.Size = New System.Drawing.SizeF(1.25!, 0.1875!)
        Me.LNotes.Text = "Notes:"
        '
        'EnNotes
        '
        Me.EnNotes.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnNotes.Location = New System.Drawing.PointF(0.0!, 2.1875!)
        Me.EnNotes.Name = "EnNotes"
        Me.EnNotes.Size = New System.Drawing.SizeF(6.46875!, 0.1875!)
        Me.EnNotes.Text = ""
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.LList, Me.SubList})
        Me.Detail1.Height = 0.5!
        Me.Detail1.Name = "Detail1"
        '
        'LList
        '
        Me.LList.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LList.Location = New System.Drawing.PointF(0.0!, 0.0625!)
        Me.LList.Name = "LList"
        Me.LList.Size = New System.Drawing.SizeF(3.0!, 0.21875!)
        Me.LList.Text = ""
        '
        'SubList
        '
        Me.SubList.Report = Nothing
        Me.SubList.Location = New System.Drawing.PointF(0.25!, 0.3125!)
        Me.SubList.Name = "SubList"
        Me.SubList.Size = New System.Drawing.SizeF(4.8125!, 0.1875!)
        '
        'PageFooter1
        '
        Me.PageFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.LFacility})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'LFacility
        '
        Me.LFacility.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.LFacility.Location = New System.Drawing.PointF(0.0!, 0.03125!)
        Me.LFacility.Name = "LFacility"
        Me.LFacility.Size = New System.Drawing.SizeF(6.4375!, 0.1875!)
        Me.LFacility.Text = ""
        '
        'RPClientInfo
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 6.46875!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight" & _
                    ": normal; font-size: 10pt; color: Black; ", "Normal"))
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ImLogo As DataDynamics.ActiveReports.Picture
    Friend WithEvents LTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents LFacilityName As DataDynamics.ActiveReports.Label
    Friend WithEvents LDate As DataDynamics.ActiveReports.Label
    Friend WithEvents LPage As DataDynamics.ActiveReports.Label
    Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
    Friend WithEvents EnName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC1 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnClientId As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC2 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnDOB As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC3 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnGender As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC4 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnHeight As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC5 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnOccupation As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC6 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnSince As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC7 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnTrainer As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LC8 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnNoMail As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LR1 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnStatus As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LR2 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnAddress As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LR3 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnContact As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LR4 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnContactPhone As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LR5 As DataDynamics.ActiveReports.Label
    Friend WithEvents EnReferred As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LNotes As DataDynamics.ActiveReports.Label
    Friend WithEvents EnNotes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LList As DataDynamics.ActiveReports.Label
    Friend WithEvents SubList As DataDynamics.ActiveReports.SubReport
    Friend WithEvents LFacility As DataDynamics.ActiveReports.Label
End Class
