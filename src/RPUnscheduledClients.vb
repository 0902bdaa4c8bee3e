Imports Infragistics.Win.UltraWinSchedule

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class RPUnscheduledClients
    Inherits DataDynamics.ActiveReports.ActiveReport3

    'Required by the Active Reports Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Active Reports Designer
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, but the base report is disposed on
        ' every call.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    Friend WithEvents LTitle As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' LDate, LPage and LFacility hold placeholder text from the designer, which the header and
    ''' footer Format handlers replace.
    ''' </summary>
    Friend WithEvents LDate As DataDynamics.ActiveReports.Label
    Friend WithEvents LPage As DataDynamics.ActiveReports.Label
    Friend WithEvents Label3 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label2 As DataDynamics.ActiveReports.Label
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents ImLogo As DataDynamics.ActiveReports.Picture
    Friend WithEvents LFacility As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The three detail text boxes start with designer text that Detail1_Format overwrites for each
    ''' row.
    ''' </summary>
    Friend WithEvents EnItem As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnQuantity As DataDynamics.ActiveReports.TextBox
    Friend WithEvents EnName As DataDynamics.ActiveReports.TextBox

    'NOTE: The following procedure is required by the Active Reports Designer
    'It can be modified using the Active Reports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RPUnscheduledClients))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.LTitle = New DataDynamics.ActiveReports.Label
        Me.LDate = New DataDynamics.ActiveReports.Label
        Me.LPage = New DataDynamics.ActiveReports.Label
        Me.Label3 = New DataDynamics.ActiveReports.Label
        Me.Label2 = New DataDynamics.ActiveReports.Label
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.ImLogo = New DataDynamics.ActiveReports.Picture
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.EnItem = New DataDynamics.ActiveReports.TextBox
        Me.EnQuantity = New DataDynamics.ActiveReports.TextBox
        Me.EnName = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.LFacility = New DataDynamics.ActiveReports.Label
        CType(Me.LTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EnItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EnQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EnName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LFacility, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.LTitle, Me.LDate, Me.LPage, Me.Label3, Me.Label2, Me.Label1, Me.ImLogo})
        Me.PageHeader1.Height = 1.010417!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'LTitle
        '
        Me.LTitle.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.LTitle.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LTitle.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LTitle.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LTitle.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LTitle.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LTitle.HyperLink = Nothing
        Me.LTitle.Location = CType(resources.GetObject("LTitle.Location"), System.Drawing.PointF)
        Me.LTitle.Name = "LTitle"
        Me.LTitle.Size = New System.Drawing.SizeF(3.0!, 0.6875!)
        Me.LTitle.Text = "Unscheduled Sessions/Classes"
        '
        'LDate
        '
        Me.LDate.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LDate.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LDate.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LDate.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LDate.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.LDate.HyperLink = Nothing
        Me.LDate.Location = CType(resources.GetObject("LDate.Location"), System.Drawing.PointF)
        Me.LDate.Name = "LDate"
        Me.LDate.Size = New System.Drawing.SizeF(1.1875!, 0.1875!)
        Me.LDate.Text = "Label4"
        '
        'LPage
        '
        Me.LPage.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LPage.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LPage.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LPage.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LPage.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.LPage.HyperLink = Nothing
        Me.LPage.Location = CType(resources.GetObject("LPage.Location"), System.Drawing.PointF)
        Me.LPage.Name = "LPage"
        Me.LPage.Size = New System.Drawing.SizeF(1.1875!, 0.1875!)
        Me.LPage.Text = "Label4"
        '
        'Label3
        '
        Me.Label3.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.HyperLink = Nothing
        Me.Label3.Location = CType(resources.GetObject("Label3.Location"), System.Drawing.PointF)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.SizeF(0.625!, 0.1875!)
        Me.Label3.Text = "Item"
        '
        'Label2
        '
        Me.Label2.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.HyperLink = Nothing
        Me.Label2.Location = CType(resources.GetObject("Label2.Location"), System.Drawing.PointF)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.SizeF(0.625!, 0.1875!)
        Me.Label2.Text = "Quantity"
        '
        'Label1
        '
        Me.Label1.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.HyperLink = Nothing
        Me.Label1.Location = CType(resources.GetObject("Label1.Location"), System.Drawing.PointF)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.SizeF(0.625!, 0.1875!)
        Me.Label1.Text = "Name"
        '
        'ImLogo
        '
        Me.ImLogo.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.ImLogo.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.ImLogo.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.ImLogo.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.ImLogo.Image = Nothing
        Me.ImLogo.ImageData = Nothing
        Me.ImLogo.LineWeight = 0.0!
        Me.ImLogo.Location = CType(resources.GetObject("ImLogo.Location"), System.Drawing.PointF)
        Me.ImLogo.Name = "ImLogo"
        Me.ImLogo.PictureAlignment = DataDynamics.ActiveReports.PictureAlignment.TopLeft
        Me.ImLogo.Size = New System.Drawing.SizeF(1.8125!, 0.75!)
        Me.ImLogo.SizeMode = DataDynamics.ActiveReports.SizeModes.Zoom
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.EnItem, Me.EnQuantity, Me.EnName})
        Me.Detail1.Height = 0.2291667!
        Me.Detail1.Name = "Detail1"
        '
        'EnItem
        '
        Me.EnItem.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnItem.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnItem.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnItem.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnItem.DistinctField = Nothing
        Me.EnItem.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnItem.Location = CType(resources.GetObject("EnItem.Location"), System.Drawing.PointF)
        Me.EnItem.Name = "EnItem"
        Me.EnItem.OutputFormat = Nothing
        Me.EnItem.Size = New System.Drawing.SizeF(2.75!, 0.1875!)
        Me.EnItem.Text = "TextBox1"
        '
        'EnQuantity
        '
        Me.EnQuantity.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.EnQuantity.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnQuantity.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnQuantity.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnQuantity.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnQuantity.DistinctField = Nothing
        Me.EnQuantity.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnQuantity.Location = CType(resources.GetObject("EnQuantity.Location"), System.Drawing.PointF)
        Me.EnQuantity.Name = "EnQuantity"
        Me.EnQuantity.OutputFormat = Nothing
        Me.EnQuantity.Size = New System.Drawing.SizeF(0.5625!, 0.1875!)
        Me.EnQuantity.Text = "TextBox1"
        '
        'EnName
        '
        Me.EnName.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnName.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnName.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnName.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.EnName.DistinctField = Nothing
        Me.EnName.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.EnName.Location = CType(resources.GetObject("EnName.Location"), System.Drawing.PointF)
        Me.EnName.Name = "EnName"
        Me.EnName.OutputFormat = Nothing
        Me.EnName.Size = New System.Drawing.SizeF(2.875!, 0.1875!)
        Me.EnName.Text = "TextBox1"
        '
        'PageFooter1
        '
        Me.PageFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.LFacility})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'LFacility
        '
        Me.LFacility.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LFacility.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LFacility.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LFacility.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.LFacility.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LFacility.HyperLink = Nothing
        Me.LFacility.Location = CType(resources.GetObject("LFacility.Location"), System.Drawing.PointF)
        Me.LFacility.Name = "LFacility"
        Me.LFacility.Size = New System.Drawing.SizeF(6.4375!, 0.1875!)
        Me.LFacility.Text = "Label4"
        '
        'RPUnscheduledClients
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 6.46875!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        CType(Me.LTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EnItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EnQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EnName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LFacility, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' The caller must set this before the report runs. ReportStart uses it outside any Try, so
    ''' leaving it Nothing raises a NullReferenceException there.
    ''' </summary>
    Public rptSettings As CReport
    ''' <summary>
    ''' This is shared row state. FetchData opens and advances it, and Detail1_Format reads the
    ''' current row for the client and item ids and Q. It stays Nothing until the first FetchData.
    ''' </summary>
    Dim DsItems As CADORecordset


    ''' <summary>
    ''' This runs for each page header, so the page number follows the page being built. The date is
    ''' formatted with the named short date format of the current culture.
    ''' </summary>
    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    ''' <summary>
    ''' The report raises this once per detail row. Setting eArgs.EOF to True tells it no more rows
    ''' follow.
    ''' </summary>
    Private Sub RPUnscheduledClients_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles Me.FetchData
        ' The first call opens the recordset and later calls advance it. Detail1_Format reads the
        ' current row, so it relies on this having run first.
        If DsItems Is Nothing Then
            DsItems = New CADORecordset
            Dim SQL As String
            ' Q is the total units bought per client and item. For example, one purchase of 2
            ' packs at a price holding 5 units gives 10.
            SQL = "Select Items.ItemId, Client.ClientId, Client.Name as CName, Items.Name as IName, Sum(Purchases.Quantity * ItemPrices.Quantity) as Q "
            SQL &= "from Purchases, Items, Client, "
            SQL &= "ItemPrices where Items.ItemId = Purchases.ItemId and Items.ItemId = "
            SQL &= "ItemPrices.ItemId and ItemPrices.PriceId = Purchases.PriceId "
            ' Items with ItemCode 'I' and cancel-fee purchases are never counted as bought
            ' sessions.
            SQL &= "and Purchases.ClientId = Client.ClientId and Items.ItemCode <> 'I' "
            SQL &= "and not Purchases.Description like 'Cancel Fee%' "
            If Security.Demo = False Then
                ' Outside demo mode, ClientId 1 is left out.
                SQL &= "and Client.ClientId > 1 "
            End If
            ' Rows come sorted by client name, then item name, which is the printed order.
            SQL &= "group by Items.ItemId, Client.ClientId, Client.Name, Items.Name order by Client.Name, Items.Name"
            ' DB is the connection used by both queries in this report.
            DsItems.Open(SQL, DB)
        Else
            DsItems.MoveNext()
        End If
        ' An empty result sets EOF on the first call, so the report prints headers and footers
        ' with no detail rows. The recordset is closed once, at the end.
        If DsItems.EOF Then
            eArgs.EOF = True
            DsItems.Close()
        Else
            eArgs.EOF = False
        End If
    End Sub

    ''' <summary>
    ''' This runs before any section is formatted. Margins and the logo are therefore set before the
    ''' first page header.
    ''' </summary>
    Private Sub RPUnscheduledClients_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        rptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)

        ' Only the logo load is guarded. A failure in GetMargins above still stops the report.
        Try
            ' A missing or unreadable logo file leaves the picture empty, and the report still
            ' prints.
            ImLogo.Image = Image.FromFile(PicPath & rptSettings.Logo)
        Catch x As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The footer text is read again for every page.
    ''' </summary>
    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

    ''' <summary>
    ''' For the current client and item row, this counts the qualifying booked occurrences of every
    ''' appointment linked to both. It then prints Q minus that count as the number left to
    ''' schedule.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' This recordset is local to one detail row and is closed before the method returns.
        Dim DsPDS As New CADORecordset
        Dim Appt As Appointment = Nothing
        Dim Apt As CAppointment
        Dim I As Integer = 0
        Dim IFound As Boolean = False, SQL As String
        ' This tally runs across all appointment rows of this client and item, not per
        ' appointment.
        Dim NumberOfAppts As Short = 0

        EnName.Text = DsItems("CName").value
        EnItem.Text = DsItems("IName").value

        SQL = "Select [Key], StartDateTime, EndDateTime, OwnerKey, DataKey, Subject, "
        SQL &= "RecurrenceId, Recurrence, OriginalStartDateTime, AllProperties "
        ' Only rows with no RecurrenceId are read. The other occurrences of a series are reached
        ' by walking it below.
        SQL &= " from Appointments where RecurrenceId is Null and DataKey in "
        SQL &= "(Select DataKey from "
        ' CLng keeps the ids as plain integers in the SQL text.
        SQL &= "AppointmentClients where ClientId = " & CLng(DsItems("ClientId").value).ToString & ") "
        SQL &= "and DataKey in (Select DataKey from AppointmentData where ItemId = "
        SQL &= CLng(DsItems("ItemId").value).ToString & ") "
        ' Each row is the base record of a single appointment or a series. It is used only to
        ' locate the matching object in FMain.DInfo.
        DsPDS.Open(SQL, DB)

        Do While Not DsPDS.EOF
            I = 0
            Dim aList As AppointmentsSubsetCollection
            Try
                ' The owner is looked up by the row's OwnerKey. Any failure here, including an
                ' unknown owner, is logged and treated as an empty result, which sends the search
                ' to the fallback below.
                aList = FMain.DInfo.GetAppointmentsInRange(DsPDS("StartDateTime").value, DsPDS("EndDateTime").value, FMain.DInfo.Owners.Item(DsPDS("OwnerKey").value))
            Catch ex As Exception
                WriteEvent("Unable to find appointments for report. Error: " & ex.Message)
                aList = Nothing
            End Try

            ' The Count check guards the first aList.Item(0) read in the loop below.
            If aList IsNot Nothing AndAlso aList.Count > 0 Then
                ' Finds the occurrence in the owner's range whose DataKey matches this row. I = -1
                ' marks not found and sends the search on to the full Appointments collection
                ' below.
                Do While aList.Item(I).DataKey <> DsPDS("DataKey").value
                    I = I + 1
                    If I = aList.Count Then
                        I = -1
                        Exit Do
                    End If
                Loop
                ' Appt is assigned only when a match is found.
                If I > -1 Then Appt = aList.Item(I)
            Else
                I = -1
            End If
            If (I = -1) And (FMain.DInfo.Appointments.Count > 0) Then
                I = 0
                ' Fallback linear search over every loaded appointment by DataKey.
                Do While FMain.DInfo.Appointments.Item(I).DataKey <> DsPDS("DataKey").value
                    I = I + 1
                    If I = FMain.DInfo.Appointments.Count Then
                        Debug.WriteLine("Could not find appointment in PopulateClientSchedule.")
                        I = -1
                        Exit Do
                    End If
                Loop
                'found the series
                If (I > -1) AndAlso (FMain.DInfo.Appointments.Item(I).Recurrence IsNot Nothing) AndAlso (FMain.DInfo.Appointments.Item(I).Recurrence.Variances.Count > 0) Then
                    'find the variance
                    IFound = False
                    ' The enumerator walks the changed occurrences stored on the series'
                    ' recurrence.
                    Dim SEnumerator As Infragistics.Win.UltraWinSchedule.VariancesEnumerator = FMain.DInfo.Appointments.Item(I).Recurrence.Variances.GetEnumerator
                    Do While SEnumerator.MoveNext

                        ' Appt is overwritten on each pass. If nothing matches, the fallback below
                        ' resets it to the series.
                        Appt = SEnumerator.Current
                        ' In a series with variances, prefer the variance that starts at the
                        ' series' own start time. Otherwise the series itself is used.
                        If Appt.StartDateTime = FMain.DInfo.Appointments.Item(I).StartDateTime Then
                            IFound = True
                            Exit Do
                        End If
                    Loop
                    If Not IFound Then
                        Appt = FMain.DInfo.Appointments.Item(I)
                    End If
                ElseIf I > -1 Then
                    Appt = FMain.DInfo.Appointments.Item(I)
                End If
            End If

            ' I = -1 means no matching appointment was found, so this row adds nothing to the
            ' count.
            If I > -1 Then
                Apt = New CAppointment(Appt, DialogStatus.UNKNOWN)
                ' Each pass wraps one occurrence. The loop ends when the single appointment is
                ' done, the series reaches its end or horizon, or an exception occurs.
                Do While Not Apt Is Nothing
                    Try
                        ' An occurrence counts only if IsFirstStaff is set, it is not removed, and
                        ' this client's status is not KeptS, LateCancel or NoCancel.
                        If (Apt.IsFirstStaff And Not Apt.IsRemoved) And (Apt.AppointmentStatus(DsItems("ClientId").value) <> ApptStatus.KeptS) And (Apt.AppointmentStatus(DsItems("ClientId").value) <> ApptStatus.LateCancel) And (Apt.AppointmentStatus(DsItems("ClientId").value) <> ApptStatus.NoCancel) Then NumberOfAppts = NumberOfAppts + 1

                        ' A single appointment is counted once and the loop ends.
                        If Not Apt.IsSingleAppointment Then
                            ' Walks the series forward, looking no further than 12 months from
                            ' now. A "next" occurrence with the same start and end as the current
                            ' one means the series has ended. Clearing it there keeps this loop
                            ' from repeating the same occurrence forever.
                            Appt = Apt.GetNextAppointment(Date.Now.AddMonths(12), False)
                            ' A Nothing result also ends the loop, through the check below.
                            If Not Appt Is Nothing Then
                                If (Appt.StartDateTime = Apt.StartDateTime) And (Appt.EndDateTime = Apt.EndDateTime) Then
                                    Appt = Nothing
                                End If
                            End If
                            If Appt Is Nothing Then
                                Apt = Nothing
                            Else
                                Apt = New CAppointment(Appt, DialogStatus.UNKNOWN)
                            End If
                        Else
                            Apt = Nothing
                        End If
                    Catch ex As Exception
                        Debug.Write(ex.Message)
                        ' The rest of the series is not walked, so the same step is not run again.
                        Apt = Nothing
                    End Try
                Loop
            End If
            ' Moves to the next linked appointment. The occurrences of all rows add to the same
            ' tally.
            DsPDS.MoveNext()
        Loop
        ' The appointment rows are closed before the remainder is worked out. DsItems stays open
        ' for the next FetchData.
        DsPDS.Close()
        ' Remaining = quantity bought minus occurrences counted, e.g. Q 10 with 3 counted gives 7.
        NumberOfAppts = DsItems("Q").value - NumberOfAppts
        ' More booked than bought prints 0, never a negative.
        If NumberOfAppts < 0 Then NumberOfAppts = 0
        ' The result is shown as a whole number with no formatting applied.
        EnQuantity.Text = NumberOfAppts.ToString

    End Sub

End Class
