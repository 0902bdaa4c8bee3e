Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.Drawing.Drawing2D
Imports System.IO

''' <summary>
''' Settings shared by every report: each report gets this object as RptSettings and reads dates,
''' client and flags from it. The rpt flags choose which reports GetReport builds.
''' </summary>
Public Class CReport
    Public Logo As String
    Public InvoiceNumber As Long
    Public Client As CClient
    Public InactiveClients As Boolean = False
    Public StartDate As Date
    Public EndDate As Date
    Public StartDate2 As Date
    Public EndDate2 As Date
    Public Paid As Boolean = False
    Public SaveAndPrint As Boolean = False
    Public Tendered As Double = -1
    Public PaymentCode As String = ""
    Public CheckNumber As String = ""
    Public IssuedBy As String = ""
    Public IssuedByEmail As String = ""
    Public FileName As String = ""
    'A = the appointments associated with this invoice
    Public A As CAppointment = Nothing
    'Report True False flags
    Public rptInvoice As Boolean = False
    Public rptCover As Boolean = False
    Public rptEnvelope As Boolean = False
    Public rptActiveClientList As Boolean = False
    Public rptInactiveClientList As Boolean = False
    Public rptClientMailingList As Boolean = False
    Public rptUnscheduledClients As Boolean = False
    Public rptUnpurchased As Boolean = False
    Public rptCanceledClass As Boolean = False
    Public rptSessionStatus As Boolean = False
    Public rptSalesDate As Boolean = False
    Public rptSalesItem As Boolean = False
    Public rptSalesTrainer As Boolean = False
    Public rptSalesCompare As Boolean = False
    Public rptPriceList As Boolean = False
    Public rptClientInfo As Boolean = False
    Public rptPayments As Boolean = False
    Public rptPostcard As Boolean = False
    Public rptPostcard35 As Boolean = False
    Public rptPostcard46 As Boolean = False
    Public rptSessionsByTrainer As Boolean = False
    Public rptClassRoster As Boolean = False
    Public rptClientPurchases As Boolean = False
    Public rptMembership As Boolean = False
    Public rptSessionsByClient As Boolean = False
    ''' <summary>
    ''' Must list every rpt flag. If a flag is left out, HasReport returns False when only that
    ''' report is chosen.
    ''' </summary>
    Public Function HasReport() As Boolean
        If rptInvoice Or rptCover Or rptEnvelope Or rptActiveClientList Or rptInactiveClientList Or _
        rptClientMailingList Or rptUnscheduledClients Or rptUnpurchased Or rptCanceledClass Or _
        rptSalesDate Or rptSalesItem Or rptPriceList Or rptClientInfo Or rptPayments Or _
        rptPostcard Or rptPostcard35 Or rptPostcard46 Or rptSalesCompare Or rptSalesTrainer Or _
        rptSessionStatus Or rptSessionsByTrainer Or rptClassRoster Or rptClientPurchases Or _
        rptMembership Or rptSessionsByClient Then
            Return True
        Else
            Return (False)
        End If
    End Function
    Public Sub New()
        GetDefaultLogo()
    End Sub
    ''' <summary>
    ''' Page is ByRef so each report's pages go after the previous report's. If run fails, the error
    ''' is shown, the report adds no pages and Page is unchanged.
    ''' </summary>
    Private Sub InsertPages(ByRef Page As Short, ByRef rptCombined As ActiveReport3, ByRef rpt As Object)
        'Insert the pages of this report onto the combined report object
        Dim i As Integer
        Try
            rpt.run(False)
        Catch ex As Exception
            MsgBox("Unable to run the report: " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End Try
        For i = 0 To rpt.Document.Pages.Count - 1
            rptCombined.Document.Pages.Insert(Page, rpt.Document.Pages(i))
            Page = Page + 1
        Next i
    End Sub
    ''' <summary>
    ''' The order of these blocks sets the page order of the combined report.
    ''' </summary>
    Public Function GetReport() As ActiveReport3
        'This function accesses each report and creates a combined report that includes all of the pages
        Dim Page As Short = 0
        Dim rpt As Object
        Dim rptCombined As New ActiveReport3
        If rptCover = True Then
            rpt = New RPCover
            rpt.RptSettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptInvoice = True Then
            rpt = New RPInvoice
            rpt.RptSettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        ' Envelope and postcards are returned on their own as soon as the first one is found.
        ' Cover and invoice pages already inserted, and all later flags, are left out.
        If rptEnvelope = True Then
            rpt = New RPEnvelope
            rpt.RptSettings = Me
            rpt.run(False)
            Return (rpt)
        End If
        If rptPostcard = True Then
            rpt = New RPPostcard
            rpt.rptsettings = Me
            rpt.run(False)
            Return (rpt)
        End If
        If rptPostcard35 = True Then
            rpt = New RPPostcard35
            rpt.rptsettings = Me
            rpt.run(False)
            Return (rpt)
        End If
        If rptPostcard46 = True Then
            rpt = New RPPostcard46
            rpt.rptsettings = Me
            rpt.run(False)
            Return (rpt)
        End If
        If rptActiveClientList = True Then
            rpt = New RPClientList
            ' InactiveClients must be set before the report runs in InsertPages, since both client
            ' lists use RPClientList and differ only by this field. It stays True after the
            ' inactive list.
            InactiveClients = False
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptInactiveClientList = True Then
            rpt = New RPClientList
            InactiveClients = True
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptClientMailingList = True Then
            ' The mailing list is not given RptSettings.
            rpt = New RPMailingList
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptUnscheduledClients = True Then
            rpt = New RPUnscheduledClients
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptUnpurchased = True Then
            rpt = New RPUnpurchased
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptCanceledClass = True Then
            rpt = New RPCanceledClass
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptSessionStatus = True Then
            rpt = New RPSessionStatus
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptSessionsByTrainer = True Then
            rpt = New RPSessionsByTrainer
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptClassRoster = True Then
            rpt = New RPClassRoster
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptSalesDate = True Then
            rpt = New RPSalesDate
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptSalesItem = True Then
            ' Sales by item reuses RPSalesDate with byitem set.
            rpt = New RPSalesDate
            rpt.rptsettings = Me
            rpt.byitem = True
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptSalesTrainer = True Then
            rpt = New RPSalesTrainer
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptSalesCompare = True Then
            'This report actually gathers information from two rpts.  Thus, it does not visually combine two reports
            'Instead it condenses the information from two reports into one visual display.
            'As such, it can only compare two date ranges; one must be: Rec1 and one Rec2
            Dim F As New FmReportCompare
            F.Rpt = Me
            F.ShowDialog()
            If F.CancelFlag = False Then
                rpt = New RPSalesCompare
                rpt.rptsettings = Me
                InsertPages(Page, rptCombined, rpt)
            End If
            F.Dispose()

        End If
        If rptPriceList = True Then
            rpt = New RPPriceList
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptClientInfo = True Then
            rpt = New RPClientInfo
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptPayments = True Then
            rpt = New RPPayments
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptClientPurchases = True Then
            rpt = New RPPurchasesByTrainer
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptMembership = True Then
            rpt = New RPMembership
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If
        If rptSessionsByClient = True Then
            rpt = New RPSessionsByClient
            rpt.rptsettings = Me
            InsertPages(Page, rptCombined, rpt)
        End If

        ' With no flag set, or every run failing, this is an empty report.
        Return rptCombined

    End Function

    ''' <summary>
    ''' The default logo is the ListCode 30 row with Default = True. The file name is the second "|"
    ''' field of Description, e.g. "Main|logo.bmp" gives "logo.bmp". A Description without "|" makes
    ''' the index throw.
    ''' </summary>
    Public Sub GetDefaultLogo()
        'Get the logo name and convert it to a file name
        Dim RS As New CADORecordset
        Dim SQLStr As String
        Dim S As String
        SQLStr = "Select Description from ListCode where ListCode = 30 and Default = True"
        RS.Open(SQLStr, DB)
        If RS.EOF = True Then
            Logo = ""
            RS.Close()
            Exit Sub
        End If
        S = RS.Fields("Description").Value
        Logo = S.Split("|")(1)
        RS.Close()
    End Sub
    Public Sub GetLogo(ByVal S As String)
        'Get the logo name and convert it to a file name
        Dim RS As New CADORecordset
        Dim SQLStr As String
        Dim Buf As String
        ' Matches Descriptions that start with S. Quotes are doubled, but % and _ in S still act
        ' as wildcards. Only the first row is used, and unlike the default logo, ".cmp" is
        ' appended.
        SQLStr = "Select Description from ListCode where ListCode = 30 and Description like '"
        SQLStr = SQLStr & Replace(S, "'", "''") & "%'"
        RS.Open(SQLStr, DB)
        If RS.EOF = True Then
            Logo = ""
            RS.Close()
            Exit Sub
        End If
        Buf = RS.Fields("Description").Value
        Logo = Buf.Split("|")(1) & ".cmp"
        RS.Close()
    End Sub
    Public Function GetLogoImage() As Image
        ' Returns Nothing when no logo is set, or when the file cannot be opened or read as an
        ' image. A relative path is resolved against the current directory.
        If Logo = "" Then Return Nothing
        Dim fs As FileStream
        Try
            fs = New FileStream(Logo, FileMode.Open, FileAccess.Read)
            Dim logoimage As Image = New Bitmap(Image.FromStream(fs))
            fs.Close()
            Return (logoimage)
        Catch
            If fs IsNot Nothing Then fs.Close()
            Return (Nothing)
        End Try
    End Function
    Public Sub GetMargins(ByRef P As System.Drawing.Printing.PrinterSettings, ByRef PS As DataDynamics.ActiveReports.PageSettings, ByVal M As Single)
        'Get the Printer Margins for Winspool Device
        'P = Printer name ie: Epson
        'M = min margin to use (absolute min varies for different printers with 1/4 in a good bet
        Dim hDC As IntPtr
        Dim TM As Single
        Dim BM As Single
        Dim RM As Single
        Dim LM As Single
        ' If the printer's device context cannot be read, all four margins fall back to 0.25.
        Try
            hDC = Pic.CreateDC("WINSPOOL", P.PrinterName, Nothing, Nothing)
            Pic.GetHardMargins(hDC, LM, TM, RM, BM)
            Pic.DeleteDC(hDC)
        Catch ex As Exception
            PS.Margins.Top = 0.25
            PS.Margins.Bottom = 0.25
            PS.Margins.Left = 0.25
            PS.Margins.Right = 0.25
            Exit Sub
        End Try
        ' The printable area needs to be at least M on the page and can't be any
        ' less than the unprintable margins. Setting the top, bottom, left, and right
        ' margins constrains the printable area of the page to the bounds you set.
        PS.Margins.Top = IIf(TM > M, TM, M) 'Top may not be less than the Top unprintable margin. Note
        ' that this could make the top margin longer than one inch.
        PS.Margins.Bottom = IIf(PS.PaperHeight - BM > M, PS.PaperHeight - BM, M)

        PS.Margins.Left = IIf(LM > M, LM, M)
        PS.Margins.Right = IIf(PS.PaperWidth - RM > M, PS.PaperWidth - RM, M)
    End Sub
    ''' <summary>
    ''' Draws "Void" as a gray outline on a transparent bitmap laid over the whole page. The bitmap
    ''' is 100 pixels per inch, so 850 by 1100 fills 8.5 by 11 inches.
    ''' </summary>
    Public Sub PrintWatermark(ByRef CP As DataDynamics.ActiveReports.Document.Page)
        'Print a watermark on the page
        Dim gp As New GraphicsPath
        Dim i As Integer
        'Load the Graphic path with the text we desire

        For i = 0 To 0
            ' The loop runs once. Size 200 is in bitmap pixels, about 2 inches on the page, with
            ' the text box at (1, 250).
            gp.AddString("Void", New System.Drawing.FontFamily("Arial"), FontStyle.Regular, 200, New Point(1, (i + 1) * 250), StringFormat.GenericTypographic)
        Next
        Dim bm As Bitmap
        Dim g As Graphics
        ' The shift moves the text box from (1, 250) to (-149, 500) in landscape and to (201, 50)
        ' in portrait, about 2 in from the left and 0.5 in from the top.
        If CP.Orientation = PageOrientation.Landscape Then
            bm = New Bitmap(1100, 850)
            bm.MakeTransparent()
            g = Graphics.FromImage(bm)
            g.TranslateTransform(-150, 250)
        Else
            bm = New Bitmap(850, 1100)
            bm.MakeTransparent()
            g = Graphics.FromImage(bm)
            g.TranslateTransform(200, -200)
        End If
        'set smoothing mode for graphics
        g.SmoothingMode = SmoothingMode.HighQuality
        ' draw the graphic
        Using P As New Pen(Color.Gray, 1)
            g.DrawPath(P, gp)
        End Using
        g.Dispose()
        gp.Dispose()
        'draw the image to the print page
        If CP.Orientation = PageOrientation.Landscape Then
            ' The drawn size must match the bitmap's orientation to keep the 100 pixels per inch
            ' scale.
            CP.DrawImage(bm, 0, 0, 11, 8.5)
        Else
            CP.DrawImage(bm, 0, 0, 8.5, 11)
        End If
    End Sub
End Class
