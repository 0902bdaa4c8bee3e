Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents ABTutorial1 As System.Windows.Forms.MenuItem
    Friend WithEvents ABTutorial2 As System.Windows.Forms.MenuItem
    Friend WithEvents ABTutorial3 As System.Windows.Forms.MenuItem
    Friend WithEvents ABTutorial4 As System.Windows.Forms.MenuItem
    Friend WithEvents ABTutorial5 As System.Windows.Forms.MenuItem
    Friend WithEvents ABTutorial6 As System.Windows.Forms.MenuItem
    Friend WithEvents ABTutorial7 As System.Windows.Forms.MenuItem
    Public WithEvents PBAdminCleanUpSchedule As System.Windows.Forms.Button
    Friend WithEvents PBVoidInvoice As System.Windows.Forms.Button
    Friend WithEvents CBReportSalesCompare As System.Windows.Forms.CheckBox
    Friend WithEvents CBReportSalesTrainer As System.Windows.Forms.CheckBox
    Friend WithEvents CBSessionSummary As System.Windows.Forms.CheckBox
    Friend WithEvents CBReportClassRoster As System.Windows.Forms.CheckBox
    Friend WithEvents CBReportSessionsByTrainer As System.Windows.Forms.CheckBox
    Friend WithEvents ABPrintRoster As System.Windows.Forms.MenuItem
    Public WithEvents PBMerge As System.Windows.Forms.Button
    Friend WithEvents CBUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents CBInvoiceDoNotPrint As System.Windows.Forms.CheckBox
    Friend WithEvents DInfo As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
    Public WithEvents PBAdminFix As System.Windows.Forms.Button
    Friend WithEvents CBReportClientPurchases As System.Windows.Forms.CheckBox
    Friend WithEvents LMembership As System.Windows.Forms.Label
    Friend WithEvents CBMembershipReport As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox27 As System.Windows.Forms.GroupBox
    Friend WithEvents CBClientApptReport As System.Windows.Forms.CheckBox
    Friend WithEvents CBClientScheduleReport As System.Windows.Forms.CheckBox
    Friend WithEvents CBAutoSync As System.Windows.Forms.CheckBox
    Friend WithEvents RBPostcard35 As RadioButton
    Friend WithEvents PBDeletePostcard As Button
    Friend WithEvents PBEditPostcard As Button
    Friend WithEvents PBAddPostcard As Button
    Friend WithEvents LBPostcards As ListBox
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents CBAdminPrintText As CheckBox
    Friend WithEvents CBAdminPrintAddress As CheckBox
    Friend WithEvents PBDeleteEmails As Button
    Friend WithEvents PBEditEmails As Button
    Friend WithEvents PBAddEmails As Button
    Friend WithEvents LBEmails As ListBox
    Friend WithEvents UltraTabPageControl16 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlClientPayment As Panel
    Friend WithEvents PBAddClientPayment As Button
    Friend WithEvents LClientPOverdue As Label
    Friend WithEvents Label122 As Label
    Friend WithEvents PBClientHelp3 As Button
    Friend WithEvents LClientPAmount As Label
    Friend WithEvents Label124 As Label
    Friend WithEvents LClientPOwed As Label
    Friend WithEvents Label126 As Label
    Friend WithEvents GRClientPayments As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PBDeleteClientPayment As Button
    Friend WithEvents PBEditClientPayment As Button
    Friend WithEvents PBMakePayment As Button
    Friend WithEvents PBDeleteWorkHours As Button
    Friend WithEvents PBEditWorkHours As Button
    Friend WithEvents PBAddWorkHours As Button
    Friend WithEvents GRWorkHours As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents EnFacilityEmail As TextBox
    Friend WithEvents Label39 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents EnInvoicesDays As NumericUpDown
    Friend WithEvents Label40 As Label
    Friend WithEvents RBOverdueDays As RadioButton
    Friend WithEvents RBInvoiceOverdue As RadioButton
    Friend WithEvents PBPrintAllInvoices As Button
    Friend WithEvents INDoc As Infragistics.Win.UltraWinSchedule.UltraSchedulePrintDocument
    Friend WithEvents INPrintPreview As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents DInfoReport As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo
    Friend WithEvents Label93 As Label
    Friend WithEvents CBEnvelopes As CheckBox
    Friend WithEvents CBInvoiceEnvelopes As CheckBox
    Friend WithEvents CBInvoiceDuplicate As CheckBox
    Friend WithEvents CBEnvelopeReturn As CheckBox
    Friend WithEvents MainMenu1 As MainMenu
    Friend WithEvents MenuItem1 As MenuItem
    Friend WithEvents MenuItem2 As MenuItem
    Friend WithEvents MenuItem3 As MenuItem
    Friend WithEvents MenuItem4 As MenuItem
    Friend WithEvents MenuItem5 As MenuItem
    Friend WithEvents MenuItem6 As MenuItem
    Friend WithEvents MenuItem7 As MenuItem
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents TBMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents TPSchedule As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlleft As Windows.Forms.Panel
    Friend WithEvents GCalendarView As System.Windows.Forms.GroupBox
    Friend WithEvents RBMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents RBWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents RBDaily As System.Windows.Forms.RadioButton
    Friend WithEvents DCalendar As Infragistics.Win.UltraWinSchedule.UltraMonthViewMulti
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents DDay As Infragistics.Win.UltraWinSchedule.UltraDayView
    Friend WithEvents DLook As Infragistics.Win.UltraWinSchedule.UltraCalendarLook
    Friend WithEvents DWeek As Infragistics.Win.UltraWinSchedule.UltraWeekView
    Friend WithEvents DMonth As Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle
    Friend WithEvents MCalendar As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents ABNewAppointment As System.Windows.Forms.MenuItem
    Friend WithEvents ABAttended As System.Windows.Forms.MenuItem
    Friend WithEvents ABDelete As System.Windows.Forms.MenuItem
    Friend WithEvents ABEdit As System.Windows.Forms.MenuItem
    Friend WithEvents lblCaption As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlClientTop As System.Windows.Forms.Panel
    Friend WithEvents LClientName As System.Windows.Forms.Label
    Friend WithEvents PBClientSearch As System.Windows.Forms.Button
    Friend WithEvents PBAddClient As System.Windows.Forms.Button
    Friend WithEvents pnlClientBottom As System.Windows.Forms.Panel
    Friend WithEvents TBClient As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl6 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl7 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlClientInfo As System.Windows.Forms.Panel
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GClientStatus As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents GrSessions As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents C1TrueDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1TrueDBGrid2 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents pnlClientSchedule As System.Windows.Forms.Panel
    Friend WithEvents PBClientHelp4 As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents PBClientSchPrint As System.Windows.Forms.Button
    Friend WithEvents UltraTabPageControl8 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PBStaffHelp3 As System.Windows.Forms.Button
    Public WithEvents EnFacilityInfo As System.Windows.Forms.TextBox
    Public WithEvents Label75 As System.Windows.Forms.Label
    Public WithEvents PBLogos As System.Windows.Forms.Button
    Public WithEvents EnFax As System.Windows.Forms.TextBox
    Public WithEvents Label76 As System.Windows.Forms.Label
    Public WithEvents EnZip As System.Windows.Forms.TextBox
    Public WithEvents Label77 As System.Windows.Forms.Label
    Public WithEvents EnState As System.Windows.Forms.TextBox
    Public WithEvents Label78 As System.Windows.Forms.Label
    Public WithEvents EnWebsite As System.Windows.Forms.TextBox
    Public WithEvents Label79 As System.Windows.Forms.Label
    Public WithEvents EnPhone As System.Windows.Forms.TextBox
    Public WithEvents Label80 As System.Windows.Forms.Label
    Public WithEvents EnCity As System.Windows.Forms.TextBox
    Public WithEvents Label81 As System.Windows.Forms.Label
    Public WithEvents EnAddress3 As System.Windows.Forms.TextBox
    Public WithEvents Label82 As System.Windows.Forms.Label
    Public WithEvents EnAddress2 As System.Windows.Forms.TextBox
    Public WithEvents Label83 As System.Windows.Forms.Label
    Public WithEvents EnAddress1 As System.Windows.Forms.TextBox
    Public WithEvents Label84 As System.Windows.Forms.Label
    Public WithEvents EnSlogan As System.Windows.Forms.TextBox
    Public WithEvents Label85 As System.Windows.Forms.Label
    Public WithEvents EnFacility As System.Windows.Forms.TextBox
    Public WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox24 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents TextBox49 As System.Windows.Forms.TextBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents CheckBox25 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents CheckBox26 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents CBDuplicateInvoices As System.Windows.Forms.CheckBox
    Friend WithEvents EnStartInvoice As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents EnSalesTax As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents EnOverdueDays As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents ListBox6 As System.Windows.Forms.ListBox
    Friend WithEvents Button62 As System.Windows.Forms.Button
    Friend WithEvents Button63 As System.Windows.Forms.Button
    Friend WithEvents Button64 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents RBOutstanding As System.Windows.Forms.RadioButton
    Friend WithEvents RBOverdue As System.Windows.Forms.RadioButton
    Friend WithEvents RBPast As System.Windows.Forms.RadioButton
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents GPostcardOptions As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox27 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox28 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox29 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox30 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents Button65 As System.Windows.Forms.Button
    Friend WithEvents Button66 As System.Windows.Forms.Button
    Friend WithEvents Button67 As System.Windows.Forms.Button
    Friend WithEvents ListBox7 As System.Windows.Forms.ListBox
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents EnEmailUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents CBPassword As System.Windows.Forms.CheckBox
    Friend WithEvents EnServer As System.Windows.Forms.TextBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents PBStaffHelp8 As System.Windows.Forms.Button
    Friend WithEvents pnlRegister As System.Windows.Forms.Panel
    Friend WithEvents RBCreditCard As System.Windows.Forms.RadioButton
    Friend WithEvents EnCheckNumber As System.Windows.Forms.TextBox
    Friend WithEvents RBCheck As System.Windows.Forms.RadioButton
    Friend WithEvents RBCash As System.Windows.Forms.RadioButton
    Friend WithEvents LRegClient As System.Windows.Forms.Label
    Friend WithEvents PBRegClientSearch As System.Windows.Forms.Button
    Friend WithEvents PBRegComplete As System.Windows.Forms.Button
    Friend WithEvents EnRegPaid As Infragistics.Win.UltraWinEditors.UltraCurrencyEditor
    Friend WithEvents CBRegDup As System.Windows.Forms.CheckBox
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents PBRegCredit As System.Windows.Forms.Button
    Friend WithEvents LRegOwed As System.Windows.Forms.Label
    Friend WithEvents PBRegCustom As System.Windows.Forms.Button
    Friend WithEvents PBRegRemove As System.Windows.Forms.Button
    Friend WithEvents PBRegPurchase As System.Windows.Forms.Button
    Friend WithEvents GRRegister As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PBRegisterHelp As System.Windows.Forms.Button
    Friend WithEvents RBSendWeek As System.Windows.Forms.RadioButton
    Friend WithEvents RBSendSome As System.Windows.Forms.RadioButton
    Friend WithEvents RBSendAll As System.Windows.Forms.RadioButton
    Friend WithEvents EnSendWeek As System.Windows.Forms.NumericUpDown
    Friend WithEvents CBPrintText As System.Windows.Forms.CheckBox
    Friend WithEvents CBPrintAddress As System.Windows.Forms.CheckBox
    Friend WithEvents PBSendPrint As System.Windows.Forms.Button
    Friend WithEvents CmSendSome As System.Windows.Forms.ComboBox
    Friend WithEvents CmSendAll As System.Windows.Forms.ComboBox
    Friend WithEvents CmSendWeek As System.Windows.Forms.ComboBox
    Friend WithEvents RBClientEmails As System.Windows.Forms.RadioButton
    Friend WithEvents RBClientPostcards As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents PBGenerateInvoice As System.Windows.Forms.Button
    Friend WithEvents GRClientPurchases As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PBClientAddClass As System.Windows.Forms.Button
    Friend WithEvents PBEditDoctor As System.Windows.Forms.Button
    Friend WithEvents PBEditPhone As System.Windows.Forms.Button
    Friend WithEvents UltraTabPageControl12 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
