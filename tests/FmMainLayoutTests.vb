Imports Infragistics.Win.UltraWinTabControl

' FmMain's window: the tab captions and order the code selects pages by, and the controls each job uses, on
' their pages, shown and reachable.
Public Class FmMainLayoutTests

    ''' <summary>
    ''' Keys are "main caption/inner caption" and must equal Tab.Text verbatim, which is why the
    ''' keys keep the doubled ampersand that the captions store. Two tests read this table: one
    ''' checks where each control sits, and the other checks that it is shown once its page is
    ''' selected.
    ''' </summary>
    Private Shared ReadOnly Pages As New Dictionary(Of String, String()) From {
        {"Schedule", {"DDay", "DWeek", "DMonth", "DCalendar", "LBOwners", "RBDaily", "RBWeekly", "RBMonthly"}},
        {"Clients", {"PBClientSearch", "PBAddClient", "LClientName"}},
        {"Clients/Client Info", {"EnClientId", "EnClientName", "EnClientAddress1", "EnClientAddress2", "EnClientCity", "EnClientState",
            "EnClientZip", "EnClientCountry", "EnClientOccupation", "EnClientContact", "EnClientPhone", "EnClientReferred", "CmClientDOB",
            "CmClientGender", "EnClientHeight", "CmClientHeight", "CBClientNoMail", "CmClientTrainer", "RBClientActive", "RBClientInactive",
            "CmClientSince", "EnClientNotes", "PBClientAddNote", "GRClientPhone", "PBAddPhone", "PBEditPhone", "PBRemovePhone", "GRClientEmail",
            "PBAddEmail", "PBEditEmail", "PBRemoveEmail", "GRClientDoctors", "PBAddDoctor", "PBEditDoctor", "PBRemoveDoctor", "ImFace",
            "PBLoadFace", "PBRemoveFace", "ImBefore", "CmClientBefore", "PBLoadBefore", "PBRemoveBefore", "ImAfter", "CmClientAfter",
            "PBLoadAfter", "PBRemoveAfter", "PBClientView", "PBClientPrint", "PBClientHelp"}},
        {"Clients/Billing && Purchasing", {"GRClientPurchaseInformation", "PBClientPurchaseItem", "PBClientCustomItem", "PBClientAddCredit",
            "PBClientRemoveItem", "LClientTotal", "PBClientGenerateInvoice", "CBClientDuplicate", "CBClientEnvelopes", "LMembership", "PBAddFee",
            "LClientOwed", "LClientOverdue", "LClientDaysOverdue", "GRClientInvoices", "PBClientViewInvoice", "PBClientReprintInvoice",
            "PBClientExportInvoice", "PBVoidInvoice", "PBClientPayment", "PBClientPrintEnvelope", "PBClientHelp2"}},
        {"Clients/Payments", {"GRClientPayments", "PBAddClientPayment", "PBEditClientPayment", "PBDeleteClientPayment", "PBViewClientPayment",
            "PBPrintClientPayment", "LClientPOwed", "LClientPAmount", "LClientPOverdue", "PBClientHelp3"}},
        {"Clients/Schedule", {"CmClientStart", "CmClientEnd", "GRClientSchedule", "PBClientSchAdd", "PBClientSchEdit", "PBClientSchDelete",
            "PBClientAddClass", "CBClientScheduleReport", "CBClientApptReport", "PBClientSchView", "PBClientSchPrint", "PBClientHelp4",
            "GRClientScheduleSummary"}},
        {"Reports", {"CmReportStartDate", "CmReportEndDate", "CBReportCover", "CBActiveClientList", "CBInactiveClientList", "CBMailingList",
            "CBUnscheduledReport", "CBMembershipReport", "CBReportUnpurchased", "CBReportCanceled", "CBSessionSummary", "CBClassReport",
            "CBReportSessionsByTrainer", "CBReportClassRoster", "CBReportSalesDate", "CBReportSalesItem", "CBReportSalesTrainer",
            "CBReportSalesCompare", "CBReportClientPurchases", "CBReportPriceList", "PBViewReport", "PBPrintReport", "PBReportsHelp",
            "RBClientPostcards", "RBClientEmails", "RBSendAll", "CmSendAll", "RBSendSome", "CmSendSome", "PBViewList", "RBSendWeek",
            "EnSendWeek", "CmSendWeek", "CBPrintText", "CBPrintAddress", "PBSendPrint"}},
        {"Cash Register", {"PBRegClientSearch", "LRegClient", "GRRegister", "PBRegPurchase", "PBRegCustom", "PBRegCredit", "PBRegRemove",
            "LRegOwed", "EnRegPaid", "RBCash", "RBCheck", "RBCreditCard", "CBRegDup", "PBRegComplete", "PBRegisterHelp"}},
        {"Batch Invoicing", {"GRClientPurchases", "PBGenerateInvoice", "PBGenerateInvoices", "CBInvoiceDoNotPrint", "CBInvoiceDuplicate",
            "CBInvoiceEnvelopes", "LInvoiceStatus", "RBOutstanding", "RBOverdue", "RBPast", "CmStartInvoice", "CmEndInvoice", "GRInvoices",
            "PBInvoiceView", "PBInvoiceReprint", "PBExportInvoice", "PBPrintBatchEnvelope", "PBMakePayment", "RBInvoiceOverdue",
            "RBOverdueDays", "EnInvoicesDays", "PBPrintAllInvoices", "PBInvoiceHelp"}},
        {"Revenue Summary", {"EnPaymentStart", "EnPaymentEnd", "PBPaymentSearch", "LRevenue", "GRPayments", "PBAddPayment", "PBEditPayment",
            "PBDeletePayment", "PBViewPayment", "PBPrintPayment", "PBPaymentHelp"}},
        {"Admin/Staff", {"CmStaff", "PBAddStaff", "PBDeleteStaff", "PnlStaff", "EnStaffName", "EnUserName", "PBStaffPassword", "EnStaffAddress1",
            "EnStaffAddress2", "EnStaffCity", "EnStaffState", "EnStaffZip", "EnStaffPhone", "EnStaffEmail", "EnStaffEmergencyContact",
            "EnStaffEmergencyPhone", "EnStaffSSN", "CmStaffDOB", "CmStaffGender", "CmStaffColor", "RBStaffAdministrator", "RBStaffUser",
            "EnStaffNotes", "PBAddStaffNote", "GRWorkHours", "PBAddWorkHours", "PBEditWorkHours", "PBDeleteWorkHours", "EnStaffStart",
            "CBDailyAllStaff", "CBWeeklyAllStaff", "PBStaffViewSchedule", "PBStaffPrintSchedule", "PBStaffHelp"}},
        {"Admin/Products", {"GRItems", "PBAddItem", "PBEditItem", "PBDeleteItem", "PBStaffHelp2"}},
        {"Admin/Facility Info", {"EnFacility", "EnSlogan", "EnAddress1", "EnAddress2", "EnAddress3", "EnCity", "EnState", "EnZip", "EnPhone",
            "EnFax", "EnWebsite", "EnFacilityEmail", "EnFacilityInfo", "ImLogo", "LNoLogo", "PBLogos", "PBStaffHelp3"}},
        {"Admin/Billing && Invoicing Defaults", {"EnSalesTax", "EnStartInvoice", "EnOverdueDays", "CBDuplicateInvoices", "CBEnvelopes",
            "CBEnvelopeReturn", "PBStaffHelp4"}},
        {"Admin/General Defaults", {"CBSchedulePrompt", "CBUpdates", "CBAutoSync", "EnDB", "EnPic", "EnHelp", "PBSavePath", "PBLinkPrograms",
            "PBAdminDeleteClients", "PBAdminDeleteInvoices", "PBAdminDeleteItems", "PBAdminDeleteStaff", "PBAdminDeleteSchedule",
            "PBAdminCleanUpSchedule", "PBAdminFix", "PBMerge", "PBStaffHelp5"}},
        {"Admin/Client Communications", {"LBPostcards", "PBAddPostcard", "PBEditPostcard", "PBDeletePostcard", "LBEmails", "PBAddEmails",
            "PBEditEmails", "PBDeleteEmails", "RBPostcard46", "RBPostcard35", "CBAdminPrintText", "CBAdminPrintAddress", "RBPostcards",
            "RBEmails", "PBStaffHelp6"}},
        {"Admin/Email Settings", {"EnEmailFrom", "EnServer", "CBPassword", "EnEmailUserName", "EnPassword", "PBStaffHelp8"}},
        {"Admin/Licenses and Network", {"LLicense", "PBLicenses", "LAddNetwork", "PBAddNetwork", "PBStaffHelp7"}}}

    ' Shown only when the code shows them (the other calendar views; the tender's check and card boxes).
    Private Shared ReadOnly Toggled As String() = {"DWeek", "DMonth", "GCheck", "GCreditCard"}

    ''' <summary>
    ''' With the second argument True, Controls.Find searches every nested container. Asking for
    ''' exactly one hit fails both a missing control and a name used twice, and the assert runs
    ''' before Found(0) is read, so an empty result never reaches the index.
    ''' </summary>
    Private Shared Function Find(ByVal F As FmMain, ByVal Name As String) As Control
        Dim Found As Control() = F.Controls.Find(Name, True)
        Assert.True(Found.Length = 1, Name & " is not on the window once")
        Return Found(0)
    End Function

    ' "Main tab/inner tab" of the page a control sits on.
    Private Shared Function PageOf(ByVal C As Control) As String
        ' Walks up from the control itself, and each tab page passed on the way puts its caption
        ' in front. For EnClientName the walk first gives "Client Info", then "Clients/Client
        ' Info". A control on no page gives "".
        Dim Path As String = ""
        Do While C IsNot Nothing
            ' The slash is added only once Path already holds an inner caption, so a control on a
            ' top-level page gets no leading or trailing slash.
            If TypeOf C Is UltraTabPageControl Then Path = CType(C, UltraTabPageControl).Tab.Text & If(Path = "", "", "/" & Path)
            C = C.Parent
        Loop
        Return Path
    End Function

    Private Shared Function Captions(ByVal T As UltraTabControl) As String()
        ' Captions come back in the order of the Tabs collection, so the equality checks below
        ' test order as well as text.
        Return T.Tabs.Cast(Of UltraTab).Select(Function(X) X.Text).ToArray
    End Function

    <Fact>
    Public Sub TabsCarryTheCaptionsAndOrderTheCodeUses()
        Using F As New FmMain
            Assert.Equal({"Schedule", "Clients", "Reports", "Cash Register", "Batch Invoicing", "Revenue Summary", "Admin"}, Captions(F.TBMain))
            Assert.Equal({"Client Info", "Billing && Purchasing", "Payments", "Schedule"}, Captions(F.TBClient))
            Assert.Equal({"Staff", "Products", "Facility Info", "Billing && Invoicing Defaults", "General Defaults", "Client Communications",
                          "Email Settings", "Licenses and Network"}, Captions(F.TBAdmin))
            ' PageOf starts at the control itself, and a tab control is not a page, so these
            ' report the page each inner tab control sits on.
            Assert.Equal("Clients", PageOf(F.TBClient))
            Assert.Equal("Admin", PageOf(F.TBAdmin))
            ' A freshly built form must open all three tab controls on their first tab.
            For Each T As UltraTabControl In {F.TBMain, F.TBClient, F.TBAdmin}
                Assert.Equal(0, T.SelectedTab.Index)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EveryJobsControlIsOnItsPage()
        Using F As New FmMain
            For Each P In Pages
                For Each N As String In P.Value
                    ' The message is built on every pass, so Find runs twice for each name. A
                    ' missing or duplicated control therefore fails inside Find, before the page
                    ' comparison is made.
                    Assert.True(P.Key = PageOf(Find(F, N)), N & " is on """ & PageOf(Find(F, N)) & """, not """ & P.Key & """")
                Next
            Next
            ' ClearClient and EnableDisableClient walk pnlClientInfo's own controls.
            For Each N As String In {"EnClientName", "CmClientDOB", "CmClientGender", "CBClientNoMail", "GRClientEmail", "ImFace", "PBAddPhone"}
                ' The direct parent must be the panel itself, not some container inside it, or a
                ' walk over the panel's own controls would miss the control.
                Assert.Same(F.pnlClientInfo, Find(F, N).Parent)
            Next
            Assert.Same(F.PnlStaff, F.EnStaffName.Parent)
            ' The gender combo must hold exactly two items.
            Assert.Equal(2, F.CmClientGender.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub MenusAndTheCalendarMenuAreInPlace()
        Using F As New FmMain
            ' The form's menu bar must be MainMenu1 and not some other menu object.
            Assert.Same(F.MainMenu1, F.Menu)
            ' Top-level captions are compared with their & mnemonic markers, in bar order.
            Assert.Equal({"&File", "&Tasks", "&Help"}, F.MainMenu1.MenuItems.Cast(Of MenuItem).Select(Function(M) M.Text).ToArray)
            For Each M As MenuItem In {F.ABLogin, F.ABLogoff, F.ABBackup, F.ABRestore, F.ABRegister, F.ABExit}
                ' Each item must hang directly under its own top menu; being deeper in the tree
                ' does not pass.
                Assert.Same(F.ABFile, M.Parent)
            Next
            For Each M As MenuItem In {F.ABNewClient, F.ABAddStaff, F.ABAddItems}
                Assert.Same(F.ABTasks, M.Parent)
            Next
            For Each M As MenuItem In {F.ABContents, F.ABAdminFaq, F.ABStaffFAQ, F.ABAdminGSG, F.ABStaffGSG, F.ABManual, F.ABWebsite, F.ABTechSupport, F.ABAbout}
                Assert.Same(F.ABHelp, M.Parent)
            Next
            ' ABTutorial7 sits one level down, under MenuItem14, rather than directly under a top
            ' menu.
            Assert.Same(F.MenuItem14, F.ABTutorial7.Parent)
            For Each V As Control In {F.DDay, F.DWeek, F.DMonth}
                ' All three calendar views share one context menu, so its items below act on
                ' whichever view was right-clicked.
                Assert.Same(F.MCalendar, V.ContextMenu)
            Next
            For Each M As MenuItem In {F.ABNewAppointment, F.ABEdit, F.ABDelete, F.ABAttended, F.ABPrintRoster}
                Assert.Same(F.MCalendar, M.Parent)
            Next
        End Using
    End Sub

    ' After the demonstration login each page, once selected, shows the controls its jobs use, with a size.
    <Fact>
    Public Sub EachPageShowsItsControlsWhenSelected()
        Using H As New Harness
            ' Login returns the main window after the demonstration login, so the pages show the
            ' state a user would see.
            Dim M As FmMain = H.Login()
            For Each P In Pages
                ' A key without a slash gives one caption, and a key with a slash gives the main
                ' caption and then the inner one.
                Dim Names As String() = P.Key.Split("/"c)
                ' First throws if no tab has that caption, so a wrong key fails here rather than
                ' silently checking another page.
                M.TBMain.SelectedTab = M.TBMain.Tabs.Cast(Of UltraTab).First(Function(T) T.Text = Names(0))
                If Names.Length > 1 Then
                    ' Only Clients and Admin have inner tabs, so every other key with a slash is
                    ' looked up on TBAdmin.
                    Dim Inner As UltraTabControl = If(Names(0) = "Clients", M.TBClient, M.TBAdmin)
                    Inner.SelectedTab = Inner.Tabs.Cast(Of UltraTab).First(Function(T) T.Text = Names(1))
                End If
                ' Pending messages are processed so the newly selected pages are laid out before
                ' visibility and size are read.
                Application.DoEvents()
                For Each N As String In P.Value
                    ' Controls in Toggled are shown only when code chooses to, so being hidden is
                    ' not a failure for them.
                    If Toggled.Contains(N) Then Continue For
                    Dim C As Control = Find(M, N)
                    ' Visible is True only when the control and every parent are shown, so this
                    ' passes only if the tab selection above really revealed the page. A zero
                    ' width or height counts as not shown.
                    Assert.True(C.Visible AndAlso C.Width > 0 AndAlso C.Height > 0, N & " is not shown on " & P.Key)
                Next
            Next
        End Using
    End Sub
End Class
