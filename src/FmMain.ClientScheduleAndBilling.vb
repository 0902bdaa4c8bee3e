' Runs the schedule and billing parts of the main form's client screen. Deleting takes the client
' out of the appointments picked in the schedule grid and saves each change. Printing copies the
' client's appointments into a separate report calendar, widened to whole Monday-to-Sunday weeks,
' and sends it through INDoc; INDoc's page header is drawn by hand in the header event. The
' sessions-by-client report is set up through CReport. Billing shows the client's active
' membership count, which sets Client.HasFee, and AddMembershipFee reads that flag to post at most
' one fee purchase per active membership per call.
Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinSchedule
Imports C1.Win.C1TrueDBGrid
Imports Infragistics.Win
Imports DataDynamics.ActiveReports
Imports System.Drawing.Font
Imports System.Drawing.Image
Imports System.Drawing.FontStyle
Imports DataDynamics.ActiveReports.Export.Pdf
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Partial Class FmMain
    Inherits System.Windows.Forms.Form
#Region "Private procedures for Client Schedule"
    ''' <summary>
    ''' Removes the client from each appointment picked in the schedule grid; class appointments can
    ''' drop a single occurrence or the current and future ones.
    ''' </summary>
    Private Sub PBClientSchDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientSchDelete.Click
        Dim A As AppointmentsSubsetCollection
        Dim I As Integer = 0
        Dim I1 As Integer = 0
        Dim Appt As CAppointment
        Dim MsgFm As FmMsgBox
        If Me.GRClientSchedule.Row = -1 Or Me.GRClientSchedule.Splits(0).Rows.Count = 0 Then
            MsgBox("A valid row must be selected to edit.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' With rows selected, each pass makes the I1-th selected row current so the column reads
        ' below come from it; with none selected the body runs once on the current row and the
        ' loop ends because the count is 0.
        Do
            If GRClientSchedule.SelectedRows.Count > 0 Then
                GRClientSchedule.Row = GRClientSchedule.SelectedRows.Item(I1)
            End If
            ' Columns 2 and 3 give the time range to search, and column 0 holds the key matched
            ' against each appointment's DataKey.
            A = DInfo.GetAppointmentsInRange(Me.GRClientSchedule.Columns(2).Value, Me.GRClientSchedule.Columns(3).Value)
            I = 0
            Do While I < A.Count
                If A(I).DataKey = Me.GRClientSchedule.Columns(0).Value Then
                    Appt = New CAppointment(A(I), DialogStatus.EDIT_SINGLE_DLG)
                    ' Edit status is set before any change, so the save below treats the
                    ' appointment as an edit.
                    Appt.SetEditStatus()
                    If Appt.IsClass Then
                        MsgFm = New FmMsgBox
                        MsgFm.Button1 = "Single Occurance"
                        MsgFm.Button2 = "All Occurances"
                        MsgFm.Button3 = "Cancel"
                        MsgFm.Title = "Delete Occurances"
                        MsgFm.Question = "Delete just this occurance or the current and future occurances of this event?"
                        MsgFm.ShowDialog()
                        MsgFm.Dispose()
                        ' Result holds the caption of the button that was pressed, so it is
                        ' compared with the captions set above.
                        If MsgFm.Result = MsgFm.Button1 Then
                            Appt.RemoveClient(Appt.GetClient(Client.ClientId))
                            ' An occurrence of a series keeps a change of its own only as a variance.
                            Appt.ForceVariance()
                        ElseIf MsgFm.Result = MsgFm.Button2 Then
                            Appt.RemoveClientFuture(Client.ClientId)
                            ' Saved whole under the series' key, not as this day's statuses only.
                            Appt.SetStatus = DialogStatus.EDIT_SINGLE_DLG
                        Else        '  Selected Cancel
                            ' Cancel, like No below, ends the whole handler: rows handled earlier
                            ' stay saved, later selected rows are skipped and the grid is not
                            ' repopulated.
                            Exit Sub
                        End If
                    Else
                        If MsgBox("Are you sure you want to remove this scheduled event?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                            Exit Sub
                        Else
                            Appt.DeleteAppointment(False)
                        End If
                    End If
                    ' The appointment is saved first and then the whole collection, once for each
                    ' matching appointment.
                    Appt.SaveAppointment()
                    SaveAppointments()
                End If
                I += 1
            Loop
            I1 += 1
        Loop While I1 < Me.GRClientSchedule.SelectedRows.Count
        ' Selection is cleared and the grid rebuilt only after every selected row has been
        ' handled.
        GRClientSchedule.SelectedRows.Clear()
        PopulateClientSchedule()
    End Sub
    ''' <summary>
    ''' Draws the print header by hand: the title centred in 20 pt, the page number and date at the
    ''' right, and the report logo at the top left.
    ''' </summary>
    Private Sub Indoc_PageHeaderPrinting(ByVal sender As Object, ByVal e As Infragistics.Win.Printing.HeaderFooterPrintingEventArgs) Handles INDoc.PageHeaderPrinting
        Dim RxDate As String
        Dim RxFont As Font
        Dim myImage As System.Drawing.Image
        Dim W As Integer
        Dim H As Integer
        Dim C As String
        Dim Rpt As New CReport
        Dim Edt As System.Drawing.SizeF
        Dim StringFormat As New StringFormat
        C = "Page: " & e.Document.PageNumber
        RxDate = "Date: " & Microsoft.VisualBasic.Format(Date.Now, "short date")  ' Use today's date
        'draw the Report Title
        RxFont = New Font("Arial", 20, FontStyle.Bold)
        StringFormat.Alignment = StringAlignment.Center
        StringFormat.LineAlignment = StringAlignment.Center
        StringFormat.FormatFlags = StringFormatFlags.NoClip
        StringFormat.FormatFlags += StringFormatFlags.NoWrap     'Needed so that line does not disappear when resized
        StringFormat.Trimming = StringTrimming.None
        ' The title comes from the section's centre text, which PrintCalendar sets before each
        ' print; clearing it afterwards leaves the section with no centre text of its own.
        e.Graphics.DrawString(e.Section.TextCenter, RxFont, Brushes.Black, e.RectInsidePadding, StringFormat)
        e.Section.TextCenter = ""
        'Print the page no
        RxFont = New Font("Arial", 10, FontStyle.Bold)
        ' Both right-hand lines start at the same x, found by measuring the date string and
        ' subtracting its width from the page width less the right margin. The date goes one pixel
        ' below the page line.
        Edt = e.Graphics.MeasureString(RxDate, RxFont, e.RectInsidePadding.Width)
        e.Graphics.DrawString(C, RxFont, Brushes.Black, e.PageSettings.Bounds.Width - e.PageSettings.Margins.Right - Edt.Width, e.RectInsidePadding.Y)
        e.Graphics.DrawString(RxDate, RxFont, Brushes.Black, e.PageSettings.Bounds.Width - e.PageSettings.Margins.Right - Edt.Width, e.RectInsidePadding.Y + Edt.Height + 1)
        ' The logo is scaled to fit 30% of the header width and its full height, keeping its
        ' shape. With a 700 x 50 area, a 200 x 100 image gets W 210 and H 105; H is over 50, so it
        ' becomes 50 x 100. A 100 x 200 image gets 25 x 50.
        Try
            myImage = Image.FromFile(PicPath & Rpt.Logo)
            If myImage.Width > myImage.Height Then
                W = e.RectInsidePadding.Width * 0.3
                H = (myImage.Height / myImage.Width) * e.RectInsidePadding.Width * 0.3
                If H > e.RectInsidePadding.Height Then
                    H = e.RectInsidePadding.Height
                    W = (myImage.Width / myImage.Height) * e.RectInsidePadding.Height
                End If
            Else
                W = (myImage.Width / myImage.Height) * e.RectInsidePadding.Height
                H = e.RectInsidePadding.Height
                If W > e.RectInsidePadding.Width * 0.3 Then
                    W = e.RectInsidePadding.Width * 0.3
                    H = (myImage.Height / myImage.Width) * e.RectInsidePadding.Width * 0.3
                End If
            End If
            e.Graphics.DrawImage(myImage, e.RectInsidePadding.X, e.RectInsidePadding.Y, W, H)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub PrintClientSchedule(ByVal View As Boolean)
        Dim AppointmentsSC As AppointmentsSubsetCollection
        Dim A As Appointment
        Dim Appt As CAppointment
        Dim AppointmentEn As Infragistics.Win.UltraWinSchedule.AppointmentSubsetEnumerator
        Dim SD As DateTime
        Dim ED As DateTime
        ' Demo mode blocks only real printing; preview (View True) still runs.
        If Security.Demo And Not View Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' A print already running on INDoc stops this one.
        If Me.INDoc.IsPrinting Then
            MsgBox("Unable to print. Please restart program and make sure your printers are configured properly.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' The start date moves back to its week's Monday: Sunday goes back 6 days, and Wednesday
        ' (day 3) goes back 2. A Monday stays put.
        SD = CmClientStart.Value
        If SD.DayOfWeek = DayOfWeek.Sunday Then
            SD = SD.AddDays(-6)
        ElseIf SD.DayOfWeek > DayOfWeek.Sunday Then
            SD = SD.AddDays((SD.DayOfWeek - 1) * -1)
        End If
        Me.INDoc.StartDate = SD
        ' The end date moves forward to that week's Sunday: Saturday (day 6) adds 1 and Sunday
        ' stays, so the range covers whole weeks.
        ED = CmClientEnd.Value
        If ED.DayOfWeek > DayOfWeek.Sunday Then
            ED = ED.AddDays(7 - ED.DayOfWeek)
        End If
        Me.INDoc.EndDate = ED
        ' The report calendar is emptied so only this client's appointments are printed.
        Me.DInfoReport.Appointments.Clear()
        AppointmentsSC = Me.DInfo.GetAppointmentsInRange(SD, ED)
        AppointmentEn = AppointmentsSC.GetEnumerator
        Do While AppointmentEn.MoveNext
            A = AppointmentEn.Current
            Appt = New CAppointment(A, DialogStatus.UNKNOWN)
            If Appt.ContainsClient(Client) Then
                ' Each copied entry is labelled with the subject and the name of the appointment's
                ' first staff member.
                Me.DInfoReport.Appointments.Add(Appt.StartDateTime, Appt.EndDateTime, Appt.Subject & " - " & Appt.Staffs.GetStaffbyOrd(0).Name)
            End If
        Loop

        PrintCalendar(View, "Calendar for " & Client.Name)
    End Sub

    ' Previews (View) or prints the week view of the appointments put in DInfoReport, from INDoc's start to end date.
    Private Sub PrintCalendar(ByVal View As Boolean, ByVal Title As String)
        Me.INDoc.CalendarInfo = Me.DInfoReport
        Me.INDoc.PrintRange = SchedulePrintRange.Everything
        ' Only the hours from 5:00 to 20:00 of each day are laid out.
        Me.INDoc.StartTime = New TimeSpan(5, 0, 0)
        Me.INDoc.EndTime = New TimeSpan(20, 0, 0)
        Me.INDoc.CompressWeekends = Infragistics.Win.DefaultableBoolean.False
        Me.INDoc.DrawFilter = Nothing
        Me.INDoc.PrintStyle = SchedulePrintStyle.WeekView
        Me.INDoc.WeeklyLayoutStyle = WeeklyLayoutStyle.OneRowPerDay
        Me.INDoc.Header.Margins.Top = 1
        Me.INDoc.Header.Margins.Bottom = 1
        Me.INDoc.Header.Height = 50
        ' The title is not drawn by the section; Indoc_PageHeaderPrinting draws it and then clears
        ' it.
        Me.INDoc.Header.TextCenter = Title
        Me.INDoc.Header.TextLeft = " "
        Me.INDoc.Footer.TextRight = "Copyright ElteTo Systems, Inc. 2007-10"
        Me.INDoc.Footer.TextLeft = GetReg("FacilityInfo", "")
        Try
            If View Then
                ' The preview dialog is modal, so callers continue only after it closes.
                Me.INPrintPreview.ShowDialog(Me)
            Else
                Me.INDoc.Print()
            End If
        Catch ex As Exception
            MsgBox("Unable to print: " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
        End Try
    End Sub
    ''' <summary>
    ''' Previews the chosen reports: the calendar first, in a modal dialog, then the sessions report
    ''' in a modeless preview window.
    ''' </summary>
    Private Sub PBClientSchView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientSchView.Click
        Dim Rpt As New CReport
        Dim PreView As FmPreview

        PreView = New FmPreview
        ' Nothing is previewed unless at least one report box is ticked.
        If Not CBClientScheduleReport.Checked And Not CBClientApptReport.Checked Then
            MsgBox("At least one report must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If CBClientScheduleReport.Checked Then
            PrintClientSchedule(True)
        End If
        If CBClientApptReport.Checked Then
            Rpt.Client = Client
            Rpt.StartDate = CmClientStart.Value
            Rpt.EndDate = CmClientEnd.Value
            Rpt.rptSessionsByClient = True
        End If
        ' The preview form gets the report settings and opens whichever boxes are ticked.
        PreView.RptSettings = Rpt
        PreView.Show(Me)
    End Sub
    ''' <summary>
    ''' Prints the chosen reports: the calendar first, then the sessions report built from CReport.
    ''' </summary>
    Private Sub PBClientSchPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientSchPrint.Click
        Dim Rpt As New CReport
        Dim Report As DataDynamics.ActiveReports.ActiveReport3
        If Not CBClientScheduleReport.Checked And Not CBClientApptReport.Checked Then
            MsgBox("At least one report must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' In demo mode both reports are refused, even though preview is still allowed.
        If Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If CBClientScheduleReport.Checked Then
            PrintClientSchedule(False)
        End If
        If Not CBClientApptReport.Checked Then Exit Sub
        If CBClientApptReport.Checked Then
            Rpt.Client = Client
            Rpt.StartDate = CmClientStart.Value
            Rpt.EndDate = CmClientEnd.Value
            Rpt.rptSessionsByClient = True
        End If
        ' The report is built from the client and the unadjusted start and end dates, not the
        ' whole weeks the calendar uses.
        Report = Rpt.GetReport()
        Report.Document.Name = Security.Title
        Try
            Report.Document.Print(False, True)
        Catch ex As Exception
            MsgBox("Unable to print: " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
        End Try
        Report = Nothing
    End Sub
    Private Sub PBClientHelp2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientHelp2.Click
        System.Windows.Forms.Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_clientmgmt_billing.html")
    End Sub
#End Region
#Region "Private Procedures for Client Billing"
    Private Sub ResizeClientBilling()
        ' The invoice grid stretches down to 6 pixels above the reprint button.
        GRClientInvoices.Height = (PBClientReprintInvoice.Top - GRClientInvoices.Top) - 6
    End Sub
    Private Sub pnlClientBilling_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlClientBilling.Resize
        ResizeClientBilling()
    End Sub
    ''' <summary>
    ''' Adds the five billing columns only when none exist; on later calls it keeps the columns and
    ''' clears the rows.
    ''' </summary>
    Private Sub PopulateClientBillingColumns()
        If GRClientBillingGridData.Columns.Count = 0 Then
            GRClientBillingGridData.Columns.Add("PurchaseId")
            GRClientBillingGridData.Columns.Add("Date")
            GRClientBillingGridData.Columns.Add("Description")
            GRClientBillingGridData.Columns.Add("Quantity")
            GRClientBillingGridData.Columns.Add("Total")
        Else
            GRClientBillingGridData.Rows.Clear()
        End If
    End Sub
    ''' <summary>
    ''' The order matters: the membership dialog may change memberships, PopulateMembership then
    ''' resets Client.HasFee, AddMembershipFee relies on that flag, and the billing list is
    ''' refreshed last so a new fee appears.
    ''' </summary>
    Private Sub PBAddFee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddFee.Click
        Dim MembershipFm As New FmMemberships
        MembershipFm.ClientId = Client.ClientId
        MembershipFm.ShowDialog(Me)
        MembershipFm.Dispose()
        PopulateMembership()
        AddMembershipFee(Client)
        PopulateClientBilling()
    End Sub
    ''' <summary>
    ''' Counts the client's memberships active now (start on or before now, end on or after now) and
    ''' shows the count. It sets Client.HasFee and shows the add image when there are none, the
    ''' modify image otherwise.
    ''' </summary>
    Private Sub PopulateMembership()
        Dim Mbr As New CADORecordset
        Dim Str As String

        Str = "Select Count(MembershipId) from Membership where ClientId = " & Client.ClientId.ToString & " and StartDate <= "
        ' The date goes month first between # delimiters, as the database reads it whatever the culture.
        Str = Str & Microsoft.VisualBasic.Format(Now, "\#MM\/dd\/yyyy HH\:mm\:ss\#") & " and EndDate >= " & Microsoft.VisualBasic.Format(Now, "\#MM\/dd\/yyyy HH\:mm\:ss\#") & " "
        Mbr.Open(Str, DB)
        ' No row or a zero count both mean no active membership.
        If Mbr.EOF OrElse Mbr.Fields(0).Value = 0 Then
            LMembership.Text = "This client has no active memberships."
            PBAddFee.Image = My.Resources.ManageRes._55X20_add
            Client.HasFee = False
        ElseIf Mbr.Fields(0).Value = 1 Then
            LMembership.Text = "This client has " & Mbr.Fields(0).Value.ToString & " active membership."
            PBAddFee.Image = My.Resources.ManageRes._55X20_modify
            Client.HasFee = True
        Else
            LMembership.Text = "This client has " & Mbr.Fields(0).Value.ToString & " active memberships."
            PBAddFee.Image = My.Resources.ManageRes._55X20_modify
            Client.HasFee = True
        End If
        Mbr.Close()

    End Sub
    ''' <summary>
    ''' Posts the current month's fee for each active membership as a purchase row, unless a row for
    ''' that membership and billing date already exists. It does nothing when HasFee is False, so
    ''' PopulateMembership must run first.
    ''' </summary>
    Private Sub AddMembershipFee(ByRef C As CClient)
        Dim Mbr As New CADORecordset
        Dim InvOrd As New CADORecordset
        Dim NewId As Long
        Dim Str As String
        Dim DD As Date
        If C.HasFee = False Then
            Exit Sub
        End If
        Dim InvoiceDate As System.DateTime

        Str = "Select MembershipId, StartDate, Description, Fee from Membership where ClientId = " & C.ClientId.ToString
        Str += " and StartDate <= #" & Microsoft.VisualBasic.Format(Now, "MM\/dd\/yyyy HH\:mm\:ss")
        Str += "# and EndDate >= #" & Microsoft.VisualBasic.Format(Now, "MM\/dd\/yyyy HH\:mm\:ss") & "# "

        Mbr.Open(Str, DB)
        Do While Not Mbr.EOF
            DD = Mbr.Fields("StartDate").Value
            Try
                ' The billing date is this month's day matching the membership's start day. A
                ' start day the month lacks makes the constructor throw, and the month's last day
                ' is used: day 31 in a 30-day month gives the 30th.
                InvoiceDate = New System.DateTime(Now.Year, Now.Month, DD.Day)
            Catch
                InvoiceDate = New System.DateTime(Now.Year, Now.Month, Date.DaysInMonth(Now.Year, Now.Month))
            End Try
            ' Only one billing date per membership is posted per call: the latest one not after
            ' today. For example, a start day of 15 with today on the 10th gives the 15th of last
            ' month. Earlier unbilled months are not filled in. Last month gets the start day
            ' again where it has it, so a start on the 31st is the 31st of a 31-day month.
            If InvoiceDate > Now Then
                InvoiceDate = InvoiceDate.AddMonths(-1)
                InvoiceDate = InvoiceDate.AddDays(Math.Min(DD.Day, Date.DaysInMonth(InvoiceDate.Year, InvoiceDate.Month)) - InvoiceDate.Day)
            End If
            ' InvoiceDate is at midnight, so on the billing day itself it is not after Now and
            ' that day is billed.
            If InvoiceDate < DD.Date Then  ' Don't charge before client created membership
                ' Only this membership is skipped; the ones after it in the recordset are still
                ' checked.
                Mbr.MoveNext()
                Continue Do
            End If
            ' A fee purchase has ItemId -2, PriceId holding the membership id, and MembershipDate
            ' holding the billing date; finding one means this month is already posted, so
            ' repeated calls add nothing.
            Str = "Select MembershipDate from Purchases where ClientId = " & C.ClientId.ToString
            Str += " and ItemId = -2 and PriceId = " & Mbr.Fields("MembershipId").Value
            Str = Str & " and MembershipDate = " & Microsoft.VisualBasic.Format(InvoiceDate, "\#MM\/dd\/yyyy\#")
            InvOrd.Open(Str, DB)
            If InvOrd.EOF Then  'Not found, add the membership fee.
                InvOrd.Close()
                ' Purchase ids are numbered per client: one more than the client's highest, or 1
                ' when the client has none.
                Str = "Select Max(PurchaseId) from Purchases where ClientId = " & C.ClientId.ToString
                InvOrd.Open(Str, DB)
                If IsDBNull(InvOrd.Fields(0).Value) Then
                    NewId = 1
                Else
                    NewId = InvOrd.Fields(0).Value + 1
                End If
                InvOrd.Close()
                Dim Descript As String = Mbr.Fields("Description").Value
                ' "Fee" is not doubled: a description ending in "fee" (any case, longer than three
                ' characters) gets " for ", others get " fee for ". The month name and year
                ' follow.
                If Descript.Trim.Length > 3 AndAlso Descript.Trim.Substring(Descript.Trim.Length - 3).ToUpper = "FEE" Then
                    Descript += " for "
                Else
                    Descript += " fee for "
                End If
                Descript += Microsoft.VisualBasic.Format(InvoiceDate, "MMMM yyyy")
                Str = "Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, InvoiceId, [DateTime], "
                Str += "Description, Price, Quantity, Tax, MembershipDate) Values (" & NewId.ToString & ", "
                Str += C.ClientId.ToString & ", -2, " & Mbr.Fields("MembershipId").Value.ToString
                ' InvoiceId is left null, the purchase date is today, and quantity 1 and tax 0 are
                ' fixed.
                Str += ", null, " & Microsoft.VisualBasic.Format(Now, "\#MM\/dd\/yyyy\#") & ", '"
                ' Single quotes are doubled so the description stays inside its SQL string
                ' literal.
                Str += Descript.Replace("'", "''") & "', "
                ' The invariant culture keeps a dot as the decimal separator in the SQL, whatever
                ' the machine's locale.
                Str += Convert.ToString(Mbr.Fields("Fee").Value, Globalization.CultureInfo.InvariantCulture)
                Str += ", 1, 0, " & Microsoft.VisualBasic.Format(InvoiceDate, "\#MM\/dd\/yyyy\#") & ")"
                DC.Execute(Str)
            End If
            InvOrd.Close()
            Mbr.MoveNext()
        Loop
        Mbr.Close()
    End Sub
    ''' <summary>
    ''' Turns a one-letter invoice status into its label; any other value, including an empty
    ''' string, is read as a partial payment.
    ''' </summary>
    Private Function GetInvoiceStatus(ByVal S As String) As String
        If S = "P" Then
            Return "Paid"
        ElseIf S = "V" Then
            Return "Void"
        ElseIf S = "U" Then
            Return "Unpaid"
        Else
            Return "Partial Payment"
        End If
    End Function

#End Region

End Class
