<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RPSalesDate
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
        Me.Label4 = New DataDynamics.ActiveReports.Label
        Me.Label5 = New DataDynamics.ActiveReports.Label
        Me.Line1 = New DataDynamics.ActiveReports.Line
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.EnKey = New DataDynamics.ActiveReports.TextBox
        Me.EnQuantity = New DataDynamics.ActiveReports.TextBox
        Me.EnAmount = New DataDynamics.ActiveReports.TextBox
        Me.EnTax = New DataDynamics.ActiveReports.TextBox
        Me.EnSum = New DataDynamics.ActiveReports.TextBox
        Me.ReportFooter1 = New DataDynamics.ActiveReports.ReportFooter
        Me.Line2 = New DataDynamics.ActiveReports.Line
        Me.EnCount = New DataDynamics.ActiveReports.TextBox
        Me.EnTQuantity = New DataDynamics.ActiveReports.TextBox
        Me.EnTAmount = New DataDynamics.ActiveReports.TextBox
        Me.EnTTax = New DataDynamics.ActiveReports.TextBox
        Me.EnTSum = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.LFacility = New DataDynamics.ActiveReports.Label
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.ImLogo, Me.LTitle, Me.LFacilityName, Me.LDate, Me.LPage, Me.LSubTitle, Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Line1})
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
        Me.LTitle.Text = "Sales by Date"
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
        Me.Label1.Size = New System.Drawing.SizeF(2.3875!, 0.1875!)
        Me.Label1.Text = "Date"
        '
        'Label2
        '
        Me.Label2.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.PointF(2.45!, 0.8125!)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.SizeF(0.7875!, 0.1875!)
        Me.Label2.Text = "Purchases"
        '
        'Label3
        '
        Me.Label3.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.PointF(3.3!, 0.8125!)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.SizeF(0.9875!, 0.1875!)
        Me.Label3.Text = "Sales"
        '
        'Label4
        '
        Me.Label4.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.PointF(4.35!, 0.8125!)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.SizeF(0.9375!, 0.1875!)
        Me.Label4.Text = "Tax"
        '
        'Label5
        '
        Me.Label5.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.PointF(5.35!, 0.8125!)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.SizeF(1.0375!, 0.1875!)
        Me.Label5.Text = "Total"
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
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.EnKey, Me.EnQuantity, Me.EnAmount, Me.EnTax, Me.EnSum})
        Me.Detail1.Height = 0.2!
        Me.Detail1.Name = "Detail1"
        '
        'EnKey
        '
        Me.EnKey.DataField = "Key"
        Me.EnKey.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnKey.Location = New System.Drawing.PointF(0.0!, 0.0!)
        Me.EnKey.Name = "EnKey"
        Me.EnKey.Size = New System.Drawing.SizeF(2.3875!, 0.1875!)
        Me.EnKey.Text = ""
        '
        'EnQuantity
        '
        Me.EnQuantity.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnQuantity.DataField = "Quantity"
        Me.EnQuantity.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnQuantity.Location = New System.Drawing.PointF(2.45!, 0.0!)
        Me.EnQuantity.Name = "EnQuantity"
        Me.EnQuantity.Size = New System.Drawing.SizeF(0.7875!, 0.1875!)
        Me.EnQuantity.Text = ""
        '
        'EnAmount
        '
        Me.EnAmount.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnAmount.DataField = "Amount"
        Me.EnAmount.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnAmount.Location = New System.Drawing.PointF(3.3!, 0.0!)
        Me.EnAmount.Name = "EnAmount"
        Me.EnAmount.OutputFormat = "currency"
        Me.EnAmount.Size = New System.Drawing.SizeF(0.9875!, 0.1875!)
        Me.EnAmount.Text = ""
        '
        'EnTax
        '
        Me.EnTax.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnTax.DataField = "Tax"
        Me.EnTax.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnTax.Location = New System.Drawing.PointF(4.35!, 0.0!)
        Me.EnTax.Name = "EnTax"
        Me.EnTax.OutputFormat = "currency"
        Me.EnTax.Size = New System.Drawing.SizeF(0.9375!, 0.1875!)
        Me.EnTax.Text = ""
        '
        'EnSum
        '
        Me.EnSum.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnSum.DataField = "Total"
        Me.EnSum.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnSum.Location = New System.Drawing.PointF(5.35!, 0.0!)
        Me.EnSum.Name = "EnSum"
        Me.EnSum.OutputFormat = "currency"
        Me.EnSum.Size = New System.Drawing.SizeF(1.0375!, 0.1875!)
        Me.EnSum.Text = ""
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Line2, Me.EnCount, Me.EnTQuantity, Me.EnTAmount, Me.EnTTax, Me.EnTSum})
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
        'EnTQuantity
        '
        Me.EnTQuantity.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnTQuantity.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnTQuantity.Location = New System.Drawing.PointF(2.45!, 0.0625!)
        Me.EnTQuantity.Name = "EnTQuantity"
        Me.EnTQuantity.Size = New System.Drawing.SizeF(0.7875!, 0.1875!)
        Me.EnTQuantity.Text = ""
        '
        'EnTAmount
        '
        Me.EnTAmount.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnTAmount.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnTAmount.Location = New System.Drawing.PointF(3.3!, 0.0625!)
        Me.EnTAmount.Name = "EnTAmount"
        Me.EnTAmount.Size = New System.Drawing.SizeF(0.9875!, 0.1875!)
        Me.EnTAmount.Text = ""
        '
        'EnTTax
        '
        Me.EnTTax.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnTTax.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnTTax.Location = New System.Drawing.PointF(4.35!, 0.0625!)
        Me.EnTTax.Name = "EnTTax"
        Me.EnTTax.Size = New System.Drawing.SizeF(0.9375!, 0.1875!)
        Me.EnTTax.Text = ""
        '
        'EnTSum
        '
        Me.EnTSum.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnTSum.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnTSum.Location = New System.Drawing.PointF(5.35!, 0.0625!)
        Me.EnTSum.Name = "EnTSum"
        Me.EnTSum.Size = New System.Drawing.SizeF(1.0375!, 0.1875!)
        Me.EnTSum.Text = ""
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
        'RPSalesDate
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 6.46875!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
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
    Friend WithEvents Label4 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label5 As DataDynamics.ActiveReports.Label
    Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
    Friend WithEvents EnKey As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnQuantity As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnAmount As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnTax As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnSum As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
    Friend WithEvents EnCount As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnTQuantity As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnTAmount As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnTTax As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnTSum As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LFacility As DataDynamics.ActiveReports.Label
End Class