#End Region

    Public Sub New()
        MyBase.New()

        counter = 0
        SyncDone = False
        Changed = False
        StaffId = 0
        OnStart = True
        DsSchedule = New DataSet()
        GRClientScheduleGridData = New DataTable()
        GRClientScheduleSummaryGridData = New DataTable()
        GRClientBillingGridData = New DataTable()
        GRClientInvoicesGridData = New DataTable()
        GRClientPaymentsGridData = New DataTable()
        GrInvoicesGridData = New DataTable()
        GRPurchasesGridData = New DataTable()
        GRRegisterGridData = New DataTable()
        GRPaymentsGridData = New DataTable()
        GRWorkHoursGridData = New DataTable()
        ItemData = New DataTable()
        LogoffFlag = False
        StaffChanged = False
        ClientIds = ""
        RegTotal = 0

        'Required by the Windows Form Designer
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.ABTutorial1 = New System.Windows.Forms.MenuItem()
        Me.ABTutorial2 = New System.Windows.Forms.MenuItem()
        Me.ABTutorial3 = New System.Windows.Forms.MenuItem()
        Me.ABTutorial4 = New System.Windows.Forms.MenuItem()
        Me.ABTutorial5 = New System.Windows.Forms.MenuItem()
        Me.ABTutorial6 = New System.Windows.Forms.MenuItem()
        Me.ABTutorial7 = New System.Windows.Forms.MenuItem()
        Me.PBAdminCleanUpSchedule = New System.Windows.Forms.Button()
        Me.PBVoidInvoice = New System.Windows.Forms.Button()
        Me.CBReportSalesCompare = New System.Windows.Forms.CheckBox()
        Me.CBReportSalesTrainer = New System.Windows.Forms.CheckBox()
        Me.CBSessionSummary = New System.Windows.Forms.CheckBox()
        Me.CBReportClassRoster = New System.Windows.Forms.CheckBox()
        Me.CBReportSessionsByTrainer = New System.Windows.Forms.CheckBox()
        Me.ABPrintRoster = New System.Windows.Forms.MenuItem()
        Me.PBMerge = New System.Windows.Forms.Button()
        Me.CBUpdates = New System.Windows.Forms.CheckBox()
        Me.CBInvoiceDoNotPrint = New System.Windows.Forms.CheckBox()
        Me.DInfo = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo()
        Me.PBAdminFix = New System.Windows.Forms.Button()
        Me.CBReportClientPurchases = New System.Windows.Forms.CheckBox()
        Me.LMembership = New System.Windows.Forms.Label()
        Me.CBMembershipReport = New System.Windows.Forms.CheckBox()
        Me.GroupBox27 = New System.Windows.Forms.GroupBox()
        Me.CBClientApptReport = New System.Windows.Forms.CheckBox()
        Me.CBClientScheduleReport = New System.Windows.Forms.CheckBox()
        Me.CBAutoSync = New System.Windows.Forms.CheckBox()
        Me.UltraTabPageControl14 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LAddNetwork = New System.Windows.Forms.Label()
        Me.PBAddNetwork = New System.Windows.Forms.Button()
        Me.PBStaffHelp7 = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.LLicense = New System.Windows.Forms.Label()
        Me.PBLicenses = New System.Windows.Forms.Button()
        Me.UltraTabPageControl15 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.PBStaffHelp6 = New System.Windows.Forms.Button()
        Me.RBEmails = New System.Windows.Forms.RadioButton()
        Me.RBPostcards = New System.Windows.Forms.RadioButton()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.RBPostcard46 = New System.Windows.Forms.RadioButton()
        Me.PBPrintBatchEnvelope = New System.Windows.Forms.Button()
        Me.LCheckNumber = New System.Windows.Forms.Label()
        Me.GCheck = New System.Windows.Forms.GroupBox()
        Me.GCreditCard = New System.Windows.Forms.GroupBox()
        Me.RBOther = New System.Windows.Forms.RadioButton()
        Me.RBDiscover = New System.Windows.Forms.RadioButton()
        Me.RBVisa = New System.Windows.Forms.RadioButton()
        Me.RBMasterCard = New System.Windows.Forms.RadioButton()
        Me.RBAmex = New System.Windows.Forms.RadioButton()
        Me.PBEditEmail = New System.Windows.Forms.Button()
        Me.PBAddEmail = New System.Windows.Forms.Button()
        Me.pnlClientBilling = New System.Windows.Forms.Panel()
        Me.PBClientPayment = New System.Windows.Forms.Button()
        Me.PBClientPrintEnvelope = New System.Windows.Forms.Button()
        Me.CBClientEnvelopes = New System.Windows.Forms.CheckBox()
        Me.CBClientDuplicate = New System.Windows.Forms.CheckBox()
        Me.PBClientAddCredit = New System.Windows.Forms.Button()
        Me.LClientTotal = New System.Windows.Forms.Label()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.PBClientCustomItem = New System.Windows.Forms.Button()
        Me.LClientDaysOverdue = New System.Windows.Forms.Label()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.PBClientViewInvoice = New System.Windows.Forms.Button()
        Me.PBClientReprintInvoice = New System.Windows.Forms.Button()
        Me.PBClientGenerateInvoice = New System.Windows.Forms.Button()
        Me.PBClientHelp2 = New System.Windows.Forms.Button()
        Me.PBClientRemoveItem = New System.Windows.Forms.Button()
        Me.PBClientPurchaseItem = New System.Windows.Forms.Button()
        Me.LClientOverdue = New System.Windows.Forms.Label()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.LClientOwed = New System.Windows.Forms.Label()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.GRClientPurchaseInformation = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GRClientInvoices = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.PBClientExportInvoice = New System.Windows.Forms.Button()
        Me.PBExportInvoice = New System.Windows.Forms.Button()
        Me.TTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.UltraTabPageControl17 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pnlRevenueSummary = New System.Windows.Forms.Panel()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.EnPaymentEnd = New System.Windows.Forms.DateTimePicker()
        Me.EnPaymentStart = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.PBDeletePayment = New System.Windows.Forms.Button()
        Me.PBEditPayment = New System.Windows.Forms.Button()
        Me.GRPayments = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.PBAddPayment = New System.Windows.Forms.Button()
        Me.PBPaymentHelp = New System.Windows.Forms.Button()
        Me.LRevenue = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.PBPaymentSearch = New System.Windows.Forms.Button()
        Me.PBPrintClientPayment = New System.Windows.Forms.Button()
        Me.PBViewClientPayment = New System.Windows.Forms.Button()
        Me.PBPrintPayment = New System.Windows.Forms.Button()
        Me.PBViewPayment = New System.Windows.Forms.Button()
        Me.ABRegLine = New System.Windows.Forms.MenuItem()
        Me.ABRegister = New System.Windows.Forms.MenuItem()
        Me.EnClientCountry = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.CmClientEnd = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.CmClientStart = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.CBReportCover = New System.Windows.Forms.CheckBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.CmEndInvoice = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.CmStartInvoice = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.UltraTabPageControl18 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PBStaffHelp5 = New System.Windows.Forms.Button()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.ImLogo = New System.Windows.Forms.PictureBox()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.CBSchedulePrompt = New System.Windows.Forms.CheckBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.PBViewList = New System.Windows.Forms.Button()
        Me.CmReportEndDate = New System.Windows.Forms.DateTimePicker()
        Me.CmReportStartDate = New System.Windows.Forms.DateTimePicker()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.CBReportPriceList = New System.Windows.Forms.CheckBox()
        Me.CBReportSalesItem = New System.Windows.Forms.CheckBox()
        Me.CBReportSalesDate = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.CBClassReport = New System.Windows.Forms.CheckBox()
        Me.CBReportCanceled = New System.Windows.Forms.CheckBox()
        Me.CBReportUnpurchased = New System.Windows.Forms.CheckBox()
        Me.CBUnscheduledReport = New System.Windows.Forms.CheckBox()
        Me.CBScheduleAllStaff = New System.Windows.Forms.CheckBox()
        Me.PBAddFee = New System.Windows.Forms.Button()
        Me.ABContents = New System.Windows.Forms.MenuItem()
        Me.ABAdminFaq = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.ABAdminGSG = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.ABWebsite = New System.Windows.Forms.MenuItem()
        Me.ABTechSupport = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.GRClientEmail = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ABStaffGSG = New System.Windows.Forms.MenuItem()
        Me.ABManual = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.ABStaffFAQ = New System.Windows.Forms.MenuItem()
        Me.CBDailyAllStaff = New System.Windows.Forms.CheckBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.EnStaffStart = New System.Windows.Forms.DateTimePicker()
        Me.CBWeeklyAllStaff = New System.Windows.Forms.CheckBox()
        Me.PBClientSchView = New System.Windows.Forms.Button()
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl9 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pnlInvoices = New System.Windows.Forms.Panel()
        Me.PBClientSchAdd = New System.Windows.Forms.Button()
        Me.PBClientSchEdit = New System.Windows.Forms.Button()
        Me.PBClientSchDelete = New System.Windows.Forms.Button()
        Me.GRInvoices = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.PBInvoiceView = New System.Windows.Forms.Button()
        Me.PBInvoiceReprint = New System.Windows.Forms.Button()
        Me.LInvoiceStatus = New System.Windows.Forms.Label()
        Me.PBInvoiceHelp = New System.Windows.Forms.Button()
        Me.TBAdmin = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage3 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl10 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl11 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl13 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.pnlClasses = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.PBGenerateInvoices = New System.Windows.Forms.Button()
        Me.GRClientScheduleSummary = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.PBStaffHelp2 = New System.Windows.Forms.Button()
        Me.PBStaffHelp4 = New System.Windows.Forms.Button()
        Me.pnlReports = New System.Windows.Forms.Panel()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CBActiveClientList = New System.Windows.Forms.CheckBox()
        Me.CBInactiveClientList = New System.Windows.Forms.CheckBox()
        Me.CBMailingList = New System.Windows.Forms.CheckBox()
        Me.PBPrintReport = New System.Windows.Forms.Button()
        Me.PBReportsHelp = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.C1TrueDBGrid7 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.C1TrueDBGrid8 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.C1TrueDBGrid9 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.TextBox55 = New System.Windows.Forms.TextBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.TextBox56 = New System.Windows.Forms.TextBox()
        Me.CheckBox32 = New System.Windows.Forms.CheckBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.C1TrueDBGrid10 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.C1TrueDBGrid11 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.C1TrueDBGrid12 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.TextBox57 = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.TextBox58 = New System.Windows.Forms.TextBox()
        Me.CheckBox33 = New System.Windows.Forms.CheckBox()
        Me.PBAddStaff = New System.Windows.Forms.Button()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.PBDeleteStaff = New System.Windows.Forms.Button()
        Me.CmStaff = New System.Windows.Forms.ComboBox()
        Me.EnStaffName = New System.Windows.Forms.TextBox()
        Me.PnlStaff = New System.Windows.Forms.Panel()
        Me.PBStaffViewSchedule = New System.Windows.Forms.Button()
        Me.EnClientNotes = New System.Windows.Forms.TextBox()
        Me.EnClientName = New System.Windows.Forms.TextBox()
        Me.EnClientAddress1 = New System.Windows.Forms.TextBox()
        Me.EnClientAddress2 = New System.Windows.Forms.TextBox()
        Me.EnClientCity = New System.Windows.Forms.TextBox()
        Me.EnClientState = New System.Windows.Forms.TextBox()
        Me.EnClientZip = New System.Windows.Forms.TextBox()
        Me.EnClientOccupation = New System.Windows.Forms.TextBox()
        Me.EnClientContact = New System.Windows.Forms.TextBox()
        Me.EnClientPhone = New System.Windows.Forms.TextBox()
        Me.EnClientRefered = New System.Windows.Forms.TextBox()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.CmClientSince = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.GRClientDoctors = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GRClientPhone = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.CmClientAfter = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.CmClientBefore = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.CBClientNoMail = New System.Windows.Forms.CheckBox()
        Me.LCustomerSince = New System.Windows.Forms.Label()
        Me.PBClientAddNote = New System.Windows.Forms.Button()
        Me.PBClientPrint = New System.Windows.Forms.Button()
        Me.PBClientView = New System.Windows.Forms.Button()
        Me.PBClientHelp = New System.Windows.Forms.Button()
        Me.PBRemoveAfter = New System.Windows.Forms.Button()
        Me.PBLoadAfter = New System.Windows.Forms.Button()
        Me.PBRemoveBefore = New System.Windows.Forms.Button()
        Me.PBLoadBefore = New System.Windows.Forms.Button()
        Me.PBRemoveFace = New System.Windows.Forms.Button()
        Me.PBLoadFace = New System.Windows.Forms.Button()
        Me.ImBefore = New System.Windows.Forms.PictureBox()
        Me.ImFace = New System.Windows.Forms.PictureBox()
        Me.PBRemoveDoctor = New System.Windows.Forms.Button()
        Me.PBAddDoctor = New System.Windows.Forms.Button()
        Me.PBRemoveEmail = New System.Windows.Forms.Button()
        Me.PBRemovePhone = New System.Windows.Forms.Button()
        Me.PBAddPhone = New System.Windows.Forms.Button()
        Me.RBClientInactive = New System.Windows.Forms.RadioButton()
        Me.RBClientActive = New System.Windows.Forms.RadioButton()
        Me.CmClientTrainer = New System.Windows.Forms.ComboBox()
        Me.LBOwners = New System.Windows.Forms.ListBox()
        Me.ImAfter = New System.Windows.Forms.PictureBox()
        Me.CmClientHeight = New System.Windows.Forms.ComboBox()
        Me.CmClientGender = New System.Windows.Forms.ComboBox()
        Me.CmClientDOB = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.EnClientHeight = New System.Windows.Forms.TextBox()
        Me.EnClientReferred = New System.Windows.Forms.TextBox()
        Me.EnClientId = New System.Windows.Forms.TextBox()
        Me.GRClientSchedule = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.PBViewReport = New System.Windows.Forms.Button()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.PBStaffPassword = New System.Windows.Forms.Button()
        Me.EnStaffPhone = New System.Windows.Forms.TextBox()
        Me.EnUserName = New System.Windows.Forms.TextBox()
        Me.EnStaffEmail = New System.Windows.Forms.TextBox()
        Me.GWorkHours = New System.Windows.Forms.GroupBox()
        Me.CmStaffColor = New Infragistics.Win.UltraWinEditors.UltraColorPicker()
        Me.GStaffLevel = New System.Windows.Forms.GroupBox()
        Me.RBStaffAdministrator = New System.Windows.Forms.RadioButton()
        Me.RBStaffUser = New System.Windows.Forms.RadioButton()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.EnStaffSSN = New System.Windows.Forms.TextBox()
        Me.EnStaffNotes = New System.Windows.Forms.TextBox()
        Me.PBAddStaffNote = New System.Windows.Forms.Button()
        Me.PBStaffPrintSchedule = New System.Windows.Forms.Button()
        Me.PBStaffHelp = New System.Windows.Forms.Button()
        Me.EnStaffZip = New System.Windows.Forms.TextBox()
        Me.EnStaffState = New System.Windows.Forms.TextBox()
        Me.EnStaffCity = New System.Windows.Forms.TextBox()
        Me.CmStaffGender = New System.Windows.Forms.ComboBox()
        Me.CmStaffDOB = New Infragistics.Win.UltraWinSchedule.UltraCalendarCombo()
        Me.EnStaffEmergencyPhone = New System.Windows.Forms.TextBox()
        Me.EnStaffEmergencyContact = New System.Windows.Forms.TextBox()
        Me.EnStaffAddress2 = New System.Windows.Forms.TextBox()
        Me.EnStaffAddress1 = New System.Windows.Forms.TextBox()
        Me.PBDeleteItem = New System.Windows.Forms.Button()
        Me.PBEditItem = New System.Windows.Forms.Button()
        Me.PBAddItem = New System.Windows.Forms.Button()
        Me.GRItems = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.ABBackup = New System.Windows.Forms.MenuItem()
        Me.ABRestore = New System.Windows.Forms.MenuItem()
        Me.ABExit = New System.Windows.Forms.MenuItem()
        Me.ABTasks = New System.Windows.Forms.MenuItem()
        Me.ABAddStaff = New System.Windows.Forms.MenuItem()
        Me.ABAddItems = New System.Windows.Forms.MenuItem()
        Me.ABNewClient = New System.Windows.Forms.MenuItem()
        Me.ABHelp = New System.Windows.Forms.MenuItem()
        Me.ABAbout = New System.Windows.Forms.MenuItem()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ABFile = New System.Windows.Forms.MenuItem()
        Me.ABLogin = New System.Windows.Forms.MenuItem()
        Me.ABLogoff = New System.Windows.Forms.MenuItem()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.EnEmailFrom = New System.Windows.Forms.TextBox()
        Me.EnPassword = New System.Windows.Forms.TextBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.RBPostcard35 = New System.Windows.Forms.RadioButton()
        Me.PBDeletePostcard = New System.Windows.Forms.Button()
        Me.PBEditPostcard = New System.Windows.Forms.Button()
        Me.PBAddPostcard = New System.Windows.Forms.Button()
        Me.LBPostcards = New System.Windows.Forms.ListBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.CBAdminPrintText = New System.Windows.Forms.CheckBox()
        Me.CBAdminPrintAddress = New System.Windows.Forms.CheckBox()
        Me.PBDeleteEmails = New System.Windows.Forms.Button()
        Me.PBEditEmails = New System.Windows.Forms.Button()
        Me.PBAddEmails = New System.Windows.Forms.Button()
        Me.LBEmails = New System.Windows.Forms.ListBox()
        Me.UltraTabPageControl16 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pnlClientPayment = New System.Windows.Forms.Panel()
        Me.PBAddClientPayment = New System.Windows.Forms.Button()
        Me.LClientPOverdue = New System.Windows.Forms.Label()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.PBClientHelp3 = New System.Windows.Forms.Button()
        Me.LClientPAmount = New System.Windows.Forms.Label()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.LClientPOwed = New System.Windows.Forms.Label()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.GRClientPayments = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.PBDeleteClientPayment = New System.Windows.Forms.Button()
        Me.PBEditClientPayment = New System.Windows.Forms.Button()
        Me.PBMakePayment = New System.Windows.Forms.Button()
        Me.PBDeleteWorkHours = New System.Windows.Forms.Button()
        Me.PBEditWorkHours = New System.Windows.Forms.Button()
        Me.PBAddWorkHours = New System.Windows.Forms.Button()
        Me.GRWorkHours = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.EnFacilityEmail = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.EnInvoicesDays = New System.Windows.Forms.NumericUpDown()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.RBOverdueDays = New System.Windows.Forms.RadioButton()
        Me.RBInvoiceOverdue = New System.Windows.Forms.RadioButton()
        Me.PBPrintAllInvoices = New System.Windows.Forms.Button()
        Me.INDoc = New Infragistics.Win.UltraWinSchedule.UltraSchedulePrintDocument()
        Me.INPrintPreview = New Infragistics.Win.Printing.UltraPrintPreviewDialog()
        Me.DInfoReport = New Infragistics.Win.UltraWinSchedule.UltraCalendarInfo()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.CBEnvelopes = New System.Windows.Forms.CheckBox()
        Me.CBInvoiceEnvelopes = New System.Windows.Forms.CheckBox()
        Me.CBInvoiceDuplicate = New System.Windows.Forms.CheckBox()
        Me.CBEnvelopeReturn = New System.Windows.Forms.CheckBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TBMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.TPSchedule = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pnlleft = New System.Windows.Forms.Panel()
        Me.PBSavePath = New System.Windows.Forms.Button()
        Me.GCalendarView = New System.Windows.Forms.GroupBox()
        Me.RBMonthly = New System.Windows.Forms.RadioButton()
        Me.RBWeekly = New System.Windows.Forms.RadioButton()
        Me.RBDaily = New System.Windows.Forms.RadioButton()
        Me.DCalendar = New Infragistics.Win.UltraWinSchedule.UltraMonthViewMulti()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.DDay = New Infragistics.Win.UltraWinSchedule.UltraDayView()
        Me.DLook = New Infragistics.Win.UltraWinSchedule.UltraCalendarLook()
        Me.DWeek = New Infragistics.Win.UltraWinSchedule.UltraWeekView()
        Me.DMonth = New Infragistics.Win.UltraWinSchedule.UltraMonthViewSingle()
        Me.MCalendar = New System.Windows.Forms.ContextMenu()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.ABNewAppointment = New System.Windows.Forms.MenuItem()
        Me.ABAttended = New System.Windows.Forms.MenuItem()
        Me.ABDelete = New System.Windows.Forms.MenuItem()
        Me.ABEdit = New System.Windows.Forms.MenuItem()
        Me.lblCaption = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlClientTop = New System.Windows.Forms.Panel()
        Me.LClientName = New System.Windows.Forms.Label()
        Me.PBClientSearch = New System.Windows.Forms.Button()
        Me.PBAddClient = New System.Windows.Forms.Button()
        Me.pnlClientBottom = New System.Windows.Forms.Panel()
        Me.TBClient = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage2 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl6 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraTabPageControl7 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.pnlClientInfo = New System.Windows.Forms.Panel()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GClientStatus = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.GrSessions = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.C1TrueDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.C1TrueDBGrid2 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.pnlClientSchedule = New System.Windows.Forms.Panel()
        Me.PBClientHelp4 = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.PBClientSchPrint = New System.Windows.Forms.Button()
        Me.EnHelp = New System.Windows.Forms.TextBox()
        Me.LHelp = New System.Windows.Forms.Label()
        Me.EnPic = New System.Windows.Forms.TextBox()
        Me.LPic = New System.Windows.Forms.Label()
        Me.EnDB = New System.Windows.Forms.TextBox()
        Me.LDB = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.LNoLogo = New System.Windows.Forms.Label()
        Me.PBAdminDeleteItems = New System.Windows.Forms.Button()
        Me.PBAdminDeleteStaff = New System.Windows.Forms.Button()
        Me.PBAdminDeleteSchedule = New System.Windows.Forms.Button()
        Me.PBAdminDeleteClients = New System.Windows.Forms.Button()
        Me.PBAdminDeleteInvoices = New System.Windows.Forms.Button()
        Me.PBLinkPrograms = New System.Windows.Forms.Button()
        Me.UltraTabPageControl8 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PBStaffHelp3 = New System.Windows.Forms.Button()
        Me.EnFacilityInfo = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.PBLogos = New System.Windows.Forms.Button()
        Me.EnFax = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.EnZip = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.EnState = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.EnWebsite = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.EnPhone = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.EnCity = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.EnAddress3 = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.EnAddress2 = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.EnAddress1 = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.EnSlogan = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.EnFacility = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.CheckBox24 = New System.Windows.Forms.CheckBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.TextBox49 = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.CheckBox25 = New System.Windows.Forms.CheckBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.CheckBox26 = New System.Windows.Forms.CheckBox()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.CBDuplicateInvoices = New System.Windows.Forms.CheckBox()
        Me.EnStartInvoice = New System.Windows.Forms.NumericUpDown()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.EnSalesTax = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.EnOverdueDays = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.Button62 = New System.Windows.Forms.Button()
        Me.Button63 = New System.Windows.Forms.Button()
        Me.Button64 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.RBOutstanding = New System.Windows.Forms.RadioButton()
        Me.RBOverdue = New System.Windows.Forms.RadioButton()
        Me.RBPast = New System.Windows.Forms.RadioButton()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.GPostcardOptions = New System.Windows.Forms.GroupBox()
        Me.CheckBox27 = New System.Windows.Forms.CheckBox()
        Me.CheckBox28 = New System.Windows.Forms.CheckBox()
        Me.CheckBox29 = New System.Windows.Forms.CheckBox()
        Me.CheckBox30 = New System.Windows.Forms.CheckBox()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.Button65 = New System.Windows.Forms.Button()
        Me.Button66 = New System.Windows.Forms.Button()
        Me.Button67 = New System.Windows.Forms.Button()
        Me.ListBox7 = New System.Windows.Forms.ListBox()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label = New System.Windows.Forms.Label()
        Me.EnEmailUserName = New System.Windows.Forms.TextBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.CBPassword = New System.Windows.Forms.CheckBox()
        Me.EnServer = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.PBStaffHelp8 = New System.Windows.Forms.Button()
        Me.pnlRegister = New System.Windows.Forms.Panel()
        Me.RBCreditCard = New System.Windows.Forms.RadioButton()
        Me.EnCheckNumber = New System.Windows.Forms.TextBox()
        Me.RBCheck = New System.Windows.Forms.RadioButton()
        Me.RBCash = New System.Windows.Forms.RadioButton()
        Me.LRegClient = New System.Windows.Forms.Label()
        Me.PBRegClientSearch = New System.Windows.Forms.Button()
        Me.PBRegComplete = New System.Windows.Forms.Button()
        Me.EnRegPaid = New Infragistics.Win.UltraWinEditors.UltraCurrencyEditor()
        Me.CBRegDup = New System.Windows.Forms.CheckBox()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.PBRegCredit = New System.Windows.Forms.Button()
        Me.LRegOwed = New System.Windows.Forms.Label()
        Me.PBRegCustom = New System.Windows.Forms.Button()
        Me.PBRegRemove = New System.Windows.Forms.Button()
        Me.PBRegPurchase = New System.Windows.Forms.Button()
        Me.GRRegister = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.PBRegisterHelp = New System.Windows.Forms.Button()
        Me.RBSendWeek = New System.Windows.Forms.RadioButton()
        Me.RBSendSome = New System.Windows.Forms.RadioButton()
        Me.RBSendAll = New System.Windows.Forms.RadioButton()
        Me.EnSendWeek = New System.Windows.Forms.NumericUpDown()
        Me.CBPrintText = New System.Windows.Forms.CheckBox()
        Me.CBPrintAddress = New System.Windows.Forms.CheckBox()
        Me.PBSendPrint = New System.Windows.Forms.Button()
        Me.CmSendSome = New System.Windows.Forms.ComboBox()
        Me.CmSendAll = New System.Windows.Forms.ComboBox()
        Me.CmSendWeek = New System.Windows.Forms.ComboBox()
        Me.RBClientEmails = New System.Windows.Forms.RadioButton()
        Me.RBClientPostcards = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PBGenerateInvoice = New System.Windows.Forms.Button()
        Me.GRClientPurchases = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.PBClientAddClass = New System.Windows.Forms.Button()
        Me.PBEditDoctor = New System.Windows.Forms.Button()
        Me.PBEditPhone = New System.Windows.Forms.Button()
        Me.UltraTabPageControl12 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.GroupBox27.SuspendLayout()
        Me.UltraTabPageControl14.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.UltraTabPageControl15.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GCheck.SuspendLayout()
        Me.GCreditCard.SuspendLayout()
        Me.pnlClientBilling.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.UltraTabPageControl17.SuspendLayout()
        Me.pnlRevenueSummary.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.UltraTabPageControl18.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.UltraTabPageControl5.SuspendLayout()
        Me.UltraTabPageControl9.SuspendLayout()
        Me.pnlInvoices.SuspendLayout()
        Me.TBAdmin.SuspendLayout()
        Me.UltraTabSharedControlsPage3.SuspendLayout()
        Me.UltraTabPageControl10.SuspendLayout()
        Me.UltraTabPageControl11.SuspendLayout()
        Me.UltraTabPageControl13.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlClasses.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.pnlReports.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.PnlStaff.SuspendLayout()
        Me.GWorkHours.SuspendLayout()
        Me.GStaffLevel.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.UltraTabPageControl16.SuspendLayout()
        Me.pnlClientPayment.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TBMain.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.TPSchedule.SuspendLayout()
        Me.pnlleft.SuspendLayout()
        Me.GCalendarView.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlClientTop.SuspendLayout()
        Me.pnlClientBottom.SuspendLayout()
        Me.TBClient.SuspendLayout()
        Me.UltraTabSharedControlsPage2.SuspendLayout()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.UltraTabPageControl6.SuspendLayout()
        Me.UltraTabPageControl7.SuspendLayout()
        Me.pnlClientInfo.SuspendLayout()
        Me.GClientStatus.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlClientSchedule.SuspendLayout()
        Me.UltraTabPageControl8.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GPostcardOptions.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.pnlRegister.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.UltraTabPageControl12.SuspendLayout()
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(1000, 660)
        Me.TBMain.SetBounds(0, 0, 1000, 660)
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ABFile, Me.ABTasks, Me.ABHelp})
        Me.ABFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ABLogin, Me.ABLogoff, Me.MenuItem1, Me.ABBackup, Me.ABRestore, Me.ABRegLine, Me.ABRegister, Me.MenuItem2, Me.ABExit})
        Me.ABFile.Text = "&File"
        Me.ABTasks.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ABNewClient, Me.ABAddStaff, Me.ABAddItems})
        Me.ABTasks.Text = "&Tasks"
        Me.ABHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ABContents, Me.ABAdminFaq, Me.ABStaffFAQ, Me.MenuItem20, Me.ABAdminGSG, Me.ABStaffGSG, Me.ABManual, Me.MenuItem16, Me.MenuItem14, Me.MenuItem21, Me.ABWebsite, Me.ABTechSupport, Me.MenuItem22, Me.ABAbout})
        Me.ABHelp.Text = "&Help"
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ABTutorial1, Me.ABTutorial2, Me.ABTutorial3, Me.ABTutorial4, Me.ABTutorial5, Me.ABTutorial6, Me.ABTutorial7})
        Me.MenuItem14.Text = "&Tutorials"
        Me.MCalendar.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ABNewAppointment, Me.ABEdit, Me.ABDelete, Me.MenuItem9, Me.ABAttended, Me.ABPrintRoster})
        Me.ABLogin.Text = "&Switch User..."
        Me.ABLogoff.Text = "Log &Off"
        Me.MenuItem1.Text = "-"
        Me.ABBackup.Text = "&Back Up Data..."
        Me.ABRestore.Text = "&Restore Data..."
        Me.ABRegLine.Text = "-"
        Me.ABRegister.Text = "Re&gister..."
        Me.MenuItem2.Text = "-"
        Me.ABExit.Text = "E&xit"
        Me.ABNewClient.Text = "New &Client..."
        Me.ABAddStaff.Text = "Add &Staff..."
        Me.ABAddItems.Text = "Add &Products..."
        Me.ABContents.Text = "&Contents"
        Me.ABAdminFaq.Text = "&Administrator FAQ"
        Me.ABStaffFAQ.Text = "&Staff FAQ"
        Me.MenuItem20.Text = "-"
        Me.ABAdminGSG.Text = "Administrator &Getting Started Guide"
        Me.ABStaffGSG.Text = "Staff Getting Started Guide"
        Me.ABManual.Text = "&Manual"
        Me.MenuItem16.Text = "-"
        Me.MenuItem21.Text = "-"
        Me.ABWebsite.Text = "&Website"
        Me.ABTechSupport.Text = "Technical Su&pport"
        Me.MenuItem22.Text = "-"
        Me.ABAbout.Text = "A&bout"
        Me.ABTutorial1.Text = "Basic Setup"
        Me.ABTutorial2.Text = "Administration"
        Me.ABTutorial3.Text = "Clients"
        Me.ABTutorial4.Text = "Scheduling"
        Me.ABTutorial5.Text = "Batch Invoicing and Cash Register"
        Me.ABTutorial6.Text = "Reporting, Marketing and Retention"
        Me.ABTutorial7.Text = "Licensing and Networking"
        Me.ABNewAppointment.Text = "&New Appointment"
        Me.ABEdit.Text = "&Edit Appointment"
        Me.ABDelete.Text = "&Delete Appointment"
        Me.MenuItem9.Text = "-"
        Me.ABAttended.Text = "Status"
        Me.ABPrintRoster.Text = "Print Class &Roster"
        Me.INPrintPreview.Document = Me.INDoc
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.SetBounds(0, 0, 10, 10)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.SetBounds(0, 0, 10, 10)
        Me.RBSendAll.Name = "RBSendAll"
        Me.RBSendAll.SetBounds(0, 3, 200, 20)
        Me.RBSendAll.Text = "All active clients"
        Me.CmSendAll.Name = "CmSendAll"
        Me.CmSendAll.SetBounds(210, 2, 250, 21)
        Me.CmSendAll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RBSendSome.Name = "RBSendSome"
        Me.RBSendSome.SetBounds(0, 31, 200, 20)
        Me.RBSendSome.Text = "Selected clients"
        Me.CmSendSome.Name = "CmSendSome"
        Me.CmSendSome.SetBounds(210, 30, 250, 21)
        Me.CmSendSome.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PBViewList.Name = "PBViewList"
        Me.PBViewList.SetBounds(470, 28, 90, 26)
        Me.PBViewList.Text = "View List"
        Me.RBSendWeek.Name = "RBSendWeek"
        Me.RBSendWeek.SetBounds(0, 59, 95, 20)
        Me.RBSendWeek.Text = "Not seen for"
        Me.EnSendWeek.Name = "EnSendWeek"
        Me.EnSendWeek.SetBounds(97, 59, 50, 20)
        Me.EnSendWeek.Maximum = 520
        Me.EnSendWeek.Value = 4
        Me.Label107.Name = "Label107"
        Me.Label107.SetBounds(150, 62, 55, 18)
        Me.Label107.Text = "weeks"
        Me.CmSendWeek.Name = "CmSendWeek"
        Me.CmSendWeek.SetBounds(210, 58, 250, 21)
        Me.CmSendWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPrintText.Name = "CBPrintText"
        Me.CBPrintText.SetBounds(10, 20, 135, 20)
        Me.CBPrintText.Text = "Print text side"
        Me.CBPrintAddress.Name = "CBPrintAddress"
        Me.CBPrintAddress.SetBounds(150, 20, 160, 20)
        Me.CBPrintAddress.Text = "Print address side"
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.SetBounds(0, 0, 10, 10)
        Me.Label101.Name = "Label101"
        Me.Label101.SetBounds(0, 0, 10, 10)
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.SetBounds(0, 0, 10, 10)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.SetBounds(0, 0, 10, 10)
        Me.TextBox57.Name = "TextBox57"
        Me.TextBox57.SetBounds(0, 0, 10, 10)
        Me.Label108.Name = "Label108"
        Me.Label108.SetBounds(0, 0, 10, 10)
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.SetBounds(0, 0, 10, 10)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.SetBounds(0, 0, 10, 10)
        Me.RBDaily.Name = "RBDaily"
        Me.RBDaily.SetBounds(8, 18, 65, 20)
        Me.RBDaily.Text = "Daily"
        Me.RBWeekly.Name = "RBWeekly"
        Me.RBWeekly.SetBounds(75, 18, 70, 20)
        Me.RBWeekly.Text = "Weekly"
        Me.RBMonthly.Name = "RBMonthly"
        Me.RBMonthly.SetBounds(147, 18, 70, 20)
        Me.RBMonthly.Text = "Monthly"
        Me.RBClientActive.Name = "RBClientActive"
        Me.RBClientActive.SetBounds(10, 17, 90, 20)
        Me.RBClientActive.Text = "Active"
        Me.RBClientInactive.Name = "RBClientInactive"
        Me.RBClientInactive.SetBounds(110, 17, 90, 20)
        Me.RBClientInactive.Text = "Inactive"
        Me.LMembership.Name = "LMembership"
        Me.LMembership.SetBounds(10, 20, 230, 36)
        Me.LMembership.Text = "This client has no active memberships."
        Me.PBAddFee.Name = "PBAddFee"
        Me.PBAddFee.SetBounds(10, 62, 110, 26)
        Me.PBAddFee.Text = "Memberships..."
        Me.PBAddFee.Image = My.Resources.ManageRes._55X20_add
        Me.TTip.SetToolTip(Me.PBAddFee, "Add or change memberships")
        Me.CBClientScheduleReport.Name = "CBClientScheduleReport"
        Me.CBClientScheduleReport.SetBounds(10, 20, 180, 20)
        Me.CBClientScheduleReport.Text = "Calendar"
        Me.CBClientScheduleReport.Checked = True
        Me.CBClientApptReport.Name = "CBClientApptReport"
        Me.CBClientApptReport.SetBounds(10, 44, 180, 20)
        Me.CBClientApptReport.Text = "Sessions list"
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.SetBounds(0, 0, 10, 10)
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckBox1, Me.TextBox16})
        Me.GrSessions.Name = "GrSessions"
        Me.GrSessions.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid1.Name = "C1TrueDBGrid1"
        Me.C1TrueDBGrid1.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid2.Name = "C1TrueDBGrid2"
        Me.C1TrueDBGrid2.SetBounds(0, 0, 10, 10)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.SetBounds(0, 0, 10, 10)
        Me.EnClientRefered.Name = "EnClientRefered"
        Me.EnClientRefered.SetBounds(0, 0, 10, 10)
        Me.CBReportCover.Name = "CBReportCover"
        Me.CBReportCover.SetBounds(10, 20, 200, 20)
        Me.CBReportCover.Text = "Cover Page"
        Me.CBActiveClientList.Name = "CBActiveClientList"
        Me.CBActiveClientList.SetBounds(10, 20, 200, 20)
        Me.CBActiveClientList.Text = "Active Client List"
        Me.CBInactiveClientList.Name = "CBInactiveClientList"
        Me.CBInactiveClientList.SetBounds(10, 44, 200, 20)
        Me.CBInactiveClientList.Text = "Inactive Client List"
        Me.CBMailingList.Name = "CBMailingList"
        Me.CBMailingList.SetBounds(10, 68, 200, 20)
        Me.CBMailingList.Text = "Mailing List"
        Me.CBUnscheduledReport.Name = "CBUnscheduledReport"
        Me.CBUnscheduledReport.SetBounds(10, 92, 200, 20)
        Me.CBUnscheduledReport.Text = "Unscheduled Clients"
        Me.CBMembershipReport.Name = "CBMembershipReport"
        Me.CBMembershipReport.SetBounds(10, 116, 200, 20)
        Me.CBMembershipReport.Text = "Memberships"
        Me.CBReportUnpurchased.Name = "CBReportUnpurchased"
        Me.CBReportUnpurchased.SetBounds(10, 20, 210, 20)
        Me.CBReportUnpurchased.Text = "Unpurchased Sessions"
        Me.CBReportCanceled.Name = "CBReportCanceled"
        Me.CBReportCanceled.SetBounds(10, 44, 210, 20)
        Me.CBReportCanceled.Text = "Canceled Classes"
        Me.CBSessionSummary.Name = "CBSessionSummary"
        Me.CBSessionSummary.SetBounds(10, 68, 210, 20)
        Me.CBSessionSummary.Text = "Session Summary"
        Me.CBClassReport.Name = "CBClassReport"
        Me.CBClassReport.SetBounds(10, 92, 210, 20)
        Me.CBClassReport.Text = "Class Report"
        Me.CBReportSessionsByTrainer.Name = "CBReportSessionsByTrainer"
        Me.CBReportSessionsByTrainer.SetBounds(10, 116, 210, 20)
        Me.CBReportSessionsByTrainer.Text = "Sessions by Trainer"
        Me.CBReportClassRoster.Name = "CBReportClassRoster"
        Me.CBReportClassRoster.SetBounds(10, 140, 210, 20)
        Me.CBReportClassRoster.Text = "Class Rosters"
        Me.CBScheduleAllStaff.Name = "CBScheduleAllStaff"
        Me.CBScheduleAllStaff.SetBounds(10, 164, 210, 20)
        Me.CBScheduleAllStaff.Text = "Schedule for All Staff"
        Me.CBReportSalesDate.Name = "CBReportSalesDate"
        Me.CBReportSalesDate.SetBounds(10, 20, 210, 20)
        Me.CBReportSalesDate.Text = "Sales by Date"
        Me.CBReportSalesItem.Name = "CBReportSalesItem"
        Me.CBReportSalesItem.SetBounds(10, 44, 210, 20)
        Me.CBReportSalesItem.Text = "Sales by Product"
        Me.CBReportSalesTrainer.Name = "CBReportSalesTrainer"
        Me.CBReportSalesTrainer.SetBounds(10, 68, 210, 20)
        Me.CBReportSalesTrainer.Text = "Sales by Trainer"
        Me.CBReportSalesCompare.Name = "CBReportSalesCompare"
        Me.CBReportSalesCompare.SetBounds(10, 92, 210, 20)
        Me.CBReportSalesCompare.Text = "Sales Comparison"
        Me.CBReportClientPurchases.Name = "CBReportClientPurchases"
        Me.CBReportClientPurchases.SetBounds(10, 116, 210, 20)
        Me.CBReportClientPurchases.Text = "Client Purchases"
        Me.CBReportPriceList.Name = "CBReportPriceList"
        Me.CBReportPriceList.SetBounds(10, 140, 210, 20)
        Me.CBReportPriceList.Text = "Price List"
        Me.RBClientPostcards.Name = "RBClientPostcards"
        Me.RBClientPostcards.SetBounds(10, 20, 100, 20)
        Me.RBClientPostcards.Text = "Postcards"
        Me.RBClientEmails.Name = "RBClientEmails"
        Me.RBClientEmails.SetBounds(115, 20, 100, 20)
        Me.RBClientEmails.Text = "E-mails"
        Me.Label42.Name = "Label42"
        Me.Label42.SetBounds(220, 24, 200, 18)
        Me.Label42.Text = "Template:"
        Me.Panel8.Name = "Panel8"
        Me.Panel8.SetBounds(10, 44, 680, 86)
        Me.Panel8.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBSendAll, Me.CmSendAll, Me.RBSendSome, Me.CmSendSome, Me.PBViewList, Me.RBSendWeek, Me.EnSendWeek, Me.Label107, Me.CmSendWeek})
        Me.GPostcardOptions.Name = "GPostcardOptions"
        Me.GPostcardOptions.SetBounds(10, 138, 320, 48)
        Me.GPostcardOptions.Text = "Postcard Options"
        Me.GPostcardOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBPrintText, Me.CBPrintAddress})
        Me.PBSendPrint.Name = "PBSendPrint"
        Me.PBSendPrint.SetBounds(345, 152, 110, 28)
        Me.PBSendPrint.Text = "Send / Print"
        Me.Label59.Name = "Label59"
        Me.Label59.SetBounds(0, 0, 10, 10)
        Me.Label60.Name = "Label60"
        Me.Label60.SetBounds(0, 0, 10, 10)
        Me.Label61.Name = "Label61"
        Me.Label61.SetBounds(0, 0, 10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.SetBounds(0, 0, 10, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.SetBounds(0, 0, 10, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.SetBounds(0, 0, 10, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.SetBounds(0, 0, 10, 10)
        Me.Label14.Name = "Label14"
        Me.Label14.SetBounds(0, 0, 10, 10)
        Me.Label15.Name = "Label15"
        Me.Label15.SetBounds(0, 0, 10, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.SetBounds(0, 0, 10, 10)
        Me.Label17.Name = "Label17"
        Me.Label17.SetBounds(0, 0, 10, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.SetBounds(0, 0, 10, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.SetBounds(0, 0, 10, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.SetBounds(0, 0, 10, 10)
        Me.Label23.Name = "Label23"
        Me.Label23.SetBounds(0, 0, 10, 10)
        Me.Label74.Name = "Label74"
        Me.Label74.SetBounds(0, 0, 10, 10)
        Me.Label70.Name = "Label70"
        Me.Label70.SetBounds(0, 0, 10, 10)
        Me.Label62.Name = "Label62"
        Me.Label62.SetBounds(0, 0, 10, 10)
        Me.Label71.Name = "Label71"
        Me.Label71.SetBounds(0, 0, 10, 10)
        Me.Button25.Name = "Button25"
        Me.Button25.SetBounds(0, 0, 10, 10)
        Me.Label98.Name = "Label98"
        Me.Label98.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid7.Name = "C1TrueDBGrid7"
        Me.C1TrueDBGrid7.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid8.Name = "C1TrueDBGrid8"
        Me.C1TrueDBGrid8.SetBounds(0, 0, 10, 10)
        Me.Label99.Name = "Label99"
        Me.Label99.SetBounds(0, 0, 10, 10)
        Me.Label100.Name = "Label100"
        Me.Label100.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid9.Name = "C1TrueDBGrid9"
        Me.C1TrueDBGrid9.SetBounds(0, 0, 10, 10)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.SetBounds(0, 0, 10, 10)
        Me.GroupBox21.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox55, Me.Label101, Me.TextBox56, Me.CheckBox32})
        Me.Label102.Name = "Label102"
        Me.Label102.SetBounds(0, 0, 10, 10)
        Me.Label103.Name = "Label103"
        Me.Label103.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid10.Name = "C1TrueDBGrid10"
        Me.C1TrueDBGrid10.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid11.Name = "C1TrueDBGrid11"
        Me.C1TrueDBGrid11.SetBounds(0, 0, 10, 10)
        Me.C1TrueDBGrid12.Name = "C1TrueDBGrid12"
        Me.C1TrueDBGrid12.SetBounds(0, 0, 10, 10)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.SetBounds(0, 0, 10, 10)
        Me.GroupBox22.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox57, Me.Label108, Me.TextBox58, Me.CheckBox33})
        Me.LCheckNumber.Name = "LCheckNumber"
        Me.LCheckNumber.SetBounds(10, 22, 95, 18)
        Me.LCheckNumber.Text = "Check Number:"
        Me.EnCheckNumber.Name = "EnCheckNumber"
        Me.EnCheckNumber.SetBounds(105, 19, 150, 20)
        Me.RBAmex.Name = "RBAmex"
        Me.RBAmex.SetBounds(5, 17, 55, 20)
        Me.RBAmex.Text = "Amex"
        Me.RBAmex.Checked = True
        Me.RBMasterCard.Name = "RBMasterCard"
        Me.RBMasterCard.SetBounds(63, 17, 82, 20)
        Me.RBMasterCard.Text = "MasterCard"
        Me.RBVisa.Name = "RBVisa"
        Me.RBVisa.SetBounds(148, 17, 50, 20)
        Me.RBVisa.Text = "Visa"
        Me.RBDiscover.Name = "RBDiscover"
        Me.RBDiscover.SetBounds(201, 17, 70, 20)
        Me.RBDiscover.Text = "Discover"
        Me.RBOther.Name = "RBOther"
        Me.RBOther.SetBounds(274, 17, 55, 20)
        Me.RBOther.Text = "Other"
        Me.RBOutstanding.Name = "RBOutstanding"
        Me.RBOutstanding.SetBounds(10, 19, 100, 20)
        Me.RBOutstanding.Text = "Outstanding"
        Me.RBOutstanding.Checked = True
        Me.RBOverdue.Name = "RBOverdue"
        Me.RBOverdue.SetBounds(115, 19, 80, 20)
        Me.RBOverdue.Text = "Overdue"
        Me.RBPast.Name = "RBPast"
        Me.RBPast.SetBounds(200, 19, 105, 20)
        Me.RBPast.Text = "Invoices from"
        Me.CmStartInvoice.Name = "CmStartInvoice"
        Me.CmStartInvoice.SetBounds(305, 17, 110, 21)
        Me.Label92.Name = "Label92"
        Me.Label92.SetBounds(420, 20, 20, 18)
        Me.Label92.Text = "to"
        Me.CmEndInvoice.Name = "CmEndInvoice"
        Me.CmEndInvoice.SetBounds(445, 17, 110, 21)
        Me.RBInvoiceOverdue.Name = "RBInvoiceOverdue"
        Me.RBInvoiceOverdue.SetBounds(10, 20, 330, 20)
        Me.RBInvoiceOverdue.Text = "All unpaid invoices past the overdue days"
        Me.RBInvoiceOverdue.Checked = True
        Me.RBOverdueDays.Name = "RBOverdueDays"
        Me.RBOverdueDays.SetBounds(10, 46, 235, 20)
        Me.RBOverdueDays.Text = "Unpaid invoices last printed at least"
        Me.EnInvoicesDays.Name = "EnInvoicesDays"
        Me.EnInvoicesDays.SetBounds(248, 45, 55, 20)
        Me.EnInvoicesDays.Maximum = 999
        Me.EnInvoicesDays.Value = 30
        Me.Label40.Name = "Label40"
        Me.Label40.SetBounds(308, 48, 70, 18)
        Me.Label40.Text = "days ago"
        Me.PBPrintAllInvoices.Name = "PBPrintAllInvoices"
        Me.PBPrintAllInvoices.SetBounds(420, 40, 90, 26)
        Me.PBPrintAllInvoices.Text = "Print"
        Me.Label2.Name = "Label2"
        Me.Label2.SetBounds(10, 22, 40, 18)
        Me.Label2.Text = "From:"
        Me.EnPaymentStart.Name = "EnPaymentStart"
        Me.EnPaymentStart.SetBounds(50, 19, 110, 20)
        Me.EnPaymentStart.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label65.Name = "Label65"
        Me.Label65.SetBounds(170, 22, 25, 18)
        Me.Label65.Text = "To:"
        Me.EnPaymentEnd.Name = "EnPaymentEnd"
        Me.EnPaymentEnd.SetBounds(195, 19, 110, 20)
        Me.EnPaymentEnd.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.PBPaymentSearch.Name = "PBPaymentSearch"
        Me.PBPaymentSearch.SetBounds(320, 16, 90, 26)
        Me.PBPaymentSearch.Text = "Search"
        Me.RBStaffAdministrator.Name = "RBStaffAdministrator"
        Me.RBStaffAdministrator.SetBounds(10, 17, 110, 20)
        Me.RBStaffAdministrator.Text = "Administrator"
        Me.RBStaffUser.Name = "RBStaffUser"
        Me.RBStaffUser.SetBounds(130, 17, 80, 20)
        Me.RBStaffUser.Text = "User"
        Me.GRWorkHours.Name = "GRWorkHours"
        Me.GRWorkHours.SetBounds(10, 20, 200, 170)
        Me.PBAddWorkHours.Name = "PBAddWorkHours"
        Me.PBAddWorkHours.SetBounds(220, 20, 70, 26)
        Me.PBAddWorkHours.Text = "Add"
        Me.PBEditWorkHours.Name = "PBEditWorkHours"
        Me.PBEditWorkHours.SetBounds(220, 50, 70, 26)
        Me.PBEditWorkHours.Text = "Edit"
        Me.PBDeleteWorkHours.Name = "PBDeleteWorkHours"
        Me.PBDeleteWorkHours.SetBounds(220, 80, 70, 26)
        Me.PBDeleteWorkHours.Text = "Delete"
        Me.LNoLogo.Name = "LNoLogo"
        Me.LNoLogo.SetBounds(10, 75, 240, 20)
        Me.LNoLogo.Text = "No logo"
        Me.LNoLogo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ImLogo.Name = "ImLogo"
        Me.ImLogo.SetBounds(10, 20, 240, 130)
        Me.ImLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBLogos.Name = "PBLogos"
        Me.PBLogos.SetBounds(10, 162, 100, 26)
        Me.PBLogos.Text = "Logos..."
        Me.Label67.Name = "Label67"
        Me.Label67.SetBounds(10, 25, 170, 18)
        Me.Label67.Text = "Sales Tax:"
        Me.EnSalesTax.Name = "EnSalesTax"
        Me.EnSalesTax.SetBounds(180, 22, 70, 20)
        Me.Label34.Name = "Label34"
        Me.Label34.SetBounds(10, 51, 170, 18)
        Me.Label34.Text = "First Invoice Number:"
        Me.EnStartInvoice.Name = "EnStartInvoice"
        Me.EnStartInvoice.SetBounds(180, 48, 100, 20)
        Me.EnStartInvoice.Maximum = 999999999
        Me.Label63.Name = "Label63"
        Me.Label63.SetBounds(10, 77, 170, 18)
        Me.Label63.Text = "Invoices are overdue after"
        Me.EnOverdueDays.Name = "EnOverdueDays"
        Me.EnOverdueDays.SetBounds(180, 74, 50, 20)
        Me.Label64.Name = "Label64"
        Me.Label64.SetBounds(235, 77, 50, 18)
        Me.Label64.Text = "days"
        Me.CBDuplicateInvoices.Name = "CBDuplicateInvoices"
        Me.CBDuplicateInvoices.SetBounds(10, 104, 400, 20)
        Me.CBDuplicateInvoices.Text = "Print duplicate invoices"
        Me.CBEnvelopes.Name = "CBEnvelopes"
        Me.CBEnvelopes.SetBounds(10, 128, 400, 20)
        Me.CBEnvelopes.Text = "Print envelopes with invoices"
        Me.CBEnvelopeReturn.Name = "CBEnvelopeReturn"
        Me.CBEnvelopeReturn.SetBounds(10, 152, 400, 20)
        Me.CBEnvelopeReturn.Text = "Print the return address on envelopes"
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.SetBounds(0, 0, 10, 10)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.SetBounds(0, 0, 10, 10)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.SetBounds(0, 0, 10, 10)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.SetBounds(0, 0, 10, 10)
        Me.Label87.Name = "Label87"
        Me.Label87.SetBounds(0, 0, 10, 10)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.SetBounds(0, 0, 10, 10)
        Me.Label88.Name = "Label88"
        Me.Label88.SetBounds(0, 0, 10, 10)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.SetBounds(0, 0, 10, 10)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.SetBounds(0, 0, 10, 10)
        Me.Label89.Name = "Label89"
        Me.Label89.SetBounds(0, 0, 10, 10)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.SetBounds(0, 0, 10, 10)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.SetBounds(0, 0, 10, 10)
        Me.Label90.Name = "Label90"
        Me.Label90.SetBounds(0, 0, 10, 10)
        Me.Button27.Name = "Button27"
        Me.Button27.SetBounds(0, 0, 10, 10)
        Me.CBSchedulePrompt.Name = "CBSchedulePrompt"
        Me.CBSchedulePrompt.SetBounds(10, 20, 440, 20)
        Me.CBSchedulePrompt.Text = "Warn when booking outside a staff member's work hours"
        Me.CBUpdates.Name = "CBUpdates"
        Me.CBUpdates.SetBounds(10, 44, 440, 20)
        Me.CBUpdates.Text = "Check for program updates at start-up"
        Me.CBAutoSync.Name = "CBAutoSync"
        Me.CBAutoSync.SetBounds(10, 68, 440, 20)
        Me.CBAutoSync.Text = "Keep the schedule in step with other computers"
        Me.PBAdminDeleteClients.Name = "PBAdminDeleteClients"
        Me.PBAdminDeleteClients.SetBounds(10, 20, 135, 26)
        Me.PBAdminDeleteClients.Text = "Delete All Clients"
        Me.PBAdminDeleteInvoices.Name = "PBAdminDeleteInvoices"
        Me.PBAdminDeleteInvoices.SetBounds(155, 20, 135, 26)
        Me.PBAdminDeleteInvoices.Text = "Delete All Invoices"
        Me.PBAdminDeleteItems.Name = "PBAdminDeleteItems"
        Me.PBAdminDeleteItems.SetBounds(10, 50, 135, 26)
        Me.PBAdminDeleteItems.Text = "Delete All Products"
        Me.PBAdminDeleteStaff.Name = "PBAdminDeleteStaff"
        Me.PBAdminDeleteStaff.SetBounds(155, 50, 135, 26)
        Me.PBAdminDeleteStaff.Text = "Delete All Staff"
        Me.PBAdminDeleteSchedule.Name = "PBAdminDeleteSchedule"
        Me.PBAdminDeleteSchedule.SetBounds(10, 80, 135, 26)
        Me.PBAdminDeleteSchedule.Text = "Delete the Schedule"
        Me.PBAdminCleanUpSchedule.Name = "PBAdminCleanUpSchedule"
        Me.PBAdminCleanUpSchedule.SetBounds(155, 80, 135, 26)
        Me.PBAdminCleanUpSchedule.Text = "Clean Up Schedule"
        Me.PBAdminFix.Name = "PBAdminFix"
        Me.PBAdminFix.SetBounds(10, 110, 135, 26)
        Me.PBAdminFix.Text = "Repair Data"
        Me.PBMerge.Name = "PBMerge"
        Me.PBMerge.SetBounds(155, 110, 135, 26)
        Me.PBMerge.Text = "Merge Clients"
        Me.LBPostcards.Name = "LBPostcards"
        Me.LBPostcards.SetBounds(10, 20, 220, 170)
        Me.LBPostcards.IntegralHeight = False
        Me.PBAddPostcard.Name = "PBAddPostcard"
        Me.PBAddPostcard.SetBounds(240, 20, 80, 26)
        Me.PBAddPostcard.Text = "Add"
        Me.PBEditPostcard.Name = "PBEditPostcard"
        Me.PBEditPostcard.SetBounds(240, 50, 80, 26)
        Me.PBEditPostcard.Text = "Edit"
        Me.PBDeletePostcard.Name = "PBDeletePostcard"
        Me.PBDeletePostcard.SetBounds(240, 80, 80, 26)
        Me.PBDeletePostcard.Text = "Delete"
        Me.LBEmails.Name = "LBEmails"
        Me.LBEmails.SetBounds(10, 20, 220, 170)
        Me.LBEmails.IntegralHeight = False
        Me.PBAddEmails.Name = "PBAddEmails"
        Me.PBAddEmails.SetBounds(240, 20, 80, 26)
        Me.PBAddEmails.Text = "Add"
        Me.PBEditEmails.Name = "PBEditEmails"
        Me.PBEditEmails.SetBounds(240, 50, 80, 26)
        Me.PBEditEmails.Text = "Edit"
        Me.PBDeleteEmails.Name = "PBDeleteEmails"
        Me.PBDeleteEmails.SetBounds(240, 80, 80, 26)
        Me.PBDeleteEmails.Text = "Delete"
        Me.RBPostcard46.Name = "RBPostcard46"
        Me.RBPostcard46.SetBounds(10, 20, 180, 20)
        Me.RBPostcard46.Text = "4 x 6 inches"
        Me.RBPostcard35.Name = "RBPostcard35"
        Me.RBPostcard35.SetBounds(10, 43, 180, 20)
        Me.RBPostcard35.Text = "3.5 x 5 inches"
        Me.CBAdminPrintText.Name = "CBAdminPrintText"
        Me.CBAdminPrintText.SetBounds(10, 20, 210, 20)
        Me.CBAdminPrintText.Text = "Print the text side"
        Me.CBAdminPrintAddress.Name = "CBAdminPrintAddress"
        Me.CBAdminPrintAddress.SetBounds(10, 43, 210, 20)
        Me.CBAdminPrintAddress.Text = "Print the address side"
        Me.RBPostcards.Name = "RBPostcards"
        Me.RBPostcards.SetBounds(10, 20, 200, 20)
        Me.RBPostcards.Text = "Postcards"
        Me.RBEmails.Name = "RBEmails"
        Me.RBEmails.SetBounds(10, 43, 200, 20)
        Me.RBEmails.Text = "E-mails"
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.SetBounds(0, 0, 10, 10)
        Me.Button62.Name = "Button62"
        Me.Button62.SetBounds(0, 0, 10, 10)
        Me.Button63.Name = "Button63"
        Me.Button63.SetBounds(0, 0, 10, 10)
        Me.Button64.Name = "Button64"
        Me.Button64.SetBounds(0, 0, 10, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.SetBounds(0, 0, 10, 10)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.SetBounds(0, 0, 10, 10)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.SetBounds(0, 0, 10, 10)
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.SetBounds(0, 0, 10, 10)
        Me.CheckBox28.Name = "CheckBox28"
        Me.CheckBox28.SetBounds(0, 0, 10, 10)
        Me.ListBox7.Name = "ListBox7"
        Me.ListBox7.SetBounds(0, 0, 10, 10)
        Me.Button65.Name = "Button65"
        Me.Button65.SetBounds(0, 0, 10, 10)
        Me.Button66.Name = "Button66"
        Me.Button66.SetBounds(0, 0, 10, 10)
        Me.Button67.Name = "Button67"
        Me.Button67.SetBounds(0, 0, 10, 10)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.SetBounds(0, 0, 10, 10)
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.SetBounds(0, 0, 10, 10)
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.SetBounds(0, 0, 10, 10)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.SetBounds(0, 0, 10, 10)
        Me.Label97.Name = "Label97"
        Me.Label97.SetBounds(0, 0, 10, 10)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.SetBounds(0, 0, 10, 10)
        Me.LLicense.Name = "LLicense"
        Me.LLicense.SetBounds(10, 22, 430, 20)
        Me.PBLicenses.Name = "PBLicenses"
        Me.PBLicenses.SetBounds(10, 46, 170, 26)
        Me.PBLicenses.Text = "Add Licenses"
        Me.LAddNetwork.Name = "LAddNetwork"
        Me.LAddNetwork.SetBounds(10, 22, 430, 20)
        Me.PBAddNetwork.Name = "PBAddNetwork"
        Me.PBAddNetwork.SetBounds(10, 46, 170, 26)
        Me.PBAddNetwork.Text = "Add Network Computers"
        Me.DDay.Name = "DDay"
        Me.DDay.ContextMenu = Me.MCalendar
        Me.DDay.CalendarInfo = Me.DInfo
        Me.DDay.CalendarLook = Me.DLook
        Me.DDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DWeek.Name = "DWeek"
        Me.DWeek.ContextMenu = Me.MCalendar
        Me.DWeek.CalendarInfo = Me.DInfo
        Me.DWeek.CalendarLook = Me.DLook
        Me.DWeek.Visible = False
        Me.DWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DMonth.Name = "DMonth"
        Me.DMonth.ContextMenu = Me.MCalendar
        Me.DMonth.CalendarInfo = Me.DInfo
        Me.DMonth.CalendarLook = Me.DLook
        Me.DMonth.Visible = False
        Me.DMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DCalendar.Name = "DCalendar"
        Me.DCalendar.SetBounds(5, 5, 220, 300)
        Me.DCalendar.CalendarInfo = Me.DInfo
        Me.DCalendar.CalendarLook = Me.DLook
        Me.GCalendarView.Name = "GCalendarView"
        Me.GCalendarView.SetBounds(5, 310, 220, 46)
        Me.GCalendarView.Text = "View"
        Me.GCalendarView.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBDaily, Me.RBWeekly, Me.RBMonthly})
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.SetBounds(5, 362, 220, 18)
        Me.lblCaption.Text = "Staff"
        Me.LBOwners.Name = "LBOwners"
        Me.LBOwners.SetBounds(5, 382, 220, 200)
        Me.LBOwners.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LBOwners.IntegralHeight = False
        Me.LBOwners.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBClientSearch.Name = "PBClientSearch"
        Me.PBClientSearch.SetBounds(10, 7, 130, 26)
        Me.PBClientSearch.Text = "Search for Client"
        Me.PBAddClient.Name = "PBAddClient"
        Me.PBAddClient.SetBounds(145, 7, 100, 26)
        Me.PBAddClient.Text = "Add Client"
        Me.LClientName.Name = "LClientName"
        Me.LClientName.SetBounds(260, 12, 500, 20)
        Me.LClientName.Text = "<None>"
        Me.LClientName.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        Me.TBClient.Name = "TBClient"
        Me.TBClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Name = "Label3"
        Me.Label3.SetBounds(10, 13, 125, 18)
        Me.Label3.Text = "Client ID:"
        Me.EnClientId.Name = "EnClientId"
        Me.EnClientId.SetBounds(135, 10, 100, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.SetBounds(10, 39, 125, 18)
        Me.Label6.Text = "Name:"
        Me.EnClientName.Name = "EnClientName"
        Me.EnClientName.SetBounds(135, 36, 220, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.SetBounds(10, 65, 125, 18)
        Me.Label7.Text = "Address:"
        Me.EnClientAddress1.Name = "EnClientAddress1"
        Me.EnClientAddress1.SetBounds(135, 62, 220, 20)
        Me.EnClientAddress2.Name = "EnClientAddress2"
        Me.EnClientAddress2.SetBounds(135, 88, 220, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.SetBounds(10, 117, 125, 18)
        Me.Label9.Text = "City:"
        Me.EnClientCity.Name = "EnClientCity"
        Me.EnClientCity.SetBounds(135, 114, 220, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.SetBounds(10, 143, 125, 18)
        Me.Label10.Text = "State:"
        Me.EnClientState.Name = "EnClientState"
        Me.EnClientState.SetBounds(135, 140, 60, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.SetBounds(205, 143, 35, 18)
        Me.Label11.Text = "Zip:"
        Me.EnClientZip.Name = "EnClientZip"
        Me.EnClientZip.SetBounds(240, 140, 115, 20)
        Me.Label72.Name = "Label72"
        Me.Label72.SetBounds(10, 169, 125, 18)
        Me.Label72.Text = "Country:"
        Me.EnClientCountry.Name = "EnClientCountry"
        Me.EnClientCountry.SetBounds(135, 166, 220, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.SetBounds(10, 195, 125, 18)
        Me.Label12.Text = "Occupation:"
        Me.EnClientOccupation.Name = "EnClientOccupation"
        Me.EnClientOccupation.SetBounds(135, 192, 220, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.SetBounds(10, 221, 125, 18)
        Me.Label21.Text = "Emergency Contact:"
        Me.EnClientContact.Name = "EnClientContact"
        Me.EnClientContact.SetBounds(135, 218, 220, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.SetBounds(10, 247, 125, 18)
        Me.Label22.Text = "Emergency Phone:"
        Me.EnClientPhone.Name = "EnClientPhone"
        Me.EnClientPhone.SetBounds(135, 244, 220, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.SetBounds(10, 273, 125, 18)
        Me.Label25.Text = "Referred By:"
        Me.EnClientReferred.Name = "EnClientReferred"
        Me.EnClientReferred.SetBounds(135, 270, 220, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.SetBounds(10, 299, 125, 18)
        Me.Label29.Text = "Trainer:"
        Me.CmClientTrainer.Name = "CmClientTrainer"
        Me.CmClientTrainer.SetBounds(135, 296, 220, 21)
        Me.CmClientTrainer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LCustomerSince.Name = "LCustomerSince"
        Me.LCustomerSince.SetBounds(10, 325, 125, 18)
        Me.LCustomerSince.Text = "Customer Since:"
        Me.CmClientSince.Name = "CmClientSince"
        Me.CmClientSince.SetBounds(135, 322, 120, 21)
        Me.Label26.Name = "Label26"
        Me.Label26.SetBounds(10, 351, 125, 18)
        Me.Label26.Text = "Date of Birth:"
        Me.CmClientDOB.Name = "CmClientDOB"
        Me.CmClientDOB.SetBounds(135, 348, 120, 21)
        Me.Label27.Name = "Label27"
        Me.Label27.SetBounds(10, 377, 125, 18)
        Me.Label27.Text = "Gender:"
        Me.CmClientGender.Name = "CmClientGender"
        Me.CmClientGender.SetBounds(135, 374, 100, 21)
        Me.CmClientGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmClientGender.Items.AddRange(New Object() {"Male", "Female"})
        Me.Label28.Name = "Label28"
        Me.Label28.SetBounds(10, 403, 125, 18)
        Me.Label28.Text = "Height:"
        Me.EnClientHeight.Name = "EnClientHeight"
        Me.EnClientHeight.SetBounds(135, 400, 60, 20)
        Me.CmClientHeight.Name = "CmClientHeight"
        Me.CmClientHeight.SetBounds(200, 400, 100, 21)
        Me.CmClientHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GClientStatus.Name = "GClientStatus"
        Me.GClientStatus.SetBounds(10, 426, 345, 44)
        Me.GClientStatus.Text = "Status"
        Me.GClientStatus.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBClientActive, Me.RBClientInactive})
        Me.CBClientNoMail.Name = "CBClientNoMail"
        Me.CBClientNoMail.SetBounds(10, 476, 345, 20)
        Me.CBClientNoMail.Text = "Do not send this client mail or e-mail"
        Me.Label31.Name = "Label31"
        Me.Label31.SetBounds(370, 10, 200, 18)
        Me.Label31.Text = "Phone Numbers:"
        Me.GRClientPhone.Name = "GRClientPhone"
        Me.GRClientPhone.SetBounds(370, 30, 300, 100)
        Me.PBAddPhone.Name = "PBAddPhone"
        Me.PBAddPhone.SetBounds(675, 30, 70, 26)
        Me.PBAddPhone.Text = "Add"
        Me.PBEditPhone.Name = "PBEditPhone"
        Me.PBEditPhone.SetBounds(675, 60, 70, 26)
        Me.PBEditPhone.Text = "Edit"
        Me.PBRemovePhone.Name = "PBRemovePhone"
        Me.PBRemovePhone.SetBounds(675, 90, 70, 26)
        Me.PBRemovePhone.Text = "Remove"
        Me.Label32.Name = "Label32"
        Me.Label32.SetBounds(370, 140, 200, 18)
        Me.Label32.Text = "E-mail Addresses:"
        Me.GRClientEmail.Name = "GRClientEmail"
        Me.GRClientEmail.SetBounds(370, 160, 300, 100)
        Me.PBAddEmail.Name = "PBAddEmail"
        Me.PBAddEmail.SetBounds(675, 160, 70, 26)
        Me.PBAddEmail.Text = "Add"
        Me.PBEditEmail.Name = "PBEditEmail"
        Me.PBEditEmail.SetBounds(675, 190, 70, 26)
        Me.PBEditEmail.Text = "Edit"
        Me.PBRemoveEmail.Name = "PBRemoveEmail"
        Me.PBRemoveEmail.SetBounds(675, 220, 70, 26)
        Me.PBRemoveEmail.Text = "Remove"
        Me.Label33.Name = "Label33"
        Me.Label33.SetBounds(370, 270, 200, 18)
        Me.Label33.Text = "Doctors:"
        Me.GRClientDoctors.Name = "GRClientDoctors"
        Me.GRClientDoctors.SetBounds(370, 290, 300, 100)
        Me.PBAddDoctor.Name = "PBAddDoctor"
        Me.PBAddDoctor.SetBounds(675, 290, 70, 26)
        Me.PBAddDoctor.Text = "Add"
        Me.PBEditDoctor.Name = "PBEditDoctor"
        Me.PBEditDoctor.SetBounds(675, 320, 70, 26)
        Me.PBEditDoctor.Text = "Edit"
        Me.PBRemoveDoctor.Name = "PBRemoveDoctor"
        Me.PBRemoveDoctor.SetBounds(675, 350, 70, 26)
        Me.PBRemoveDoctor.Text = "Remove"
        Me.Label30.Name = "Label30"
        Me.Label30.SetBounds(370, 400, 200, 18)
        Me.Label30.Text = "Notes:"
        Me.EnClientNotes.Name = "EnClientNotes"
        Me.EnClientNotes.SetBounds(370, 420, 375, 70)
        Me.EnClientNotes.Multiline = True
        Me.EnClientNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.PBClientAddNote.Name = "PBClientAddNote"
        Me.PBClientAddNote.SetBounds(370, 495, 80, 26)
        Me.PBClientAddNote.Text = "Add Note"
        Me.Label24.Name = "Label24"
        Me.Label24.SetBounds(760, 8, 200, 18)
        Me.Label24.Text = "Pictures"
        Me.Label36.Name = "Label36"
        Me.Label36.SetBounds(760, 28, 100, 18)
        Me.Label36.Text = "Face:"
        Me.ImFace.Name = "ImFace"
        Me.ImFace.SetBounds(760, 46, 95, 95)
        Me.ImFace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImFace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBLoadFace.Name = "PBLoadFace"
        Me.PBLoadFace.SetBounds(860, 46, 70, 26)
        Me.PBLoadFace.Text = "Load"
        Me.PBRemoveFace.Name = "PBRemoveFace"
        Me.PBRemoveFace.SetBounds(860, 74, 70, 26)
        Me.PBRemoveFace.Text = "Remove"
        Me.Label37.Name = "Label37"
        Me.Label37.SetBounds(760, 148, 100, 18)
        Me.Label37.Text = "Before:"
        Me.ImBefore.Name = "ImBefore"
        Me.ImBefore.SetBounds(760, 166, 95, 95)
        Me.ImBefore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImBefore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBLoadBefore.Name = "PBLoadBefore"
        Me.PBLoadBefore.SetBounds(860, 166, 70, 26)
        Me.PBLoadBefore.Text = "Load"
        Me.PBRemoveBefore.Name = "PBRemoveBefore"
        Me.PBRemoveBefore.SetBounds(860, 194, 70, 26)
        Me.PBRemoveBefore.Text = "Remove"
        Me.CmClientBefore.Name = "CmClientBefore"
        Me.CmClientBefore.SetBounds(860, 226, 115, 21)
        Me.Label120.Name = "Label120"
        Me.Label120.SetBounds(760, 268, 100, 18)
        Me.Label120.Text = "After:"
        Me.ImAfter.Name = "ImAfter"
        Me.ImAfter.SetBounds(760, 286, 95, 95)
        Me.ImAfter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ImAfter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PBLoadAfter.Name = "PBLoadAfter"
        Me.PBLoadAfter.SetBounds(860, 286, 70, 26)
        Me.PBLoadAfter.Text = "Load"
        Me.PBRemoveAfter.Name = "PBRemoveAfter"
        Me.PBRemoveAfter.SetBounds(860, 314, 70, 26)
        Me.PBRemoveAfter.Text = "Remove"
        Me.CmClientAfter.Name = "CmClientAfter"
        Me.CmClientAfter.SetBounds(860, 346, 115, 21)
        Me.PBClientView.Name = "PBClientView"
        Me.PBClientView.SetBounds(760, 495, 70, 26)
        Me.PBClientView.Text = "Preview"
        Me.PBClientPrint.Name = "PBClientPrint"
        Me.PBClientPrint.SetBounds(833, 495, 70, 26)
        Me.PBClientPrint.Text = "Print"
        Me.PBClientHelp.Name = "PBClientHelp"
        Me.PBClientHelp.SetBounds(906, 495, 70, 26)
        Me.PBClientHelp.Text = "Help"
        Me.GRClientPurchaseInformation.Name = "GRClientPurchaseInformation"
        Me.GRClientPurchaseInformation.SetBounds(10, 10, 560, 170)
        Me.GRClientPurchaseInformation.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientPurchaseItem.Name = "PBClientPurchaseItem"
        Me.PBClientPurchaseItem.SetBounds(580, 10, 130, 26)
        Me.PBClientPurchaseItem.Text = "Purchase Product"
        Me.PBClientPurchaseItem.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientCustomItem.Name = "PBClientCustomItem"
        Me.PBClientCustomItem.SetBounds(580, 40, 130, 26)
        Me.PBClientCustomItem.Text = "Custom Item"
        Me.PBClientCustomItem.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientAddCredit.Name = "PBClientAddCredit"
        Me.PBClientAddCredit.SetBounds(580, 70, 130, 26)
        Me.PBClientAddCredit.Text = "Add Credit"
        Me.PBClientAddCredit.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientRemoveItem.Name = "PBClientRemoveItem"
        Me.PBClientRemoveItem.SetBounds(580, 100, 130, 26)
        Me.PBClientRemoveItem.Text = "Remove Item"
        Me.PBClientRemoveItem.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.Label113.Name = "Label113"
        Me.Label113.SetBounds(440, 186, 50, 18)
        Me.Label113.Text = "Total:"
        Me.Label113.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.LClientTotal.Name = "LClientTotal"
        Me.LClientTotal.SetBounds(490, 186, 80, 18)
        Me.LClientTotal.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientGenerateInvoice.Name = "PBClientGenerateInvoice"
        Me.PBClientGenerateInvoice.SetBounds(580, 130, 130, 26)
        Me.PBClientGenerateInvoice.Text = "Generate Invoice"
        Me.PBClientGenerateInvoice.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.CBClientDuplicate.Name = "CBClientDuplicate"
        Me.CBClientDuplicate.SetBounds(580, 160, 200, 20)
        Me.CBClientDuplicate.Text = "Print a duplicate invoice"
        Me.CBClientDuplicate.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.CBClientEnvelopes.Name = "CBClientEnvelopes"
        Me.CBClientEnvelopes.SetBounds(580, 182, 200, 20)
        Me.CBClientEnvelopes.Text = "Print an envelope"
        Me.CBClientEnvelopes.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.SetBounds(720, 10, 250, 100)
        Me.GroupBox23.Text = "Memberships"
        Me.GroupBox23.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.GroupBox23.Controls.AddRange(New System.Windows.Forms.Control() {Me.LMembership, Me.PBAddFee})
        Me.Label117.Name = "Label117"
        Me.Label117.SetBounds(790, 123, 100, 18)
        Me.Label117.Text = "Amount Owed:"
        Me.LClientOwed.Name = "LClientOwed"
        Me.LClientOwed.SetBounds(890, 120, 80, 20)
        Me.Label114.Name = "Label114"
        Me.Label114.SetBounds(790, 145, 100, 18)
        Me.Label114.Text = "Amount Overdue:"
        Me.LClientOverdue.Name = "LClientOverdue"
        Me.LClientOverdue.SetBounds(890, 142, 80, 20)
        Me.Label112.Name = "Label112"
        Me.Label112.SetBounds(790, 167, 100, 18)
        Me.Label112.Text = "Days Overdue:"
        Me.LClientDaysOverdue.Name = "LClientDaysOverdue"
        Me.LClientDaysOverdue.SetBounds(890, 164, 80, 20)
        Me.Label93.Name = "Label93"
        Me.Label93.SetBounds(10, 212, 200, 18)
        Me.Label93.Text = "Invoices:"
        Me.GRClientInvoices.Name = "GRClientInvoices"
        Me.GRClientInvoices.SetBounds(10, 232, 560, 248)
        Me.GRClientInvoices.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBClientViewInvoice.Name = "PBClientViewInvoice"
        Me.PBClientViewInvoice.SetBounds(10, 486, 90, 26)
        Me.PBClientViewInvoice.Text = "View"
        Me.PBClientViewInvoice.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientReprintInvoice.Name = "PBClientReprintInvoice"
        Me.PBClientReprintInvoice.SetBounds(104, 486, 90, 26)
        Me.PBClientReprintInvoice.Text = "Reprint"
        Me.PBClientReprintInvoice.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientExportInvoice.Name = "PBClientExportInvoice"
        Me.PBClientExportInvoice.SetBounds(198, 486, 90, 26)
        Me.PBClientExportInvoice.Text = "Export PDF"
        Me.PBClientExportInvoice.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBVoidInvoice.Name = "PBVoidInvoice"
        Me.PBVoidInvoice.SetBounds(292, 486, 90, 26)
        Me.PBVoidInvoice.Text = "Void / Unvoid"
        Me.PBVoidInvoice.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientPayment.Name = "PBClientPayment"
        Me.PBClientPayment.SetBounds(386, 486, 100, 26)
        Me.PBClientPayment.Text = "Make Payment"
        Me.PBClientPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientPrintEnvelope.Name = "PBClientPrintEnvelope"
        Me.PBClientPrintEnvelope.SetBounds(490, 486, 100, 26)
        Me.PBClientPrintEnvelope.Text = "Print Envelope"
        Me.PBClientPrintEnvelope.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientHelp2.Name = "PBClientHelp2"
        Me.PBClientHelp2.SetBounds(895, 486, 75, 26)
        Me.PBClientHelp2.Text = "Help"
        Me.PBClientHelp2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.GRClientPayments.Name = "GRClientPayments"
        Me.GRClientPayments.SetBounds(10, 10, 600, 400)
        Me.GRClientPayments.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBAddClientPayment.Name = "PBAddClientPayment"
        Me.PBAddClientPayment.SetBounds(10, 416, 100, 26)
        Me.PBAddClientPayment.Text = "Add Payment"
        Me.PBAddClientPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBEditClientPayment.Name = "PBEditClientPayment"
        Me.PBEditClientPayment.SetBounds(115, 416, 100, 26)
        Me.PBEditClientPayment.Text = "Edit Payment"
        Me.PBEditClientPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBDeleteClientPayment.Name = "PBDeleteClientPayment"
        Me.PBDeleteClientPayment.SetBounds(220, 416, 100, 26)
        Me.PBDeleteClientPayment.Text = "Delete Payment"
        Me.PBDeleteClientPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBViewClientPayment.Name = "PBViewClientPayment"
        Me.PBViewClientPayment.SetBounds(325, 416, 80, 26)
        Me.PBViewClientPayment.Text = "Preview"
        Me.PBViewClientPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBPrintClientPayment.Name = "PBPrintClientPayment"
        Me.PBPrintClientPayment.SetBounds(410, 416, 80, 26)
        Me.PBPrintClientPayment.Text = "Print"
        Me.PBPrintClientPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label126.Name = "Label126"
        Me.Label126.SetBounds(630, 13, 110, 18)
        Me.Label126.Text = "Amount Owed:"
        Me.Label126.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.LClientPOwed.Name = "LClientPOwed"
        Me.LClientPOwed.SetBounds(740, 10, 90, 20)
        Me.LClientPOwed.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.Label124.Name = "Label124"
        Me.Label124.SetBounds(630, 37, 110, 18)
        Me.Label124.Text = "Amount Overdue:"
        Me.Label124.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.LClientPAmount.Name = "LClientPAmount"
        Me.LClientPAmount.SetBounds(740, 34, 90, 20)
        Me.LClientPAmount.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.Label122.Name = "Label122"
        Me.Label122.SetBounds(630, 61, 110, 18)
        Me.Label122.Text = "Days Overdue:"
        Me.Label122.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.LClientPOverdue.Name = "LClientPOverdue"
        Me.LClientPOverdue.SetBounds(740, 58, 90, 20)
        Me.LClientPOverdue.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientHelp3.Name = "PBClientHelp3"
        Me.PBClientHelp3.SetBounds(630, 416, 75, 26)
        Me.PBClientHelp3.Text = "Help"
        Me.PBClientHelp3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label104.Name = "Label104"
        Me.Label104.SetBounds(10, 13, 40, 18)
        Me.Label104.Text = "From:"
        Me.CmClientStart.Name = "CmClientStart"
        Me.CmClientStart.SetBounds(50, 10, 120, 21)
        Me.Label105.Name = "Label105"
        Me.Label105.SetBounds(180, 13, 30, 18)
        Me.Label105.Text = "To:"
        Me.CmClientEnd.Name = "CmClientEnd"
        Me.CmClientEnd.SetBounds(210, 10, 120, 21)
        Me.GRClientSchedule.Name = "GRClientSchedule"
        Me.GRClientSchedule.SetBounds(10, 40, 600, 230)
        Me.GRClientSchedule.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBClientSchAdd.Name = "PBClientSchAdd"
        Me.PBClientSchAdd.SetBounds(10, 276, 90, 26)
        Me.PBClientSchAdd.Text = "Add"
        Me.PBClientSchAdd.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientSchEdit.Name = "PBClientSchEdit"
        Me.PBClientSchEdit.SetBounds(105, 276, 90, 26)
        Me.PBClientSchEdit.Text = "Edit"
        Me.PBClientSchEdit.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientSchDelete.Name = "PBClientSchDelete"
        Me.PBClientSchDelete.SetBounds(200, 276, 90, 26)
        Me.PBClientSchDelete.Text = "Remove"
        Me.PBClientSchDelete.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBClientAddClass.Name = "PBClientAddClass"
        Me.PBClientAddClass.SetBounds(295, 276, 100, 26)
        Me.PBClientAddClass.Text = "Add to Class"
        Me.PBClientAddClass.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.SetBounds(630, 40, 200, 72)
        Me.GroupBox27.Text = "Reports"
        Me.GroupBox27.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.GroupBox27.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBClientScheduleReport, Me.CBClientApptReport})
        Me.PBClientSchView.Name = "PBClientSchView"
        Me.PBClientSchView.SetBounds(630, 120, 90, 26)
        Me.PBClientSchView.Text = "Preview"
        Me.PBClientSchView.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientSchPrint.Name = "PBClientSchPrint"
        Me.PBClientSchPrint.SetBounds(725, 120, 90, 26)
        Me.PBClientSchPrint.Text = "Print"
        Me.PBClientSchPrint.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBClientHelp4.Name = "PBClientHelp4"
        Me.PBClientHelp4.SetBounds(630, 276, 75, 26)
        Me.PBClientHelp4.Text = "Help"
        Me.PBClientHelp4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label38.Name = "Label38"
        Me.Label38.SetBounds(10, 310, 200, 18)
        Me.Label38.Text = "Summary:"
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.GRClientScheduleSummary.Name = "GRClientScheduleSummary"
        Me.GRClientScheduleSummary.SetBounds(10, 330, 960, 170)
        Me.GRClientScheduleSummary.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Panel1.Name = "Panel1"
        Me.Panel1.SetBounds(0, 0, 10, 10)
        Me.Panel1.Visible = False
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox2, Me.GrSessions, Me.C1TrueDBGrid1, Me.C1TrueDBGrid2, Me.TextBox17, Me.EnClientRefered})
        Me.Label35.Name = "Label35"
        Me.Label35.SetBounds(10, 10, 600, 18)
        Me.Label35.Text = "Select the reports to view or print and the dates they cover."
        Me.Label68.Name = "Label68"
        Me.Label68.SetBounds(10, 38, 70, 18)
        Me.Label68.Text = "Start Date:"
        Me.CmReportStartDate.Name = "CmReportStartDate"
        Me.CmReportStartDate.SetBounds(80, 35, 120, 20)
        Me.CmReportStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label69.Name = "Label69"
        Me.Label69.SetBounds(215, 38, 65, 18)
        Me.Label69.Text = "End Date:"
        Me.CmReportEndDate.Name = "CmReportEndDate"
        Me.CmReportEndDate.SetBounds(280, 35, 120, 20)
        Me.CmReportEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.SetBounds(10, 65, 220, 50)
        Me.GroupBox24.Text = "General"
        Me.GroupBox24.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBReportCover})
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.SetBounds(10, 120, 220, 145)
        Me.GroupBox8.Text = "Clients"
        Me.GroupBox8.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBActiveClientList, Me.CBInactiveClientList, Me.CBMailingList, Me.CBUnscheduledReport, Me.CBMembershipReport})
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.SetBounds(240, 65, 230, 200)
        Me.GroupBox9.Text = "Sessions and Classes"
        Me.GroupBox9.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBReportUnpurchased, Me.CBReportCanceled, Me.CBSessionSummary, Me.CBClassReport, Me.CBReportSessionsByTrainer, Me.CBReportClassRoster, Me.CBScheduleAllStaff})
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.SetBounds(480, 65, 230, 170)
        Me.GroupBox10.Text = "Sales"
        Me.GroupBox10.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBReportSalesDate, Me.CBReportSalesItem, Me.CBReportSalesTrainer, Me.CBReportSalesCompare, Me.CBReportClientPurchases, Me.CBReportPriceList})
        Me.PBViewReport.Name = "PBViewReport"
        Me.PBViewReport.SetBounds(10, 272, 100, 26)
        Me.PBViewReport.Text = "View Report"
        Me.PBPrintReport.Name = "PBPrintReport"
        Me.PBPrintReport.SetBounds(115, 272, 100, 26)
        Me.PBPrintReport.Text = "Print Report"
        Me.PBReportsHelp.Name = "PBReportsHelp"
        Me.PBReportsHelp.SetBounds(220, 272, 75, 26)
        Me.PBReportsHelp.Text = "Help"
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.SetBounds(10, 310, 700, 195)
        Me.GroupBox6.Text = "Postcards and E-mails"
        Me.GroupBox6.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBClientPostcards, Me.RBClientEmails, Me.Label42, Me.Panel8, Me.GPostcardOptions, Me.PBSendPrint})
        Me.Panel5.Name = "Panel5"
        Me.Panel5.SetBounds(0, 0, 10, 10)
        Me.Panel5.Visible = False
        Me.Panel5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label59, Me.Label60, Me.Label61, Me.Label1, Me.Label4, Me.Label5, Me.Label13, Me.Label14, Me.Label15, Me.Label16, Me.Label17, Me.Label18, Me.Label19, Me.Label20, Me.Label23, Me.Label74, Me.Label70, Me.Label62, Me.Label71, Me.Button25, Me.Label98, Me.C1TrueDBGrid7, Me.C1TrueDBGrid8, Me.Label99, Me.Label100, Me.C1TrueDBGrid9, Me.GroupBox21, Me.Label102, Me.Label103})
        Me.Panel11.Name = "Panel11"
        Me.Panel11.SetBounds(0, 0, 10, 10)
        Me.Panel11.Visible = False
        Me.Panel11.Controls.AddRange(New System.Windows.Forms.Control() {Me.C1TrueDBGrid10, Me.C1TrueDBGrid11, Me.C1TrueDBGrid12, Me.GroupBox22})
        Me.PBRegClientSearch.Name = "PBRegClientSearch"
        Me.PBRegClientSearch.SetBounds(10, 10, 120, 26)
        Me.PBRegClientSearch.Text = "Select Client"
        Me.LRegClient.Name = "LRegClient"
        Me.LRegClient.SetBounds(140, 15, 400, 20)
        Me.LRegClient.Text = "<None>"
        Me.GRRegister.Name = "GRRegister"
        Me.GRRegister.SetBounds(10, 45, 600, 300)
        Me.GRRegister.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBRegPurchase.Name = "PBRegPurchase"
        Me.PBRegPurchase.SetBounds(10, 351, 120, 26)
        Me.PBRegPurchase.Text = "Purchase Product"
        Me.PBRegPurchase.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBRegCustom.Name = "PBRegCustom"
        Me.PBRegCustom.SetBounds(135, 351, 100, 26)
        Me.PBRegCustom.Text = "Custom Item"
        Me.PBRegCustom.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBRegCredit.Name = "PBRegCredit"
        Me.PBRegCredit.SetBounds(240, 351, 100, 26)
        Me.PBRegCredit.Text = "Add Credit"
        Me.PBRegCredit.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBRegRemove.Name = "PBRegRemove"
        Me.PBRegRemove.SetBounds(345, 351, 100, 26)
        Me.PBRegRemove.Text = "Remove Item"
        Me.PBRegRemove.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.LRegOwed.Name = "LRegOwed"
        Me.LRegOwed.SetBounds(630, 45, 330, 20)
        Me.LRegOwed.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.Label94.Name = "Label94"
        Me.Label94.SetBounds(630, 75, 110, 18)
        Me.Label94.Text = "Amount Tendered:"
        Me.Label94.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.EnRegPaid.Name = "EnRegPaid"
        Me.EnRegPaid.SetBounds(745, 72, 120, 21)
        Me.EnRegPaid.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.RBCash.Name = "RBCash"
        Me.RBCash.SetBounds(630, 103, 70, 20)
        Me.RBCash.Text = "Cash"
        Me.RBCash.Checked = True
        Me.RBCash.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.RBCheck.Name = "RBCheck"
        Me.RBCheck.SetBounds(705, 103, 70, 20)
        Me.RBCheck.Text = "Check"
        Me.RBCheck.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.RBCreditCard.Name = "RBCreditCard"
        Me.RBCreditCard.SetBounds(780, 103, 100, 20)
        Me.RBCreditCard.Text = "Credit Card"
        Me.RBCreditCard.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.GCheck.Name = "GCheck"
        Me.GCheck.SetBounds(630, 128, 330, 50)
        Me.GCheck.Text = "Check"
        Me.GCheck.Visible = False
        Me.GCheck.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.GCheck.Controls.AddRange(New System.Windows.Forms.Control() {Me.LCheckNumber, Me.EnCheckNumber})
        Me.GCreditCard.Name = "GCreditCard"
        Me.GCreditCard.SetBounds(630, 128, 330, 45)
        Me.GCreditCard.Text = "Credit Card Type:"
        Me.GCreditCard.Visible = False
        Me.GCreditCard.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.GCreditCard.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBAmex, Me.RBMasterCard, Me.RBVisa, Me.RBDiscover, Me.RBOther})
        Me.CBRegDup.Name = "CBRegDup"
        Me.CBRegDup.SetBounds(630, 186, 250, 20)
        Me.CBRegDup.Text = "Print a duplicate receipt"
        Me.CBRegDup.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBRegComplete.Name = "PBRegComplete"
        Me.PBRegComplete.SetBounds(630, 212, 130, 30)
        Me.PBRegComplete.Text = "Complete Sale"
        Me.PBRegComplete.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBRegisterHelp.Name = "PBRegisterHelp"
        Me.PBRegisterHelp.SetBounds(630, 351, 75, 26)
        Me.PBRegisterHelp.Text = "Help"
        Me.PBRegisterHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label66.Name = "Label66"
        Me.Label66.SetBounds(10, 10, 260, 18)
        Me.Label66.Text = "Clients with products to invoice:"
        Me.GRClientPurchases.Name = "GRClientPurchases"
        Me.GRClientPurchases.SetBounds(10, 30, 260, 300)
        Me.GRClientPurchases.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBGenerateInvoice.Name = "PBGenerateInvoice"
        Me.PBGenerateInvoice.SetBounds(10, 336, 125, 30)
        Me.PBGenerateInvoice.Text = "Generate Invoice"
        Me.PBGenerateInvoice.Image = My.Resources.ManageRes._95X30_generateandprint_invoice
        Me.PBGenerateInvoice.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.TTip.SetToolTip(Me.PBGenerateInvoice, "Generate an invoice for the selected client")
        Me.PBGenerateInvoices.Name = "PBGenerateInvoices"
        Me.PBGenerateInvoices.SetBounds(140, 336, 130, 30)
        Me.PBGenerateInvoices.Text = "Generate All"
        Me.PBGenerateInvoices.Image = My.Resources.ManageRes._95X30_generateandprint_invoices
        Me.PBGenerateInvoices.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.TTip.SetToolTip(Me.PBGenerateInvoices, "Generate invoices for all clients listed")
        Me.CBInvoiceDoNotPrint.Name = "CBInvoiceDoNotPrint"
        Me.CBInvoiceDoNotPrint.SetBounds(10, 372, 250, 20)
        Me.CBInvoiceDoNotPrint.Text = "Do not print invoices"
        Me.CBInvoiceDoNotPrint.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.CBInvoiceDuplicate.Name = "CBInvoiceDuplicate"
        Me.CBInvoiceDuplicate.SetBounds(10, 394, 250, 20)
        Me.CBInvoiceDuplicate.Text = "Print duplicate invoices"
        Me.CBInvoiceDuplicate.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.CBInvoiceEnvelopes.Name = "CBInvoiceEnvelopes"
        Me.CBInvoiceEnvelopes.SetBounds(10, 416, 250, 20)
        Me.CBInvoiceEnvelopes.Text = "Print envelopes"
        Me.CBInvoiceEnvelopes.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.LInvoiceStatus.Name = "LInvoiceStatus"
        Me.LInvoiceStatus.SetBounds(10, 442, 260, 36)
        Me.LInvoiceStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.SetBounds(285, 5, 680, 48)
        Me.GroupBox14.Text = "Show"
        Me.GroupBox14.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBOutstanding, Me.RBOverdue, Me.RBPast, Me.CmStartInvoice, Me.Label92, Me.CmEndInvoice})
        Me.GRInvoices.Name = "GRInvoices"
        Me.GRInvoices.SetBounds(285, 60, 680, 270)
        Me.GRInvoices.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBInvoiceView.Name = "PBInvoiceView"
        Me.PBInvoiceView.SetBounds(285, 336, 80, 26)
        Me.PBInvoiceView.Text = "View"
        Me.PBInvoiceView.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBInvoiceReprint.Name = "PBInvoiceReprint"
        Me.PBInvoiceReprint.SetBounds(370, 336, 80, 26)
        Me.PBInvoiceReprint.Text = "Reprint"
        Me.PBInvoiceReprint.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBExportInvoice.Name = "PBExportInvoice"
        Me.PBExportInvoice.SetBounds(455, 336, 90, 26)
        Me.PBExportInvoice.Text = "Export PDF"
        Me.PBExportInvoice.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBPrintBatchEnvelope.Name = "PBPrintBatchEnvelope"
        Me.PBPrintBatchEnvelope.SetBounds(550, 336, 100, 26)
        Me.PBPrintBatchEnvelope.Text = "Print Envelope"
        Me.PBPrintBatchEnvelope.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBMakePayment.Name = "PBMakePayment"
        Me.PBMakePayment.SetBounds(655, 336, 100, 26)
        Me.PBMakePayment.Text = "Make Payment"
        Me.PBMakePayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.SetBounds(285, 372, 520, 76)
        Me.GroupBox1.Text = "Print Overdue Invoices"
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBInvoiceOverdue, Me.RBOverdueDays, Me.EnInvoicesDays, Me.Label40, Me.PBPrintAllInvoices})
        Me.PBInvoiceHelp.Name = "PBInvoiceHelp"
        Me.PBInvoiceHelp.SetBounds(890, 336, 75, 26)
        Me.PBInvoiceHelp.Text = "Help"
        Me.PBInvoiceHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.SetBounds(10, 5, 500, 50)
        Me.GroupBox19.Text = "Payments Received"
        Me.GroupBox19.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label2, Me.EnPaymentStart, Me.Label65, Me.EnPaymentEnd, Me.PBPaymentSearch})
        Me.Label73.Name = "Label73"
        Me.Label73.SetBounds(520, 24, 100, 18)
        Me.Label73.Text = "Total Revenue:"
        Me.LRevenue.Name = "LRevenue"
        Me.LRevenue.SetBounds(620, 24, 120, 18)
        Me.GRPayments.Name = "GRPayments"
        Me.GRPayments.SetBounds(10, 62, 700, 300)
        Me.GRPayments.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBAddPayment.Name = "PBAddPayment"
        Me.PBAddPayment.SetBounds(10, 368, 100, 26)
        Me.PBAddPayment.Text = "Add Payment"
        Me.PBAddPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBEditPayment.Name = "PBEditPayment"
        Me.PBEditPayment.SetBounds(115, 368, 100, 26)
        Me.PBEditPayment.Text = "Edit Payment"
        Me.PBEditPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBDeletePayment.Name = "PBDeletePayment"
        Me.PBDeletePayment.SetBounds(220, 368, 110, 26)
        Me.PBDeletePayment.Text = "Delete Payment"
        Me.PBDeletePayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBViewPayment.Name = "PBViewPayment"
        Me.PBViewPayment.SetBounds(335, 368, 80, 26)
        Me.PBViewPayment.Text = "Preview"
        Me.PBViewPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBPrintPayment.Name = "PBPrintPayment"
        Me.PBPrintPayment.SetBounds(420, 368, 80, 26)
        Me.PBPrintPayment.Text = "Print"
        Me.PBPrintPayment.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.PBPaymentHelp.Name = "PBPaymentHelp"
        Me.PBPaymentHelp.SetBounds(635, 368, 75, 26)
        Me.PBPaymentHelp.Text = "Help"
        Me.PBPaymentHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label43.Name = "Label43"
        Me.Label43.SetBounds(10, 8, 125, 18)
        Me.Label43.Text = "Name:"
        Me.EnStaffName.Name = "EnStaffName"
        Me.EnStaffName.SetBounds(135, 5, 220, 20)
        Me.Label44.Name = "Label44"
        Me.Label44.SetBounds(10, 34, 125, 18)
        Me.Label44.Text = "User Name:"
        Me.EnUserName.Name = "EnUserName"
        Me.EnUserName.SetBounds(135, 31, 130, 20)
        Me.PBStaffPassword.Name = "PBStaffPassword"
        Me.PBStaffPassword.SetBounds(270, 30, 85, 24)
        Me.PBStaffPassword.Text = "Password..."
        Me.Label45.Name = "Label45"
        Me.Label45.SetBounds(10, 60, 125, 18)
        Me.Label45.Text = "Address:"
        Me.EnStaffAddress1.Name = "EnStaffAddress1"
        Me.EnStaffAddress1.SetBounds(135, 57, 220, 20)
        Me.EnStaffAddress2.Name = "EnStaffAddress2"
        Me.EnStaffAddress2.SetBounds(135, 83, 220, 20)
        Me.Label46.Name = "Label46"
        Me.Label46.SetBounds(10, 112, 125, 18)
        Me.Label46.Text = "City:"
        Me.EnStaffCity.Name = "EnStaffCity"
        Me.EnStaffCity.SetBounds(135, 109, 220, 20)
        Me.Label47.Name = "Label47"
        Me.Label47.SetBounds(10, 138, 125, 18)
        Me.Label47.Text = "State:"
        Me.EnStaffState.Name = "EnStaffState"
        Me.EnStaffState.SetBounds(135, 135, 60, 20)
        Me.Label48.Name = "Label48"
        Me.Label48.SetBounds(205, 138, 35, 18)
        Me.Label48.Text = "Zip:"
        Me.EnStaffZip.Name = "EnStaffZip"
        Me.EnStaffZip.SetBounds(240, 135, 115, 20)
        Me.Label49.Name = "Label49"
        Me.Label49.SetBounds(10, 164, 125, 18)
        Me.Label49.Text = "Phone:"
        Me.EnStaffPhone.Name = "EnStaffPhone"
        Me.EnStaffPhone.SetBounds(135, 161, 220, 20)
        Me.Label50.Name = "Label50"
        Me.Label50.SetBounds(10, 190, 125, 18)
        Me.Label50.Text = "E-mail:"
        Me.EnStaffEmail.Name = "EnStaffEmail"
        Me.EnStaffEmail.SetBounds(135, 187, 220, 20)
        Me.Label51.Name = "Label51"
        Me.Label51.SetBounds(10, 216, 125, 18)
        Me.Label51.Text = "Emergency Contact:"
        Me.EnStaffEmergencyContact.Name = "EnStaffEmergencyContact"
        Me.EnStaffEmergencyContact.SetBounds(135, 213, 220, 20)
        Me.Label52.Name = "Label52"
        Me.Label52.SetBounds(10, 242, 125, 18)
        Me.Label52.Text = "Emergency Phone:"
        Me.EnStaffEmergencyPhone.Name = "EnStaffEmergencyPhone"
        Me.EnStaffEmergencyPhone.SetBounds(135, 239, 220, 20)
        Me.Label119.Name = "Label119"
        Me.Label119.SetBounds(10, 268, 125, 18)
        Me.Label119.Text = "SSN:"
        Me.EnStaffSSN.Name = "EnStaffSSN"
        Me.EnStaffSSN.SetBounds(135, 265, 130, 20)
        Me.Label53.Name = "Label53"
        Me.Label53.SetBounds(10, 294, 125, 18)
        Me.Label53.Text = "Date of Birth:"
        Me.CmStaffDOB.Name = "CmStaffDOB"
        Me.CmStaffDOB.SetBounds(135, 291, 120, 21)
        Me.Label54.Name = "Label54"
        Me.Label54.SetBounds(10, 320, 125, 18)
        Me.Label54.Text = "Gender:"
        Me.CmStaffGender.Name = "CmStaffGender"
        Me.CmStaffGender.SetBounds(135, 317, 100, 21)
        Me.CmStaffGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmStaffGender.Items.AddRange(New Object() {"Male", "Female"})
        Me.Label55.Name = "Label55"
        Me.Label55.SetBounds(10, 346, 125, 18)
        Me.Label55.Text = "Calendar Color:"
        Me.CmStaffColor.Name = "CmStaffColor"
        Me.CmStaffColor.SetBounds(135, 343, 120, 21)
        Me.GStaffLevel.Name = "GStaffLevel"
        Me.GStaffLevel.SetBounds(10, 371, 345, 44)
        Me.GStaffLevel.Text = "Staff Level"
        Me.GStaffLevel.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBStaffAdministrator, Me.RBStaffUser})
        Me.Label57.Name = "Label57"
        Me.Label57.SetBounds(370, 5, 200, 18)
        Me.Label57.Text = "Notes:"
        Me.EnStaffNotes.Name = "EnStaffNotes"
        Me.EnStaffNotes.SetBounds(370, 25, 300, 150)
        Me.EnStaffNotes.Multiline = True
        Me.EnStaffNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.PBAddStaffNote.Name = "PBAddStaffNote"
        Me.PBAddStaffNote.SetBounds(370, 180, 80, 26)
        Me.PBAddStaffNote.Text = "Add Note"
        Me.GWorkHours.Name = "GWorkHours"
        Me.GWorkHours.SetBounds(370, 215, 300, 200)
        Me.GWorkHours.Text = "Work Hours"
        Me.GWorkHours.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRWorkHours, Me.PBAddWorkHours, Me.PBEditWorkHours, Me.PBDeleteWorkHours})
        Me.Label58.Name = "Label58"
        Me.Label58.SetBounds(685, 5, 250, 18)
        Me.Label58.Text = "Print Schedule"
        Me.Label110.Name = "Label110"
        Me.Label110.SetBounds(685, 30, 60, 18)
        Me.Label110.Text = "Starting:"
        Me.EnStaffStart.Name = "EnStaffStart"
        Me.EnStaffStart.SetBounds(750, 27, 110, 20)
        Me.EnStaffStart.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CBDailyAllStaff.Name = "CBDailyAllStaff"
        Me.CBDailyAllStaff.SetBounds(685, 55, 250, 20)
        Me.CBDailyAllStaff.Text = "Daily schedule for all staff"
        Me.CBWeeklyAllStaff.Name = "CBWeeklyAllStaff"
        Me.CBWeeklyAllStaff.SetBounds(685, 78, 250, 20)
        Me.CBWeeklyAllStaff.Text = "Weekly schedule for all staff"
        Me.PBStaffViewSchedule.Name = "PBStaffViewSchedule"
        Me.PBStaffViewSchedule.SetBounds(685, 105, 110, 26)
        Me.PBStaffViewSchedule.Text = "View Schedule"
        Me.PBStaffPrintSchedule.Name = "PBStaffPrintSchedule"
        Me.PBStaffPrintSchedule.SetBounds(800, 105, 110, 26)
        Me.PBStaffPrintSchedule.Text = "Print Schedule"
        Me.PBStaffHelp.Name = "PBStaffHelp"
        Me.PBStaffHelp.SetBounds(685, 389, 75, 26)
        Me.PBStaffHelp.Text = "Help"
        Me.GRItems.Name = "GRItems"
        Me.GRItems.SetBounds(10, 10, 700, 450)
        Me.GRItems.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
        Me.PBAddItem.Name = "PBAddItem"
        Me.PBAddItem.SetBounds(720, 10, 120, 26)
        Me.PBAddItem.Text = "Add Product"
        Me.PBAddItem.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBEditItem.Name = "PBEditItem"
        Me.PBEditItem.SetBounds(720, 40, 120, 26)
        Me.PBEditItem.Text = "Edit Product"
        Me.PBEditItem.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBDeleteItem.Name = "PBDeleteItem"
        Me.PBDeleteItem.SetBounds(720, 70, 120, 26)
        Me.PBDeleteItem.Text = "Delete Product"
        Me.PBDeleteItem.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PBStaffHelp2.Name = "PBStaffHelp2"
        Me.PBStaffHelp2.SetBounds(720, 434, 75, 26)
        Me.PBStaffHelp2.Text = "Help"
        Me.PBStaffHelp2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label86.Name = "Label86"
        Me.Label86.SetBounds(10, 13, 125, 18)
        Me.Label86.Text = "Facility Name:"
        Me.EnFacility.Name = "EnFacility"
        Me.EnFacility.SetBounds(135, 10, 300, 20)
        Me.Label85.Name = "Label85"
        Me.Label85.SetBounds(10, 39, 125, 18)
        Me.Label85.Text = "Slogan:"
        Me.EnSlogan.Name = "EnSlogan"
        Me.EnSlogan.SetBounds(135, 36, 300, 20)
        Me.Label84.Name = "Label84"
        Me.Label84.SetBounds(10, 65, 125, 18)
        Me.Label84.Text = "Address 1:"
        Me.EnAddress1.Name = "EnAddress1"
        Me.EnAddress1.SetBounds(135, 62, 300, 20)
        Me.Label83.Name = "Label83"
        Me.Label83.SetBounds(10, 91, 125, 18)
        Me.Label83.Text = "Address 2:"
        Me.EnAddress2.Name = "EnAddress2"
        Me.EnAddress2.SetBounds(135, 88, 300, 20)
        Me.Label82.Name = "Label82"
        Me.Label82.SetBounds(10, 117, 125, 18)
        Me.Label82.Text = "Address 3:"
        Me.EnAddress3.Name = "EnAddress3"
        Me.EnAddress3.SetBounds(135, 114, 300, 20)
        Me.Label81.Name = "Label81"
        Me.Label81.SetBounds(10, 143, 125, 18)
        Me.Label81.Text = "City:"
        Me.EnCity.Name = "EnCity"
        Me.EnCity.SetBounds(135, 140, 300, 20)
        Me.Label78.Name = "Label78"
        Me.Label78.SetBounds(10, 169, 125, 18)
        Me.Label78.Text = "State:"
        Me.EnState.Name = "EnState"
        Me.EnState.SetBounds(135, 166, 60, 20)
        Me.Label77.Name = "Label77"
        Me.Label77.SetBounds(205, 169, 35, 18)
        Me.Label77.Text = "Zip:"
        Me.EnZip.Name = "EnZip"
        Me.EnZip.SetBounds(240, 166, 100, 20)
        Me.Label80.Name = "Label80"
        Me.Label80.SetBounds(10, 195, 125, 18)
        Me.Label80.Text = "Phone:"
        Me.EnPhone.Name = "EnPhone"
        Me.EnPhone.SetBounds(135, 192, 150, 20)
        Me.Label76.Name = "Label76"
        Me.Label76.SetBounds(10, 221, 125, 18)
        Me.Label76.Text = "Fax:"
        Me.EnFax.Name = "EnFax"
        Me.EnFax.SetBounds(135, 218, 150, 20)
        Me.Label79.Name = "Label79"
        Me.Label79.SetBounds(10, 247, 125, 18)
        Me.Label79.Text = "Website:"
        Me.EnWebsite.Name = "EnWebsite"
        Me.EnWebsite.SetBounds(135, 244, 300, 20)
        Me.Label39.Name = "Label39"
        Me.Label39.SetBounds(10, 273, 125, 18)
        Me.Label39.Text = "E-mail:"
        Me.EnFacilityEmail.Name = "EnFacilityEmail"
        Me.EnFacilityEmail.SetBounds(135, 270, 300, 20)
        Me.Label75.Name = "Label75"
        Me.Label75.SetBounds(10, 300, 425, 18)
        Me.Label75.Text = "Facility information (printed at the foot of calendars):"
        Me.EnFacilityInfo.Name = "EnFacilityInfo"
        Me.EnFacilityInfo.SetBounds(10, 320, 425, 60)
        Me.EnFacilityInfo.Multiline = True
        Me.EnFacilityInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.SetBounds(455, 10, 260, 200)
        Me.GroupBox25.Text = "Logo"
        Me.GroupBox25.Controls.AddRange(New System.Windows.Forms.Control() {Me.LNoLogo, Me.ImLogo, Me.PBLogos})
        Me.PBStaffHelp3.Name = "PBStaffHelp3"
        Me.PBStaffHelp3.SetBounds(455, 220, 75, 26)
        Me.PBStaffHelp3.Text = "Help"
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.SetBounds(10, 10, 480, 182)
        Me.GroupBox11.Text = "Invoices"
        Me.GroupBox11.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label67, Me.EnSalesTax, Me.Label34, Me.EnStartInvoice, Me.Label63, Me.EnOverdueDays, Me.Label64, Me.CBDuplicateInvoices, Me.CBEnvelopes, Me.CBEnvelopeReturn})
        Me.PBStaffHelp4.Name = "PBStaffHelp4"
        Me.PBStaffHelp4.SetBounds(10, 202, 75, 26)
        Me.PBStaffHelp4.Text = "Help"
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.SetBounds(0, 0, 10, 10)
        Me.GroupBox4.Visible = False
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadioButton9, Me.RadioButton10, Me.CheckBox24, Me.ComboBox7, Me.Label87, Me.TextBox49, Me.Label88, Me.CheckBox25, Me.ComboBox8, Me.Label89, Me.CheckBox26, Me.ComboBox9, Me.Label90, Me.Button27})
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.SetBounds(10, 10, 475, 95)
        Me.GroupBox26.Text = "Options"
        Me.GroupBox26.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBSchedulePrompt, Me.CBUpdates, Me.CBAutoSync})
        Me.Label106.Name = "Label106"
        Me.Label106.SetBounds(10, 115, 460, 18)
        Me.Label106.Text = "File locations (the program must be restarted after a change):"
        Me.LDB.Name = "LDB"
        Me.LDB.SetBounds(10, 140, 125, 18)
        Me.LDB.Text = "Database folder:"
        Me.EnDB.Name = "EnDB"
        Me.EnDB.SetBounds(135, 137, 350, 20)
        Me.LPic.Name = "LPic"
        Me.LPic.SetBounds(10, 166, 125, 18)
        Me.LPic.Text = "Pictures folder:"
        Me.EnPic.Name = "EnPic"
        Me.EnPic.SetBounds(135, 163, 350, 20)
        Me.LHelp.Name = "LHelp"
        Me.LHelp.SetBounds(10, 192, 125, 18)
        Me.LHelp.Text = "Help file folder:"
        Me.EnHelp.Name = "EnHelp"
        Me.EnHelp.SetBounds(135, 189, 350, 20)
        Me.PBSavePath.Name = "PBSavePath"
        Me.PBSavePath.SetBounds(135, 217, 120, 26)
        Me.PBSavePath.Text = "Save Locations"
        Me.PBLinkPrograms.Name = "PBLinkPrograms"
        Me.PBLinkPrograms.SetBounds(260, 217, 120, 26)
        Me.PBLinkPrograms.Text = "Link Programs"
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.SetBounds(500, 10, 300, 145)
        Me.GroupBox3.Text = "Maintenance"
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.PBAdminDeleteClients, Me.PBAdminDeleteInvoices, Me.PBAdminDeleteItems, Me.PBAdminDeleteStaff, Me.PBAdminDeleteSchedule, Me.PBAdminCleanUpSchedule, Me.PBAdminFix, Me.PBMerge})
        Me.PBStaffHelp5.Name = "PBStaffHelp5"
        Me.PBStaffHelp5.SetBounds(10, 255, 75, 26)
        Me.PBStaffHelp5.Text = "Help"
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.SetBounds(10, 10, 330, 200)
        Me.GroupBox12.Text = "Postcard Templates"
        Me.GroupBox12.Controls.AddRange(New System.Windows.Forms.Control() {Me.LBPostcards, Me.PBAddPostcard, Me.PBEditPostcard, Me.PBDeletePostcard})
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.SetBounds(350, 10, 330, 200)
        Me.GroupBox13.Text = "E-mail Templates"
        Me.GroupBox13.Controls.AddRange(New System.Windows.Forms.Control() {Me.LBEmails, Me.PBAddEmails, Me.PBEditEmails, Me.PBDeleteEmails})
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.SetBounds(10, 220, 200, 70)
        Me.GroupBox20.Text = "Postcard Size"
        Me.GroupBox20.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBPostcard46, Me.RBPostcard35})
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.SetBounds(220, 220, 230, 70)
        Me.GroupBox16.Text = "Postcard Printing"
        Me.GroupBox16.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBAdminPrintText, Me.CBAdminPrintAddress})
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.SetBounds(460, 220, 220, 70)
        Me.GroupBox15.Text = "Send by Default"
        Me.GroupBox15.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBPostcards, Me.RBEmails})
        Me.PBStaffHelp6.Name = "PBStaffHelp6"
        Me.PBStaffHelp6.SetBounds(10, 300, 75, 26)
        Me.PBStaffHelp6.Text = "Help"
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.SetBounds(0, 0, 10, 10)
        Me.GroupBox17.Visible = False
        Me.GroupBox17.Controls.AddRange(New System.Windows.Forms.Control() {Me.ListBox6, Me.Button62, Me.Button63, Me.Button64, Me.Label8, Me.RadioButton14, Me.RadioButton15, Me.CheckBox27, Me.CheckBox28})
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.SetBounds(0, 0, 10, 10)
        Me.GroupBox18.Visible = False
        Me.GroupBox18.Controls.AddRange(New System.Windows.Forms.Control() {Me.ListBox7, Me.Button65, Me.Button66, Me.Button67, Me.RadioButton16, Me.RadioButton17, Me.CheckBox29, Me.CheckBox30, Me.Label97, Me.ComboBox1})
        Me.Label41.Name = "Label41"
        Me.Label41.SetBounds(10, 10, 500, 18)
        Me.Label41.Text = "The program sends e-mail to clients with these settings."
        Me.Label96.Name = "Label96"
        Me.Label96.SetBounds(10, 40, 120, 18)
        Me.Label96.Text = "From Address:"
        Me.EnEmailFrom.Name = "EnEmailFrom"
        Me.EnEmailFrom.SetBounds(130, 37, 260, 20)
        Me.Label91.Name = "Label91"
        Me.Label91.SetBounds(10, 66, 120, 18)
        Me.Label91.Text = "Mail Server:"
        Me.EnServer.Name = "EnServer"
        Me.EnServer.SetBounds(130, 63, 260, 20)
        Me.CBPassword.Name = "CBPassword"
        Me.CBPassword.SetBounds(130, 90, 320, 20)
        Me.CBPassword.Text = "The server needs a user name and password"
        Me.Label.Name = "Label"
        Me.Label.SetBounds(10, 118, 120, 18)
        Me.Label.Text = "User Name:"
        Me.EnEmailUserName.Name = "EnEmailUserName"
        Me.EnEmailUserName.SetBounds(130, 115, 200, 20)
        Me.Label95.Name = "Label95"
        Me.Label95.SetBounds(10, 144, 120, 18)
        Me.Label95.Text = "Password:"
        Me.EnPassword.Name = "EnPassword"
        Me.EnPassword.SetBounds(130, 141, 200, 20)
        Me.EnPassword.PasswordChar = "*"c
        Me.PBStaffHelp8.Name = "PBStaffHelp8"
        Me.PBStaffHelp8.SetBounds(10, 175, 75, 26)
        Me.PBStaffHelp8.Text = "Help"
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.SetBounds(10, 10, 450, 80)
        Me.GroupBox7.Text = "Staff Licenses"
        Me.GroupBox7.Controls.AddRange(New System.Windows.Forms.Control() {Me.LLicense, Me.PBLicenses})
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.SetBounds(10, 100, 450, 80)
        Me.GroupBox5.Text = "Network"
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {Me.LAddNetwork, Me.PBAddNetwork})
        Me.PBStaffHelp7.Name = "PBStaffHelp7"
        Me.PBStaffHelp7.SetBounds(10, 190, 75, 26)
        Me.PBStaffHelp7.Text = "Help"
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Controls.AddRange(New System.Windows.Forms.Control() {Me.DDay, Me.DWeek, Me.DMonth})
        Me.pnlleft.Name = "pnlleft"
        Me.pnlleft.Width = 230
        Me.pnlleft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlleft.Size = New System.Drawing.Size(230, 592)
        Me.pnlleft.Controls.AddRange(New System.Windows.Forms.Control() {Me.DCalendar, Me.GCalendarView, Me.lblCaption, Me.LBOwners})
        Me.pnlClientBottom.Name = "pnlClientBottom"
        Me.pnlClientBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClientBottom.Controls.AddRange(New System.Windows.Forms.Control() {Me.TBClient})
        Me.pnlClientTop.Name = "pnlClientTop"
        Me.pnlClientTop.Height = 40
        Me.pnlClientTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlClientTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.PBClientSearch, Me.PBAddClient, Me.LClientName})
        Me.pnlClientInfo.Name = "pnlClientInfo"
        Me.pnlClientInfo.AutoScroll = True
        Me.pnlClientInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClientInfo.Size = New System.Drawing.Size(986, 531)
        Me.pnlClientInfo.AutoScrollMinSize = New System.Drawing.Size(986, 531)
        Me.pnlClientInfo.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.EnClientId, Me.Label6, Me.EnClientName, Me.Label7, Me.EnClientAddress1, Me.EnClientAddress2, Me.Label9, Me.EnClientCity, Me.Label10, Me.EnClientState, Me.Label11, Me.EnClientZip, Me.Label72, Me.EnClientCountry, Me.Label12, Me.EnClientOccupation, Me.Label21, Me.EnClientContact, Me.Label22, Me.EnClientPhone, Me.Label25, Me.EnClientReferred, Me.Label29, Me.CmClientTrainer, Me.LCustomerSince, Me.CmClientSince, Me.Label26, Me.CmClientDOB, Me.Label27, Me.CmClientGender, Me.Label28, Me.EnClientHeight, Me.CmClientHeight, Me.GClientStatus, Me.CBClientNoMail, Me.Label31, Me.GRClientPhone, Me.PBAddPhone, Me.PBEditPhone, Me.PBRemovePhone, Me.Label32, Me.GRClientEmail, Me.PBAddEmail, Me.PBEditEmail, Me.PBRemoveEmail, Me.Label33, Me.GRClientDoctors, Me.PBAddDoctor, Me.PBEditDoctor, Me.PBRemoveDoctor, Me.Label30, Me.EnClientNotes, Me.PBClientAddNote, Me.Label24, Me.Label36, Me.ImFace, Me.PBLoadFace, Me.PBRemoveFace, Me.Label37, Me.ImBefore, Me.PBLoadBefore, Me.PBRemoveBefore, Me.CmClientBefore, Me.Label120, Me.ImAfter, Me.PBLoadAfter, Me.PBRemoveAfter, Me.CmClientAfter, Me.PBClientView, Me.PBClientPrint, Me.PBClientHelp})
        Me.pnlClientBilling.Name = "pnlClientBilling"
        Me.pnlClientBilling.AutoScroll = True
        Me.pnlClientBilling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClientBilling.Size = New System.Drawing.Size(980, 522)
        Me.pnlClientBilling.AutoScrollMinSize = New System.Drawing.Size(980, 522)
        Me.pnlClientBilling.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRClientPurchaseInformation, Me.PBClientPurchaseItem, Me.PBClientCustomItem, Me.PBClientAddCredit, Me.PBClientRemoveItem, Me.Label113, Me.LClientTotal, Me.PBClientGenerateInvoice, Me.CBClientDuplicate, Me.CBClientEnvelopes, Me.GroupBox23, Me.Label117, Me.LClientOwed, Me.Label114, Me.LClientOverdue, Me.Label112, Me.LClientDaysOverdue, Me.Label93, Me.GRClientInvoices, Me.PBClientViewInvoice, Me.PBClientReprintInvoice, Me.PBClientExportInvoice, Me.PBVoidInvoice, Me.PBClientPayment, Me.PBClientPrintEnvelope, Me.PBClientHelp2})
        Me.pnlClientPayment.Name = "pnlClientPayment"
        Me.pnlClientPayment.AutoScroll = True
        Me.pnlClientPayment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClientPayment.Size = New System.Drawing.Size(840, 452)
        Me.pnlClientPayment.AutoScrollMinSize = New System.Drawing.Size(840, 452)
        Me.pnlClientPayment.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRClientPayments, Me.PBAddClientPayment, Me.PBEditClientPayment, Me.PBDeleteClientPayment, Me.PBViewClientPayment, Me.PBPrintClientPayment, Me.Label126, Me.LClientPOwed, Me.Label124, Me.LClientPAmount, Me.Label122, Me.LClientPOverdue, Me.PBClientHelp3})
        Me.pnlClientSchedule.Name = "pnlClientSchedule"
        Me.pnlClientSchedule.AutoScroll = True
        Me.pnlClientSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClientSchedule.Size = New System.Drawing.Size(980, 510)
        Me.pnlClientSchedule.AutoScrollMinSize = New System.Drawing.Size(980, 510)
        Me.pnlClientSchedule.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label104, Me.CmClientStart, Me.Label105, Me.CmClientEnd, Me.GRClientSchedule, Me.PBClientSchAdd, Me.PBClientSchEdit, Me.PBClientSchDelete, Me.PBClientAddClass, Me.GroupBox27, Me.PBClientSchView, Me.PBClientSchPrint, Me.PBClientHelp4, Me.Label38, Me.GRClientScheduleSummary, Me.Panel1})
        Me.pnlReports.Name = "pnlReports"
        Me.pnlReports.AutoScroll = True
        Me.pnlReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlReports.Size = New System.Drawing.Size(720, 515)
        Me.pnlReports.AutoScrollMinSize = New System.Drawing.Size(720, 515)
        Me.pnlReports.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label35, Me.Label68, Me.CmReportStartDate, Me.Label69, Me.CmReportEndDate, Me.GroupBox24, Me.GroupBox8, Me.GroupBox9, Me.GroupBox10, Me.PBViewReport, Me.PBPrintReport, Me.PBReportsHelp, Me.GroupBox6, Me.Panel5, Me.Panel11})
        Me.pnlRegister.Name = "pnlRegister"
        Me.pnlRegister.AutoScroll = True
        Me.pnlRegister.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRegister.Size = New System.Drawing.Size(970, 387)
        Me.pnlRegister.AutoScrollMinSize = New System.Drawing.Size(970, 387)
        Me.pnlRegister.Controls.AddRange(New System.Windows.Forms.Control() {Me.PBRegClientSearch, Me.LRegClient, Me.GRRegister, Me.PBRegPurchase, Me.PBRegCustom, Me.PBRegCredit, Me.PBRegRemove, Me.LRegOwed, Me.Label94, Me.EnRegPaid, Me.RBCash, Me.RBCheck, Me.RBCreditCard, Me.GCheck, Me.GCreditCard, Me.CBRegDup, Me.PBRegComplete, Me.PBRegisterHelp})
        Me.pnlInvoices.Name = "pnlInvoices"
        Me.pnlInvoices.AutoScroll = True
        Me.pnlInvoices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInvoices.Size = New System.Drawing.Size(975, 488)
        Me.pnlInvoices.AutoScrollMinSize = New System.Drawing.Size(975, 488)
        Me.pnlInvoices.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label66, Me.GRClientPurchases, Me.PBGenerateInvoice, Me.PBGenerateInvoices, Me.CBInvoiceDoNotPrint, Me.CBInvoiceDuplicate, Me.CBInvoiceEnvelopes, Me.LInvoiceStatus, Me.GroupBox14, Me.GRInvoices, Me.PBInvoiceView, Me.PBInvoiceReprint, Me.PBExportInvoice, Me.PBPrintBatchEnvelope, Me.PBMakePayment, Me.GroupBox1, Me.PBInvoiceHelp})
        Me.pnlRevenueSummary.Name = "pnlRevenueSummary"
        Me.pnlRevenueSummary.AutoScroll = True
        Me.pnlRevenueSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRevenueSummary.Size = New System.Drawing.Size(750, 404)
        Me.pnlRevenueSummary.AutoScrollMinSize = New System.Drawing.Size(750, 404)
        Me.pnlRevenueSummary.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox19, Me.Label73, Me.LRevenue, Me.GRPayments, Me.PBAddPayment, Me.PBEditPayment, Me.PBDeletePayment, Me.PBViewPayment, Me.PBPrintPayment, Me.PBPaymentHelp})
        Me.TBAdmin.Name = "TBAdmin"
        Me.TBAdmin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label56.Name = "Label56"
        Me.Label56.SetBounds(10, 10, 90, 18)
        Me.Label56.Text = "Staff Member:"
        Me.CmStaff.Name = "CmStaff"
        Me.CmStaff.SetBounds(100, 7, 220, 21)
        Me.CmStaff.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PBAddStaff.Name = "PBAddStaff"
        Me.PBAddStaff.SetBounds(330, 5, 90, 26)
        Me.PBAddStaff.Text = "Add Staff"
        Me.PBDeleteStaff.Name = "PBDeleteStaff"
        Me.PBDeleteStaff.SetBounds(425, 5, 90, 26)
        Me.PBDeleteStaff.Text = "Delete Staff"
        Me.PnlStaff.Name = "PnlStaff"
        Me.PnlStaff.SetBounds(0, 38, 975, 470)
        Me.PnlStaff.AutoScroll = True
        Me.PnlStaff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlStaff.AutoScrollMinSize = New System.Drawing.Size(945, 425)
        Me.PnlStaff.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label43, Me.EnStaffName, Me.Label44, Me.EnUserName, Me.PBStaffPassword, Me.Label45, Me.EnStaffAddress1, Me.EnStaffAddress2, Me.Label46, Me.EnStaffCity, Me.Label47, Me.EnStaffState, Me.Label48, Me.EnStaffZip, Me.Label49, Me.EnStaffPhone, Me.Label50, Me.EnStaffEmail, Me.Label51, Me.EnStaffEmergencyContact, Me.Label52, Me.EnStaffEmergencyPhone, Me.Label119, Me.EnStaffSSN, Me.Label53, Me.CmStaffDOB, Me.Label54, Me.CmStaffGender, Me.Label55, Me.CmStaffColor, Me.GStaffLevel, Me.Label57, Me.EnStaffNotes, Me.PBAddStaffNote, Me.GWorkHours, Me.Label58, Me.Label110, Me.EnStaffStart, Me.CBDailyAllStaff, Me.CBWeeklyAllStaff, Me.PBStaffViewSchedule, Me.PBStaffPrintSchedule, Me.PBStaffHelp})
        Me.pnlClasses.Name = "pnlClasses"
        Me.pnlClasses.AutoScroll = True
        Me.pnlClasses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClasses.Size = New System.Drawing.Size(850, 470)
        Me.pnlClasses.AutoScrollMinSize = New System.Drawing.Size(850, 470)
        Me.pnlClasses.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRItems, Me.PBAddItem, Me.PBEditItem, Me.PBDeleteItem, Me.PBStaffHelp2})
        Me.Panel3.Name = "Panel3"
        Me.Panel3.AutoScroll = True
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Size = New System.Drawing.Size(725, 390)
        Me.Panel3.AutoScrollMinSize = New System.Drawing.Size(725, 390)
        Me.Panel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label86, Me.EnFacility, Me.Label85, Me.EnSlogan, Me.Label84, Me.EnAddress1, Me.Label83, Me.EnAddress2, Me.Label82, Me.EnAddress3, Me.Label81, Me.EnCity, Me.Label78, Me.EnState, Me.Label77, Me.EnZip, Me.Label80, Me.EnPhone, Me.Label76, Me.EnFax, Me.Label79, Me.EnWebsite, Me.Label39, Me.EnFacilityEmail, Me.Label75, Me.EnFacilityInfo, Me.GroupBox25, Me.PBStaffHelp3})
        Me.Panel9.Name = "Panel9"
        Me.Panel9.AutoScroll = True
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Size = New System.Drawing.Size(500, 238)
        Me.Panel9.AutoScrollMinSize = New System.Drawing.Size(500, 238)
        Me.Panel9.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox11, Me.PBStaffHelp4, Me.GroupBox4})
        Me.Panel2.Name = "Panel2"
        Me.Panel2.AutoScroll = True
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Size = New System.Drawing.Size(810, 291)
        Me.Panel2.AutoScrollMinSize = New System.Drawing.Size(810, 291)
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox26, Me.Label106, Me.LDB, Me.EnDB, Me.LPic, Me.EnPic, Me.LHelp, Me.EnHelp, Me.PBSavePath, Me.PBLinkPrograms, Me.GroupBox3, Me.PBStaffHelp5})
        Me.Panel13.Name = "Panel13"
        Me.Panel13.AutoScroll = True
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel13.Size = New System.Drawing.Size(690, 336)
        Me.Panel13.AutoScrollMinSize = New System.Drawing.Size(690, 336)
        Me.Panel13.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox12, Me.GroupBox13, Me.GroupBox20, Me.GroupBox16, Me.GroupBox15, Me.PBStaffHelp6, Me.GroupBox17, Me.GroupBox18})
        Me.Panel10.Name = "Panel10"
        Me.Panel10.AutoScroll = True
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Size = New System.Drawing.Size(520, 211)
        Me.Panel10.AutoScrollMinSize = New System.Drawing.Size(520, 211)
        Me.Panel10.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label41, Me.Label96, Me.EnEmailFrom, Me.Label91, Me.EnServer, Me.CBPassword, Me.Label, Me.EnEmailUserName, Me.Label95, Me.EnPassword, Me.PBStaffHelp8})
        Me.Panel12.Name = "Panel12"
        Me.Panel12.AutoScroll = True
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Size = New System.Drawing.Size(470, 226)
        Me.Panel12.AutoScrollMinSize = New System.Drawing.Size(470, 226)
        Me.Panel12.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox7, Me.GroupBox5, Me.PBStaffHelp7})
        Me.TPSchedule.Name = "TPSchedule"
        Me.TPSchedule.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRight, Me.pnlleft})
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlClientBottom, Me.pnlClientTop})
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlReports})
        Me.UltraTabPageControl12.Name = "UltraTabPageControl12"
        Me.UltraTabPageControl12.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRegister})
        Me.UltraTabPageControl9.Name = "UltraTabPageControl9"
        Me.UltraTabPageControl9.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlInvoices})
        Me.UltraTabPageControl17.Name = "UltraTabPageControl17"
        Me.UltraTabPageControl17.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlRevenueSummary})
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Controls.AddRange(New System.Windows.Forms.Control() {Me.TBAdmin})
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlClientInfo})
        Me.UltraTabPageControl6.Name = "UltraTabPageControl6"
        Me.UltraTabPageControl6.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlClientBilling})
        Me.UltraTabPageControl16.Name = "UltraTabPageControl16"
        Me.UltraTabPageControl16.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlClientPayment})
        Me.UltraTabPageControl7.Name = "UltraTabPageControl7"
        Me.UltraTabPageControl7.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlClientSchedule})
        Me.UltraTabPageControl10.Name = "UltraTabPageControl10"
        Me.UltraTabPageControl10.Size = New System.Drawing.Size(985, 518)
        Me.UltraTabPageControl10.Padding = New System.Windows.Forms.Padding(0, 38, 0, 0)
        Me.UltraTabPageControl10.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label56, Me.CmStaff, Me.PBAddStaff, Me.PBDeleteStaff, Me.PnlStaff})
        Me.UltraTabPageControl11.Name = "UltraTabPageControl11"
        Me.UltraTabPageControl11.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlClasses})
        Me.UltraTabPageControl8.Name = "UltraTabPageControl8"
        Me.UltraTabPageControl8.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel3})
        Me.UltraTabPageControl13.Name = "UltraTabPageControl13"
        Me.UltraTabPageControl13.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel9})
        Me.UltraTabPageControl18.Name = "UltraTabPageControl18"
        Me.UltraTabPageControl18.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2})
        Me.UltraTabPageControl15.Name = "UltraTabPageControl15"
        Me.UltraTabPageControl15.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel13})
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel10})
        Me.UltraTabPageControl14.Name = "UltraTabPageControl14"
        Me.UltraTabPageControl14.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel12})
        Me.TBClient.Name = "TBClient"
        Me.TBClient.Controls.AddRange(New System.Windows.Forms.Control() {Me.UltraTabSharedControlsPage2, Me.UltraTabPageControl1, Me.UltraTabPageControl6, Me.UltraTabPageControl16, Me.UltraTabPageControl7})
        Me.TBClient.SharedControlsPage = Me.UltraTabSharedControlsPage2
        Me.TBClient.Tabs.Add("UltraTabPageControl1", "Client Info").TabPage = Me.UltraTabPageControl1
        Me.TBClient.Tabs.Add("UltraTabPageControl6", "Billing && Purchasing").TabPage = Me.UltraTabPageControl6
        Me.TBClient.Tabs.Add("UltraTabPageControl16", "Payments").TabPage = Me.UltraTabPageControl16
        Me.TBClient.Tabs.Add("UltraTabPageControl7", "Schedule").TabPage = Me.UltraTabPageControl7
        Me.TBAdmin.Name = "TBAdmin"
        Me.TBAdmin.Controls.AddRange(New System.Windows.Forms.Control() {Me.UltraTabSharedControlsPage3, Me.UltraTabPageControl10, Me.UltraTabPageControl11, Me.UltraTabPageControl8, Me.UltraTabPageControl13, Me.UltraTabPageControl18, Me.UltraTabPageControl15, Me.UltraTabPageControl4, Me.UltraTabPageControl14})
        Me.TBAdmin.SharedControlsPage = Me.UltraTabSharedControlsPage3
        Me.TBAdmin.Tabs.Add("UltraTabPageControl10", "Staff").TabPage = Me.UltraTabPageControl10
        Me.TBAdmin.Tabs.Add("UltraTabPageControl11", "Products").TabPage = Me.UltraTabPageControl11
        Me.TBAdmin.Tabs.Add("UltraTabPageControl8", "Facility Info").TabPage = Me.UltraTabPageControl8
        Me.TBAdmin.Tabs.Add("UltraTabPageControl13", "Billing && Invoicing Defaults").TabPage = Me.UltraTabPageControl13
        Me.TBAdmin.Tabs.Add("UltraTabPageControl18", "General Defaults").TabPage = Me.UltraTabPageControl18
        Me.TBAdmin.Tabs.Add("UltraTabPageControl15", "Client Communications").TabPage = Me.UltraTabPageControl15
        Me.TBAdmin.Tabs.Add("UltraTabPageControl4", "Email Settings").TabPage = Me.UltraTabPageControl4
        Me.TBAdmin.Tabs.Add("UltraTabPageControl14", "Licenses and Network").TabPage = Me.UltraTabPageControl14
        Me.TBMain.Name = "TBMain"
        Me.TBMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.UltraTabSharedControlsPage1, Me.TPSchedule, Me.UltraTabPageControl2, Me.UltraTabPageControl3, Me.UltraTabPageControl12, Me.UltraTabPageControl9, Me.UltraTabPageControl17, Me.UltraTabPageControl5})
        Me.TBMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TBMain.Tabs.Add("TPSchedule", "Schedule").TabPage = Me.TPSchedule
        Me.TBMain.Tabs.Add("UltraTabPageControl2", "Clients").TabPage = Me.UltraTabPageControl2
        Me.TBMain.Tabs.Add("UltraTabPageControl3", "Reports").TabPage = Me.UltraTabPageControl3
        Me.TBMain.Tabs.Add("UltraTabPageControl12", "Cash Register").TabPage = Me.UltraTabPageControl12
        Me.TBMain.Tabs.Add("UltraTabPageControl9", "Batch Invoicing").TabPage = Me.UltraTabPageControl9
        Me.TBMain.Tabs.Add("UltraTabPageControl17", "Revenue Summary").TabPage = Me.UltraTabPageControl17
        Me.TBMain.Tabs.Add("UltraTabPageControl5", "Admin").TabPage = Me.UltraTabPageControl5
        Me.TBMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.TBMain)
        Me.Menu = Me.MainMenu1
        Me.Name = "FmMain"
        Me.Text = "Management Maker"
        Me.UltraTabPageControl12.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.pnlRegister.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.GPostcardOptions.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.UltraTabPageControl8.ResumeLayout(False)
        Me.pnlClientSchedule.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GClientStatus.ResumeLayout(False)
        Me.pnlClientInfo.ResumeLayout(False)
        Me.UltraTabPageControl7.ResumeLayout(False)
        Me.UltraTabPageControl6.ResumeLayout(False)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage2.ResumeLayout(False)
        Me.TBClient.ResumeLayout(False)
        Me.pnlClientBottom.ResumeLayout(False)
        Me.pnlClientTop.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.GCalendarView.ResumeLayout(False)
        Me.pnlleft.ResumeLayout(False)
        Me.TPSchedule.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.TBMain.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlClientPayment.ResumeLayout(False)
        Me.UltraTabPageControl16.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.GStaffLevel.ResumeLayout(False)
        Me.GWorkHours.ResumeLayout(False)
        Me.PnlStaff.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.pnlReports.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.pnlClasses.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.UltraTabPageControl13.ResumeLayout(False)
        Me.UltraTabPageControl11.ResumeLayout(False)
        Me.UltraTabPageControl10.ResumeLayout(False)
        Me.UltraTabSharedControlsPage3.ResumeLayout(False)
        Me.TBAdmin.ResumeLayout(False)
        Me.pnlInvoices.ResumeLayout(False)
        Me.UltraTabPageControl9.ResumeLayout(False)
        Me.UltraTabPageControl5.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.UltraTabPageControl18.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.pnlRevenueSummary.ResumeLayout(False)
        Me.UltraTabPageControl17.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.pnlClientBilling.ResumeLayout(False)
        Me.GCreditCard.ResumeLayout(False)
        Me.GCheck.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.UltraTabPageControl15.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.UltraTabPageControl14.ResumeLayout(False)
        Me.GroupBox27.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents UltraTabPageControl14 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LAddNetwork As System.Windows.Forms.Label
    Friend WithEvents PBAddNetwork As System.Windows.Forms.Button
    Friend WithEvents PBStaffHelp7 As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents LLicense As System.Windows.Forms.Label
    Friend WithEvents PBLicenses As System.Windows.Forms.Button
    Friend WithEvents UltraTabPageControl15 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents PBStaffHelp6 As System.Windows.Forms.Button
    Friend WithEvents RBEmails As System.Windows.Forms.RadioButton
    Friend WithEvents RBPostcards As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents RBPostcard46 As System.Windows.Forms.RadioButton
    Friend WithEvents PBPrintBatchEnvelope As System.Windows.Forms.Button
    Friend WithEvents LCheckNumber As System.Windows.Forms.Label
    Friend WithEvents GCheck As System.Windows.Forms.GroupBox
    Friend WithEvents GCreditCard As System.Windows.Forms.GroupBox
    Friend WithEvents RBOther As System.Windows.Forms.RadioButton
    Friend WithEvents RBDiscover As System.Windows.Forms.RadioButton
    Friend WithEvents RBVisa As System.Windows.Forms.RadioButton
    Friend WithEvents RBMasterCard As System.Windows.Forms.RadioButton
    Friend WithEvents RBAmex As System.Windows.Forms.RadioButton

End Class
