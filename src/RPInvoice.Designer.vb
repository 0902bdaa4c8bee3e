<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RPInvoice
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
        Me.EnFacility = New DataDynamics.ActiveReports.TextBox
        Me.EnInvoice = New DataDynamics.ActiveReports.TextBox
        Me.LPage = New DataDynamics.ActiveReports.Label
        Me.LBillTo = New DataDynamics.ActiveReports.Label
        Me.EnBillTo = New DataDynamics.ActiveReports.TextBox
        Me.EnStatus = New DataDynamics.ActiveReports.TextBox
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.Label2 = New DataDynamics.ActiveReports.Label
        Me.Label3 = New DataDynamics.ActiveReports.Label
        Me.Label4 = New DataDynamics.ActiveReports.Label
        Me.Label5 = New DataDynamics.ActiveReports.Label
        Me.Label6 = New DataDynamics.ActiveReports.Label
        Me.Line1 = New DataDynamics.ActiveReports.Line
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.EnDate = New DataDynamics.ActiveReports.TextBox
        Me.EnDescription = New DataDynamics.ActiveReports.TextBox
        Me.EnQuantity = New DataDynamics.ActiveReports.TextBox
        Me.EnPrice = New DataDynamics.ActiveReports.TextBox
        Me.EnTax = New DataDynamics.ActiveReports.TextBox
        Me.EnAmount = New DataDynamics.ActiveReports.TextBox
        Me.ReportFooter1 = New DataDynamics.ActiveReports.ReportFooter
        Me.Line2 = New DataDynamics.ActiveReports.Line
        Me.EnIssued = New DataDynamics.ActiveReports.TextBox
        Me.EnCaptions = New DataDynamics.ActiveReports.TextBox
        Me.EnTotals = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.LFacility = New DataDynamics.ActiveReports.Label
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.ImLogo, Me.LTitle, Me.EnFacility, Me.EnInvoice, Me.LPage, Me.LBillTo, Me.EnBillTo, Me.EnStatus, Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Label6, Me.Line1})
        Me.PageHeader1.Height = 2.3125!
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
        Me.LTitle.Text = "Invoice"
        '
        'EnFacility
        '
        Me.EnFacility.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.EnFacility.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.EnFacility.Location = New System.Drawing.PointF(1.875!, 0.375!)
        Me.EnFacility.Name = "EnFacility"
        Me.EnFacility.Size = New System.Drawing.SizeF(3.0!, 0.625!)
        Me.EnFacility.Text = ""
        '
        'EnInvoice
        '
        Me.EnInvoice.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnInvoice.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnInvoice.Location = New System.Drawing.PointF(4.9375!, 0.0!)
        Me.EnInvoice.Name = "EnInvoice"
        Me.EnInvoice.Size = New System.Drawing.SizeF(1.53125!, 0.375!)
        Me.EnInvoice.Text = ""
        '
        'LPage
        '
        Me.LPage.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.LPage.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.LPage.Location = New System.Drawing.PointF(4.9375!, 0.4375!)
        Me.LPage.Name = "LPage"
        Me.LPage.Size = New System.Drawing.SizeF(1.53125!, 0.1875!)
        Me.LPage.Text = ""
        '
        'LBillTo
        '
        Me.LBillTo.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LBillTo.Location = New System.Drawing.PointF(0.0!, 1.0625!)
        Me.LBillTo.Name = "LBillTo"
        Me.LBillTo.Size = New System.Drawing.SizeF(1.0!, 0.1875!)
        Me.LBillTo.Text = "Bill To:"
        '
        'EnBillTo
        '
        Me.EnBillTo.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnBillTo.Location = New System.Drawing.PointF(0.0!, 1.25!)
        Me.EnBillTo.Name = "EnBillTo"
        Me.EnBillTo.Size = New System.Drawing.SizeF(3.0!, 0.75!)
        Me.EnBillTo.Text = ""
        '
        'EnStatus
        '
        Me.EnStatus.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnStatus.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnStatus.Location = New System.Drawing.PointF(4.9375!, 1.0625!)
        Me.EnStatus.Name = "EnStatus"
        Me.EnStatus.Size = New System.Drawing.SizeF(1.53125!, 0.1875!)
        Me.EnStatus.Text = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.PointF(0.0!, 2.0625!)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.SizeF(0.875!, 0.1875!)
        Me.Label1.Text = "Date"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.PointF(0.9375!, 2.0625!)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.SizeF(2.625!, 0.1875!)
        Me.Label2.Text = "Description"
        '
        'Label3
        '
        Me.Label3.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.PointF(3.625!, 2.0625!)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.SizeF(0.5!, 0.1875!)
        Me.Label3.Text = "Qty"
        '
        'Label4
        '
        Me.Label4.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.PointF(4.1875!, 2.0625!)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.SizeF(0.75!, 0.1875!)
        Me.Label4.Text = "Price"
        '
        'Label5
        '
        Me.Label5.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.PointF(5.0!, 2.0625!)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.SizeF(0.625!, 0.1875!)
        Me.Label5.Text = "Tax"
        '
        'Label6
        '
        Me.Label6.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.PointF(5.6875!, 2.0625!)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.SizeF(0.78125!, 0.1875!)
        Me.Label6.Text = "Amount"
        '
        'Line1
        '
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.X1 = 0.0!
        Me.Line1.X2 = 6.46875!
        Me.Line1.Y1 = 2.25!
        Me.Line1.Y2 = 2.25!
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.EnDate, Me.EnDescription, Me.EnQuantity, Me.EnPrice, Me.EnTax, Me.EnAmount})
        Me.Detail1.Height = 0.2!
        Me.Detail1.Name = "Detail1"
        '
        'EnDate
        '
        Me.EnDate.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnDate.Location = New System.Drawing.PointF(0.0!, 0.0!)
        Me.EnDate.Name = "EnDate"
        Me.EnDate.Size = New System.Drawing.SizeF(0.875!, 0.1875!)
        Me.EnDate.Text = ""
        '
        'EnDescription
        '
        Me.EnDescription.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnDescription.Location = New System.Drawing.PointF(0.9375!, 0.0!)
        Me.EnDescription.Name = "EnDescription"
        Me.EnDescription.Size = New System.Drawing.SizeF(2.625!, 0.1875!)
        Me.EnDescription.Text = ""
        '
        'EnQuantity
        '
        Me.EnQuantity.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnQuantity.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnQuantity.Location = New System.Drawing.PointF(3.625!, 0.0!)
        Me.EnQuantity.Name = "EnQuantity"
        Me.EnQuantity.Size = New System.Drawing.SizeF(0.5!, 0.1875!)
        Me.EnQuantity.Text = ""
        '
        'EnPrice
        '
        Me.EnPrice.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnPrice.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnPrice.Location = New System.Drawing.PointF(4.1875!, 0.0!)
        Me.EnPrice.Name = "EnPrice"
        Me.EnPrice.Size = New System.Drawing.SizeF(0.75!, 0.1875!)
        Me.EnPrice.Text = ""
        '
        'EnTax
        '
        Me.EnTax.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnTax.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnTax.Location = New System.Drawing.PointF(5.0!, 0.0!)
        Me.EnTax.Name = "EnTax"
        Me.EnTax.Size = New System.Drawing.SizeF(0.625!, 0.1875!)
        Me.EnTax.Text = ""
        '
        'EnAmount
        '
        Me.EnAmount.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnAmount.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnAmount.Location = New System.Drawing.PointF(5.6875!, 0.0!)
        Me.EnAmount.Name = "EnAmount"
        Me.EnAmount.Size = New System.Drawing.SizeF(0.78125!, 0.1875!)
        Me.EnAmount.Text = ""
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Line2, Me.EnIssued, Me.EnCaptions, Me.EnTotals})
        Me.ReportFooter1.Height = 1.5!
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'Line2
        '
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.X1 = 3.625!
        Me.Line2.X2 = 6.46875!
        Me.Line2.Y1 = 0.03125!
        Me.Line2.Y2 = 0.03125!
        '
        'EnIssued
        '
        Me.EnIssued.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnIssued.Location = New System.Drawing.PointF(0.0!, 0.0625!)
        Me.EnIssued.Name = "EnIssued"
        Me.EnIssued.Size = New System.Drawing.SizeF(3.0!, 0.375!)
        Me.EnIssued.Text = ""
        '
        'EnCaptions
        '
        Me.EnCaptions.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnCaptions.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.EnCaptions.Location = New System.Drawing.PointF(3.125!, 0.0625!)
        Me.EnCaptions.Name = "EnCaptions"
        Me.EnCaptions.Size = New System.Drawing.SizeF(1.875!, 1.25!)
        Me.EnCaptions.Text = ""
        '
        'EnTotals
        '
        Me.EnTotals.Alignment = DataDynamics.ActiveReports.TextAlignment.Right
        Me.EnTotals.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnTotals.Location = New System.Drawing.PointF(5.0625!, 0.0625!)
        Me.EnTotals.Name = "EnTotals"
        Me.EnTotals.Size = New System.Drawing.SizeF(1.40625!, 1.25!)
        Me.EnTotals.Text = ""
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
        'RPInvoice
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 6.46875!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.ReportFooter1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight" & _
                    ": normal; font-size: 10pt; color: Black; ", "Normal"))
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ImLogo As DataDynamics.ActiveReports.Picture
    Friend WithEvents LTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents EnFacility As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnInvoice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LPage As DataDynamics.ActiveReports.Label
    Friend WithEvents LBillTo As DataDynamics.ActiveReports.Label
    Friend WithEvents EnBillTo As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnStatus As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label2 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label3 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label4 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label5 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label6 As DataDynamics.ActiveReports.Label
    Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
    Friend WithEvents EnDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnDescription As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnQuantity As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnTax As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnAmount As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
    Friend WithEvents EnIssued As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnCaptions As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnTotals As DataDynamics.ActiveReports.TextBox
    Friend WithEvents LFacility As DataDynamics.ActiveReports.Label
End Class
