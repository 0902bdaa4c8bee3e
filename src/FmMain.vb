Imports OleDb
Imports System.Drawing.Printing
Imports TXTextControl
Imports Infragistics.Win.UltraWinSchedule
Imports System.Data.SqlClient
Imports MailBee
Imports MailBee.Pop3Mail
Imports MailBee.SmtpMail
Imports MailBee.ImapMail
Imports MailBee.Global
Imports System.Windows.Forms
Imports System.Security.Permissions


Partial Public Class FmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Long is a 64-bit signed integer, so this starts at 0 and can reach
    ''' 9,223,372,036,854,775,807; VB checks integer overflow by default, so going past that raises
    ''' OverflowException instead of wrapping to a negative number.
    ''' </summary>
    Private counter As Long
    ''' <summary>
    ''' Boolean fields start False when the form object is constructed, so anything that reads this
    ''' before it is assigned sees False.
    ''' </summary>
    Private SyncDone As Boolean
    Private Changed As Boolean
    ''' <summary>
    ''' Int16 holds only -32,768 to 32,767; for example, assigning a Long value of 40000 here raises
    ''' OverflowException under VB's default integer checks, so any id stored here must fit that
    ''' range.
    ''' </summary>
    Private StaffId As Int16

    ''' <summary>
    ''' This reference field is Nothing until something is assigned to it, so calling a member
    ''' through it before then throws NullReferenceException.
    ''' </summary>
    Private ClientReg As CClient
    ''' <summary>
    ''' This flag belongs to each form instance rather than being Shared, so two open forms of this
    ''' class each keep their own value.
    ''' </summary>
    Private OnStart As Boolean
    ''' <summary>
    ''' Point is a value type, so it starts at (0, 0), and assigning it to or from another variable
    ''' copies both X and Y; changing the copy leaves this field unchanged.
    ''' </summary>
    Private P As Point

    ''' <summary>
    ''' Both data objects start as Nothing. A DataSet filled through an OleDbDataAdapter keeps its
    ''' rows in memory after Fill returns, so edits to those rows reach the database only when the
    ''' adapter's Update runs with suitable commands.
    ''' </summary>
    Private DsSchedule As DataSet
    Private DA As OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Dim at class level gives private access. With WithEvents, any method in this class that has
    ''' a Handles CalSync.&lt;event&gt; clause is attached when an object is assigned here, and
    ''' detached when the field is reassigned or set to Nothing, so replacing the object moves those
    ''' handlers to the new one.
    ''' </summary>
    Dim WithEvents CalSync As CCalSync

    ''' <summary>
    ''' These DataTable fields start as Nothing, and all of them except GRWorkHoursGridData are
    ''' private to this form.
    ''' </summary>
    Private GRClientScheduleGridData As DataTable
    Private GRClientScheduleSummaryGridData As DataTable
    Private GRClientBillingGridData As DataTable
    Private GRClientInvoicesGridData As DataTable
    Private GRClientPaymentsGridData As DataTable
    Private GrInvoicesGridData As DataTable
    Private GRPurchasesGridData As DataTable
    Private GRRegisterGridData As DataTable
    Private GRPaymentsGridData As DataTable
    ''' <summary>
    ''' Friend access, unlike the neighbouring tables, lets other code in the same assembly read
    ''' this table or replace it directly.
    ''' </summary>
    Friend GRWorkHoursGridData As DataTable
    Private ItemData As DataTable
    ''' <summary>
    ''' Both flags start False on construction, like the other Boolean fields of the form.
    ''' </summary>
    Private LogoffFlag As Boolean
    Private StaffChanged As Boolean

    ''' <summary>
    ''' String fields default to Nothing rather than to an empty string, so calling an instance
    ''' member such as Length or Split before assignment throws NullReferenceException, while VB's
    ''' Len function returns 0 for Nothing.
    ''' </summary>
    Private ClientIds As String

    ''' <summary>
    ''' Dim at class level is private. Double starts at 0.0 and is binary floating point, so a value
    ''' like 0.1 is held only approximately, and a running sum such as 0.1 + 0.2 gives
    ''' 0.30000000000000004 rather than exactly 0.3.
    ''' </summary>
    Dim RegTotal As Double

    ''' <summary>
    ''' The Friend WithEvents fields from here on hold control references. Friend lets other code in
    ''' the assembly reach each control, and WithEvents attaches any method declared with Handles
    ''' &lt;field&gt;.&lt;event&gt; whenever the field is assigned.
    ''' </summary>
    Friend WithEvents PBEditEmail As System.Windows.Forms.Button
    Friend WithEvents PBAddEmail As System.Windows.Forms.Button
    ''' <summary>
    ''' A Panel is a container: controls in its Controls collection move, hide and disable together
    ''' with it, so setting its Visible to False hides every child.
    ''' </summary>
    Friend WithEvents pnlClientBilling As System.Windows.Forms.Panel
    Friend WithEvents PBClientPayment As System.Windows.Forms.Button
    Friend WithEvents PBClientPrintEnvelope As System.Windows.Forms.Button
    ''' <summary>
    ''' A CheckBox with ThreeState off toggles its Checked value only between True and False, and it
    ''' raises CheckedChanged each time that value changes, including when code sets it.
    ''' </summary>
    Friend WithEvents CBClientEnvelopes As System.Windows.Forms.CheckBox
    Friend WithEvents CBClientDuplicate As System.Windows.Forms.CheckBox
    Friend WithEvents PBClientAddCredit As System.Windows.Forms.Button
    Friend WithEvents LClientTotal As System.Windows.Forms.Label
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents PBClientCustomItem As System.Windows.Forms.Button
    Friend WithEvents LClientDaysOverdue As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents PBClientViewInvoice As System.Windows.Forms.Button
    Friend WithEvents PBClientReprintInvoice As System.Windows.Forms.Button
    Friend WithEvents PBClientGenerateInvoice As System.Windows.Forms.Button
    Friend WithEvents PBClientHelp2 As System.Windows.Forms.Button
    Friend WithEvents PBClientRemoveItem As System.Windows.Forms.Button
    Friend WithEvents PBClientPurchaseItem As System.Windows.Forms.Button
    Friend WithEvents LClientOverdue As System.Windows.Forms.Label
    Friend WithEvents Label114 As System.Windows.Forms.Label
    Friend WithEvents LClientOwed As System.Windows.Forms.Label
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' C1TrueDBGrid is the ComponentOne grid. It shows the rows of whatever DataSource it is bound
    ''' to, so changing the bound table changes what the grid displays.
    ''' </summary>
    Friend WithEvents GRClientPurchaseInformation As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GRClientInvoices As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PBClientExportInvoice As System.Windows.Forms.Button
    Friend WithEvents PBExportInvoice As System.Windows.Forms.Button
    ''' <summary>
    ''' A single ToolTip component can serve many controls: each control's tip text is registered on
    ''' this one instance with SetToolTip.
    ''' </summary>
    Friend WithEvents TTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' An UltraTabPageControl is the Infragistics container for the controls of one tab, and its
    ''' children are visible only while that tab is selected.
    ''' </summary>
    Friend WithEvents UltraTabPageControl17 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlRevenueSummary As System.Windows.Forms.Panel
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' DateTimePicker.Value is always a full DateTime that includes a time of day, so a range bound
    ''' taken from it carries that time unless its .Date part is used.
    ''' </summary>
    Friend WithEvents EnPaymentEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents EnPaymentStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents PBDeletePayment As System.Windows.Forms.Button
    Friend WithEvents PBEditPayment As System.Windows.Forms.Button
    Friend WithEvents GRPayments As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PBAddPayment As System.Windows.Forms.Button
    Friend WithEvents PBPaymentHelp As System.Windows.Forms.Button
    Friend WithEvents LRevenue As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents PBPaymentSearch As System.Windows.Forms.Button
    Friend WithEvents PBPrintClientPayment As System.Windows.Forms.Button
    Friend WithEvents PBViewClientPayment As System.Windows.Forms.Button
    Friend WithEvents PBPrintPayment As System.Windows.Forms.Button
    Friend WithEvents PBViewPayment As System.Windows.Forms.Button
    ''' <summary>
    ''' MenuItem belongs to the classic MainMenu/ContextMenu API. Choosing an item raises Click,
    ''' which a method in this class can receive through a Handles clause because the field is
    ''' WithEvents.
    ''' </summary>
    Friend WithEvents ABRegLine As System.Windows.Forms.MenuItem
    Friend WithEvents ABRegister As System.Windows.Forms.MenuItem
    Friend WithEvents EnClientCountry As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    ''' <summary>
    ''' UltraCalendarCombo is a drop-down date editor from the Infragistics UltraWinSchedule
    ''' namespace that is imported at the top of the file.
    ''' </summary>
    Friend WithEvents CmClientEnd As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents CmClientStart As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents CBReportCover As System.Windows.Forms.CheckBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents CmEndInvoice As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    ''' <summary>
    ''' These paired start and end date editors have no link to each other in their declarations, so
    ''' nothing here stops the start from being later than the end.
    ''' </summary>
    Friend WithEvents CmStartInvoice As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents UltraTabPageControl18 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PBStaffHelp5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A PictureBox shows the Image assigned to it. An image loaded with Image.FromFile keeps its
    ''' source file locked until that image is disposed.
    ''' </summary>
    Friend WithEvents ImLogo As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents CBSchedulePrompt As System.Windows.Forms.CheckBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents PBViewList As System.Windows.Forms.Button
    Friend WithEvents CmReportEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmReportStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents CBReportPriceList As System.Windows.Forms.CheckBox
    Friend WithEvents CBReportSalesItem As System.Windows.Forms.CheckBox
    Friend WithEvents CBReportSalesDate As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents CBClassReport As System.Windows.Forms.CheckBox
    Friend WithEvents CBReportCanceled As System.Windows.Forms.CheckBox
    Friend WithEvents CBReportUnpurchased As System.Windows.Forms.CheckBox
    Friend WithEvents CBUnscheduledReport As System.Windows.Forms.CheckBox
    Friend WithEvents CBScheduleAllStaff As System.Windows.Forms.CheckBox
    Friend WithEvents PBAddFee As System.Windows.Forms.Button
    Friend WithEvents ABContents As System.Windows.Forms.MenuItem
    Friend WithEvents ABAdminFaq As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents ABAdminGSG As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents ABWebsite As System.Windows.Forms.MenuItem
    Friend WithEvents ABTechSupport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents GRClientEmail As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ABStaffGSG As System.Windows.Forms.MenuItem
    Friend WithEvents ABManual As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents ABStaffFAQ As System.Windows.Forms.MenuItem
    Friend WithEvents CBDailyAllStaff As System.Windows.Forms.CheckBox
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents EnStaffStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents CBWeeklyAllStaff As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PBClientSchView As System.Windows.Forms.Button
    Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl9 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlInvoices As System.Windows.Forms.Panel
    Friend WithEvents PBClientSchAdd As System.Windows.Forms.Button
    Friend WithEvents PBClientSchEdit As System.Windows.Forms.Button
    Friend WithEvents PBClientSchDelete As System.Windows.Forms.Button
    Friend WithEvents GRInvoices As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PBInvoiceView As System.Windows.Forms.Button
    Friend WithEvents PBInvoiceReprint As System.Windows.Forms.Button
    Friend WithEvents LInvoiceStatus As System.Windows.Forms.Label
    Friend WithEvents PBInvoiceHelp As System.Windows.Forms.Button
    ''' <summary>
    ''' UltraTabControl owns tab pages like the UltraTabPageControl fields declared here, and only
    ''' the selected tab's page is shown at any one time.
    ''' </summary>
    Friend WithEvents TBAdmin As Infragistics.Win.UltraWinTabControl.UltraTabControl
    ''' <summary>
    ''' An UltraTabSharedControlsPage holds controls that appear on every tab of its
    ''' UltraTabControl, rather than on a single page.
    ''' </summary>
    Friend WithEvents UltraTabSharedControlsPage3 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl10 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl11 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl13 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents pnlClasses As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents PBGenerateInvoices As System.Windows.Forms.Button
    Friend WithEvents GRClientScheduleSummary As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents PBStaffHelp2 As System.Windows.Forms.Button
    Friend WithEvents PBStaffHelp4 As System.Windows.Forms.Button
    Friend WithEvents pnlReports As System.Windows.Forms.Panel
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CBActiveClientList As System.Windows.Forms.CheckBox
    Friend WithEvents CBInactiveClientList As System.Windows.Forms.CheckBox
    Friend WithEvents CBMailingList As System.Windows.Forms.CheckBox
    Friend WithEvents PBPrintReport As System.Windows.Forms.Button
    Friend WithEvents PBReportsHelp As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents C1TrueDBGrid7 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1TrueDBGrid8 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents C1TrueDBGrid9 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox55 As System.Windows.Forms.TextBox
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents TextBox56 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox32 As System.Windows.Forms.CheckBox
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents C1TrueDBGrid10 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1TrueDBGrid11 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1TrueDBGrid12 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox57 As System.Windows.Forms.TextBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents TextBox58 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox33 As System.Windows.Forms.CheckBox
    Friend WithEvents PBAddStaff As System.Windows.Forms.Button
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents PBDeleteStaff As System.Windows.Forms.Button
    ''' <summary>
    ''' A ComboBox has SelectedIndex -1 when nothing is selected, and its SelectedItem is then
    ''' Nothing, so code that reads the selection has to handle that case.
    ''' </summary>
    Friend WithEvents CmStaff As System.Windows.Forms.ComboBox
    Friend WithEvents EnStaffName As System.Windows.Forms.TextBox
    Friend WithEvents PnlStaff As System.Windows.Forms.Panel
    Friend WithEvents PBStaffViewSchedule As System.Windows.Forms.Button
    Friend WithEvents EnClientNotes As System.Windows.Forms.TextBox
    Friend WithEvents EnClientName As System.Windows.Forms.TextBox
    Friend WithEvents EnClientAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents EnClientAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents EnClientCity As System.Windows.Forms.TextBox
    Friend WithEvents EnClientState As System.Windows.Forms.TextBox
    Friend WithEvents EnClientZip As System.Windows.Forms.TextBox
    Friend WithEvents EnClientOccupation As System.Windows.Forms.TextBox
    Friend WithEvents EnClientContact As System.Windows.Forms.TextBox
    Friend WithEvents EnClientPhone As System.Windows.Forms.TextBox
    Friend WithEvents EnClientRefered As System.Windows.Forms.TextBox
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CmClientSince As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents GRClientDoctors As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents GRClientPhone As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents CmClientAfter As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents CmClientBefore As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents CBClientNoMail As System.Windows.Forms.CheckBox
    Friend WithEvents LCustomerSince As System.Windows.Forms.Label
    Friend WithEvents PBClientAddNote As System.Windows.Forms.Button
    Friend WithEvents PBClientPrint As System.Windows.Forms.Button
    Friend WithEvents PBClientView As System.Windows.Forms.Button
    Friend WithEvents PBClientHelp As System.Windows.Forms.Button
    Friend WithEvents PBRemoveAfter As System.Windows.Forms.Button
    Friend WithEvents PBLoadAfter As System.Windows.Forms.Button
    Friend WithEvents PBRemoveBefore As System.Windows.Forms.Button
    Friend WithEvents PBLoadBefore As System.Windows.Forms.Button
    Friend WithEvents PBRemoveFace As System.Windows.Forms.Button
    Friend WithEvents PBLoadFace As System.Windows.Forms.Button
    Friend WithEvents ImBefore As System.Windows.Forms.PictureBox
    Friend WithEvents ImFace As System.Windows.Forms.PictureBox
    Friend WithEvents PBRemoveDoctor As System.Windows.Forms.Button
    Friend WithEvents PBAddDoctor As System.Windows.Forms.Button
    Friend WithEvents PBRemoveEmail As System.Windows.Forms.Button
    Friend WithEvents PBRemovePhone As System.Windows.Forms.Button
    Friend WithEvents PBAddPhone As System.Windows.Forms.Button
    ''' <summary>
    ''' RadioButtons with AutoCheck on clear one another when they share a parent container, so if
    ''' these two sit in the same container, checking one unchecks the other.
    ''' </summary>
    Friend WithEvents RBClientInactive As System.Windows.Forms.RadioButton
    Friend WithEvents RBClientActive As System.Windows.Forms.RadioButton
    Friend WithEvents CmClientTrainer As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A ListBox also reports SelectedIndex -1 when nothing is selected, and SelectedItems is empty
    ''' in that case.
    ''' </summary>
    Friend WithEvents LBOwners As System.Windows.Forms.ListBox
    Friend WithEvents ImAfter As System.Windows.Forms.PictureBox
    Friend WithEvents CmClientHeight As System.Windows.Forms.ComboBox
    Friend WithEvents CmClientGender As System.Windows.Forms.ComboBox
    Friend WithEvents CmClientDOB As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents EnClientHeight As System.Windows.Forms.TextBox
    Friend WithEvents EnClientReferred As System.Windows.Forms.TextBox
    Friend WithEvents EnClientId As System.Windows.Forms.TextBox
    Friend WithEvents GRClientSchedule As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents PBViewReport As System.Windows.Forms.Button
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents PBStaffPassword As System.Windows.Forms.Button
    Friend WithEvents EnStaffPhone As System.Windows.Forms.TextBox
    Friend WithEvents EnUserName As System.Windows.Forms.TextBox
    Friend WithEvents EnStaffEmail As System.Windows.Forms.TextBox
    Friend WithEvents GWorkHours As System.Windows.Forms.GroupBox
    Friend WithEvents CmStaffColor As Infragistics.Win.UltraWinEditors.UltraColorPicker
    ''' <summary>
    ''' A GroupBox is a parent container, so radio buttons placed inside it form one exclusive group
    ''' that is separate from radio buttons elsewhere on the form.
    ''' </summary>
    Friend WithEvents GStaffLevel As System.Windows.Forms.GroupBox
    Friend WithEvents RBStaffAdministrator As System.Windows.Forms.RadioButton
    Friend WithEvents RBStaffUser As System.Windows.Forms.RadioButton
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents EnStaffSSN As System.Windows.Forms.TextBox
    Friend WithEvents EnStaffNotes As System.Windows.Forms.TextBox
    Friend WithEvents PBAddStaffNote As System.Windows.Forms.Button
    Friend WithEvents PBStaffPrintSchedule As System.Windows.Forms.Button
    Friend WithEvents PBStaffHelp As System.Windows.Forms.Button
    Friend WithEvents EnStaffZip As System.Windows.Forms.TextBox
    Friend WithEvents EnStaffState As System.Windows.Forms.TextBox
    Friend WithEvents EnStaffCity As System.Windows.Forms.TextBox
    Friend WithEvents CmStaffGender As System.Windows.Forms.ComboBox
    Friend WithEvents CmStaffDOB As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents EnStaffEmergencyPhone As System.Windows.Forms.TextBox
    Friend WithEvents EnStaffEmergencyContact As System.Windows.Forms.TextBox
    Friend WithEvents EnStaffAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents EnStaffAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents PBDeleteItem As System.Windows.Forms.Button
    Friend WithEvents PBEditItem As System.Windows.Forms.Button
    Friend WithEvents PBAddItem As System.Windows.Forms.Button
    Friend WithEvents GRItems As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ABBackup As System.Windows.Forms.MenuItem
    Friend WithEvents ABRestore As System.Windows.Forms.MenuItem
    Friend WithEvents ABExit As System.Windows.Forms.MenuItem
    Friend WithEvents ABTasks As System.Windows.Forms.MenuItem
    Friend WithEvents ABAddStaff As System.Windows.Forms.MenuItem
    Friend WithEvents ABAddItems As System.Windows.Forms.MenuItem
    Friend WithEvents ABNewClient As System.Windows.Forms.MenuItem
    Friend WithEvents ABHelp As System.Windows.Forms.MenuItem
    Friend WithEvents ABAbout As System.Windows.Forms.MenuItem
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ABFile As System.Windows.Forms.MenuItem
    Friend WithEvents ABLogin As System.Windows.Forms.MenuItem
    Friend WithEvents ABLogoff As System.Windows.Forms.MenuItem
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents EnEmailFrom As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A plain TextBox shows its characters unless PasswordChar or UseSystemPasswordChar is set on
    ''' it, and its Text property returns the typed characters in either case.
    ''' </summary>
    Friend WithEvents EnPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label96 As System.Windows.Forms.Label

    ''' <summary>
    ''' These fields are Public, unlike the Friend controls above, so code outside this assembly
    ''' that holds a reference to the form can reach them. WithEvents handler wiring still follows
    ''' assignment in the same way.
    ''' </summary>
    Public WithEvents PBSavePath As System.Windows.Forms.Button

    Public WithEvents EnHelp As System.Windows.Forms.TextBox
    Public WithEvents LHelp As System.Windows.Forms.Label
    Public WithEvents EnPic As System.Windows.Forms.TextBox
    Public WithEvents LPic As System.Windows.Forms.Label
    Public WithEvents EnDB As System.Windows.Forms.TextBox
    Public WithEvents LDB As System.Windows.Forms.Label
    Public WithEvents Label106 As System.Windows.Forms.Label
    Public WithEvents LNoLogo As System.Windows.Forms.Label
    ''' <summary>
    ''' A Button raises Click on a mouse click, on PerformClick, or when Enter is pressed while it
    ''' is the form's AcceptButton, so a handler wired through Handles runs in every one of those
    ''' cases.
    ''' </summary>
    Public WithEvents PBAdminDeleteItems As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteStaff As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteSchedule As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteClients As System.Windows.Forms.Button
    Public WithEvents PBAdminDeleteInvoices As System.Windows.Forms.Button
    Public WithEvents PBLinkPrograms As System.Windows.Forms.Button
End Class
