<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RPCover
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
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.ImLogo = New DataDynamics.ActiveReports.Picture
        Me.LFacilityName = New DataDynamics.ActiveReports.Label
        Me.EnAddress = New DataDynamics.ActiveReports.TextBox
        Me.LTitle = New DataDynamics.ActiveReports.Label
        Me.EnDates = New DataDynamics.ActiveReports.TextBox
        Me.EnContents = New DataDynamics.ActiveReports.TextBox
        Me.EnPrepared = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.LFacility = New DataDynamics.ActiveReports.Label
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Height = 0.0!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.ImLogo, Me.LFacilityName, Me.EnAddress, Me.LTitle, Me.EnDates, Me.EnContents, Me.EnPrepared})
        Me.Detail1.Height = 9.0!
        Me.Detail1.Name = "Detail1"
        '
        'ImLogo
        '
        Me.ImLogo.Image = Nothing
        Me.ImLogo.LineWeight = 0.0!
        Me.ImLogo.PictureAlignment = DataDynamics.ActiveReports.PictureAlignment.Center
        Me.ImLogo.SizeMode = DataDynamics.ActiveReports.SizeModes.Zoom
        Me.ImLogo.Location = New System.Drawing.PointF(0.0!, 0.5!)
        Me.ImLogo.Name = "ImLogo"
        Me.ImLogo.Size = New System.Drawing.SizeF(6.46875!, 1.5!)
        '
        'LFacilityName
        '
        Me.LFacilityName.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.LFacilityName.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold)
        Me.LFacilityName.Location = New System.Drawing.PointF(0.0!, 2.25!)
        Me.LFacilityName.Name = "LFacilityName"
        Me.LFacilityName.Size = New System.Drawing.SizeF(6.46875!, 0.4375!)
        Me.LFacilityName.Text = ""
        '
        'EnAddress
        '
        Me.EnAddress.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.EnAddress.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.EnAddress.Location = New System.Drawing.PointF(0.0!, 2.75!)
        Me.EnAddress.Name = "EnAddress"
        Me.EnAddress.Size = New System.Drawing.SizeF(6.46875!, 0.75!)
        Me.EnAddress.Text = ""
        '
        'LTitle
        '
        Me.LTitle.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.LTitle.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Bold)
        Me.LTitle.Location = New System.Drawing.PointF(0.0!, 3.75!)
        Me.LTitle.Name = "LTitle"
        Me.LTitle.Size = New System.Drawing.SizeF(6.46875!, 0.4375!)
        Me.LTitle.Text = "Reports"
        '
        'EnDates
        '
        Me.EnDates.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.EnDates.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.EnDates.Location = New System.Drawing.PointF(0.0!, 4.25!)
        Me.EnDates.Name = "EnDates"
        Me.EnDates.Size = New System.Drawing.SizeF(6.46875!, 0.25!)
        Me.EnDates.Text = ""
        '
        'EnContents
        '
        Me.EnContents.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.EnContents.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.EnContents.Location = New System.Drawing.PointF(1.5!, 4.75!)
        Me.EnContents.Name = "EnContents"
        Me.EnContents.Size = New System.Drawing.SizeF(3.46875!, 0.25!)
        Me.EnContents.Text = ""
        '
        'EnPrepared
        '
        Me.EnPrepared.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.EnPrepared.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnPrepared.Location = New System.Drawing.PointF(0.0!, 8.5!)
        Me.EnPrepared.Name = "EnPrepared"
        Me.EnPrepared.Size = New System.Drawing.SizeF(6.46875!, 0.25!)
        Me.EnPrepared.Text = ""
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
        'RPCover
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 6.46875!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight" & _
                    ": normal; font-size: 10pt; color: Black; ", "Normal"))
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ImLogo As DataDynamics.ActiveReports.Picture
    Friend WithEvents LFacilityName As DataDynamics.ActiveReports.Label
    Friend WithEvents EnAddress As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents EnDates As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnContents As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnPrepared As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LFacility As DataDynamics.ActiveReports.Label
End Class
