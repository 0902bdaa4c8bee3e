<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RPClassRoster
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
    Private WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents ReportFooter1 As DataDynamics.ActiveReports.ReportFooter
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
        Me.LSubTitle = New DataDynamics.ActiveReports.Label
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.Label2 = New DataDynamics.ActiveReports.Label
        Me.Label3 = New DataDynamics.ActiveReports.Label
        Me.Line1 = New DataDynamics.ActiveReports.Line
        Me.GroupHeader1 = New DataDynamics.ActiveReports.GroupHeader
        Me.EnGroup = New DataDynamics.ActiveReports.TextBox
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.EnClient = New DataDynamics.ActiveReports.TextBox
        Me.EnPhone = New DataDynamics.ActiveReports.TextBox
        Me.EnStatus = New DataDynamics.ActiveReports.TextBox
        Me.GroupFooter1 = New DataDynamics.ActiveReports.GroupFooter
        Me.EnGroupCount = New DataDynamics.ActiveReports.TextBox
        Me.ReportFooter1 = New DataDynamics.ActiveReports.ReportFooter
        Me.Line2 = New DataDynamics.ActiveReports.Line
        Me.EnCount = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.LFacility = New DataDynamics.ActiveReports.Label
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.ImLogo, Me.LTitle, Me.LFacilityName, Me.LDate, Me.LPage, Me.LSubTitle, Me.Label1, Me.Label2, Me.Label3, Me.Line1})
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
        Me.LTitle.Text = "Class Roster"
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
        'LSubTitle
        '
        Me.LSubTitle.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.LSubTitle.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.LSubTitle.Location = New System.Drawing.PointF(1.875!, 0.625!)
        Me.LSubTitle.Name = "LSubTitle"
        Me.LSubTitle.Size = New System.Drawing.SizeF(3.0!, 0.1875!)
        Me.LSubTitle.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.PointF(0.0!, 0.8125!)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.SizeF(2.3375!, 0.1875!)
        Me.Label1.Text = "Client"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.PointF(2.4!, 0.8125!)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.SizeF(1.5375!, 0.1875!)
        Me.Label2.Text = "Phone"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.PointF(4.0!, 0.8125!)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.SizeF(2.3875!, 0.1875!)
        Me.Label3.Text = "Status"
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
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.EnGroup})
        Me.GroupHeader1.DataField = "Class"
        Me.GroupHeader1.Height = 0.25!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'EnGroup
        '
        Me.EnGroup.DataField = "Class"
        Me.EnGroup.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnGroup.Location = New System.Drawing.PointF(0.0!, 0.03125!)
        Me.EnGroup.Name = "EnGroup"
        Me.EnGroup.Size = New System.Drawing.SizeF(6.46875!, 0.1875!)
        Me.EnGroup.Text = ""
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.EnClient, Me.EnPhone, Me.EnStatus})
        Me.Detail1.Height = 0.2!
        Me.Detail1.Name = "Detail1"
        '
        'EnClient
        '
        Me.EnClient.DataField = "Client"
        Me.EnClient.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnClient.Location = New System.Drawing.PointF(0.0!, 0.0!)
        Me.EnClient.Name = "EnClient"
        Me.EnClient.Size = New System.Drawing.SizeF(2.3375!, 0.1875!)
        Me.EnClient.Text = ""
        '
        'EnPhone
        '
        Me.EnPhone.DataField = "Phone"
        Me.EnPhone.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnPhone.Location = New System.Drawing.PointF(2.4!, 0.0!)
        Me.EnPhone.Name = "EnPhone"
        Me.EnPhone.Size = New System.Drawing.SizeF(1.5375!, 0.1875!)
        Me.EnPhone.Text = ""
        '
        'EnStatus
        '
        Me.EnStatus.DataField = "Status"
        Me.EnStatus.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnStatus.Location = New System.Drawing.PointF(4.0!, 0.0!)
        Me.EnStatus.Name = "EnStatus"
        Me.EnStatus.Size = New System.Drawing.SizeF(2.3875!, 0.1875!)
        Me.EnStatus.Text = ""
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.EnGroupCount})
        Me.GroupFooter1.Height = 0.3125!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'EnGroupCount
        '
        Me.EnGroupCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.EnGroupCount.Location = New System.Drawing.PointF(0.0!, 0.03125!)
        Me.EnGroupCount.Name = "EnGroupCount"
        Me.EnGroupCount.Size = New System.Drawing.SizeF(3.0!, 0.1875!)
        Me.EnGroupCount.Text = ""
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Line2, Me.EnCount})
        Me.ReportFooter1.Height = 0.3125!
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'Line2
        '
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.X1 = 0.0!
        Me.Line2.X2 = 6.46875!
        Me.Line2.Y1 = 0.03125!
        Me.Line2.Y2 = 0.03125!
        '
        'EnCount
        '
        Me.EnCount.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnCount.Location = New System.Drawing.PointF(0.0!, 0.0625!)
        Me.EnCount.Name = "EnCount"
        Me.EnCount.Size = New System.Drawing.SizeF(3.0!, 0.1875!)
        Me.EnCount.Text = ""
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
        'RPClassRoster
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 6.46875!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.ReportFooter1)
        Me.Sections.Add(Me.PageFooter1)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ImLogo As DataDynamics.ActiveReports.Picture
    Friend WithEvents LTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents LFacilityName As DataDynamics.ActiveReports.Label
    Friend WithEvents LDate As DataDynamics.ActiveReports.Label
    Friend WithEvents LPage As DataDynamics.ActiveReports.Label
    Friend WithEvents LSubTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label2 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label3 As DataDynamics.ActiveReports.Label
    Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
    Friend WithEvents EnGroup As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnClient As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnPhone As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnStatus As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnGroupCount As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
    Friend WithEvents EnCount As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LFacility As DataDynamics.ActiveReports.Label
End Class
