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
