Imports Mono.Data.Sqlite

' The Admin tab's own pages: settings kept in the registry, paths, logos, licences and network, maintenance, merge.
Public Class AdminTests

    ''' <summary>
    ''' Prefix of an Appointments insert for a fixed one-hour slot; callers append the Subject,
    ''' OwnerKey and DataKey literals and the closing parenthesis, e.g. Appt &amp; "'A', '1', '1')".
    ''' </summary>
    Private Const Appt As String = "Insert into Appointments (StartDateTime, EndDateTime, Subject, OwnerKey, DataKey) values ('2030-01-02 09:00:00', '2030-01-02 10:00:00', "

    ''' <summary>
    ''' Clicks the main Admin tab (index 6) only when it is not already showing, so a call made
    ''' while on Admin just moves TBAdmin to another page; the sales tax test relies on that move to
    ''' see whether leaving a page is allowed.
    ''' </summary>
    Private Shared Sub Admin(ByVal M As FmMain, ByVal Page As String)
        If M.TBMain.SelectedTab.Text <> "Admin" Then M.TBMain.PerformTabClick(M.TBMain.Tabs(6))
        Enter(M.TBAdmin, Page)
    End Sub

    ' Answers an input box (or the file dialog) with S, through its own OK button.
    Private Shared Function Typed(ByVal S As String) As Action(Of Form)
        Return Sub(F)
                   ' Takes the first control, in Controls order, that is a TextBox or a ComboBox
                   ' with no text; First throws if the form has neither, and the form needs an
                   ' AcceptButton for the click.
                   Dim Box As Control = F.Controls.Cast(Of Control).First(Function(C) TypeOf C Is TextBox OrElse (TypeOf C Is ComboBox AndAlso C.Text = ""))
                   Box.Text = S
                   F.AcceptButton.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Writes straight to the test folder's database over a plain SQLite connection, so the
    ''' statements skip the OleDb translation and must be SQLite's own syntax, with dates as
    ''' 'yyyy-MM-dd HH:mm:ss' text as JetSql stores them; the statements run in the order given.
    ''' </summary>
    Private Shared Sub Seed(ByVal H As Harness, ByVal ParamArray Sql() As String)
        Using Cn As New SqliteConnection("Data Source=" & H.Folder & "expro4.mdb")
            Cn.Open()
            For Each S As String In Sql
                Call New SqliteCommand(S, Cn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Reads through the OleDb stub on DB, so the query is Jet SQL (True, Default and #dates# get
    ''' translated); a row's values are joined by spaces and rows by ", ", a null becomes "", so "1
    ''' " is a row of 1 and null, and no rows gives "".
    ''' </summary>
    Private Shared Function Rows(ByVal Sql As String) As String
        Dim T As New DataTable
        Call New OleDb.OleDbDataAdapter(Sql, DB).Fill(T)
        Return String.Join(", ", T.Rows.Cast(Of DataRow).Select(Function(R) String.Join(" ", R.ItemArray.Select(Function(V) Convert.ToString(V)))))
    End Function

    <Fact>
    Public Sub SettingsAreThereInANewMainWindow()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            Admin(M, "Facility Info")
            M.EnFacility.Text = "Fit Place" : M.EnCity.Text = "Springfield" : M.EnFacilityInfo.Text = "Open daily"
            Admin(M, "Email Settings")
            M.EnServer.Text = "127.0.0.1" : M.CBPassword.Checked = True : M.EnEmailUserName.Text = "fit" : M.EnPassword.Text = "pw"
            M.TBMain.PerformTabClick(M.TBMain.Tabs(0))
            ' CDocument connects to the server it tests for.
            Assert.Equal("127.0.0.1", GetReg("MailServer", ""))
            ' A second FmMain, shown without a new login, must read back the facility and email
            ' values entered in the first one.
            Using M2 As New FmMain
                M2.Show()
                M2.TBAdmin.SelectedTab = M2.TBAdmin.Tabs(2)
                M2.TBMain.PerformTabClick(M2.TBMain.Tabs(6))
                Assert.Equal({"Fit Place", "Springfield", "Open daily"}, {M2.EnFacility.Text, M2.EnCity.Text, M2.EnFacilityInfo.Text})
                Admin(M2, "Email Settings")
                Assert.Equal({"127.0.0.1", "fit", "pw"}, {M2.EnServer.Text, M2.EnEmailUserName.Text, M2.EnPassword.Text})
                Assert.True(M2.CBPassword.Checked)
                Admin(M2, "Facility Info")
                ' The help button on the Facility Info page leads to that page's help file, which
                ' shows up as the harness's last message.
                M2.PBStaffHelp3.PerformClick()
                Assert.Contains("admin_adminsetup_facility.html", H.Messages.Last)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SalesTaxMustBeANumberAndIsUsedByPurchases()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            Admin(M, "Billing && Invoicing Defaults")
            M.EnSalesTax.Text = "5%"
            ' Leaving the page while the tax reads "5%" is refused: the Billing page stays
            ' selected and a message starting "The sales tax and the days" is shown.
            Admin(M, "General Defaults")
            Assert.Equal("Billing && Invoicing Defaults", M.TBAdmin.SelectedTab.Text)
            Assert.StartsWith("The sales tax and the days", H.Messages.Last)
            M.EnSalesTax.Text = "0.05"
            Admin(M, "General Defaults")
            Assert.Equal("General Defaults", M.TBAdmin.SelectedTab.Text)
            DC.Execute("Insert into Items (ItemId, Name, ItemCode, SalesTaxType, VisibleFlag) values (1, 'Session', 'S', 'D', True)")
            DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (1, 1, 1, 40)")
            M.TBMain.PerformTabClick(M.TBMain.Tabs(1))
            ' H.Reply is set before the click that opens the dialog; the handler fills the form
            ' and presses OK itself.
            H.Reply(New Action(Of Form)(Sub(F As FmAddClient)
                                            F.EnClientId.Text = "A1" : F.EnName.Text = "Ann Able" : F.EnHeight.Text = "170" : F.PBOk.PerformClick()
                                        End Sub))
            M.PBAddClient.PerformClick()
            M.TBClient.PerformTabClick(M.TBClient.Tabs(1))
            H.Reply(New Action(Of Form)(Sub(F As FmPurchase)
                                            F.CmItems.SelectedIndex = 0 : F.PBOk.PerformClick()
                                        End Sub))
            M.PBClientPurchaseItem.PerformClick()
            ' Purchases.Tax holds the rate entered on the Admin page, 0.05, not an amount such as
            ' 2 (40 × 0.05).
            Assert.Equal("0.05", Rows("Select Tax from Purchases"))
        End Using
    End Sub

    <Fact>
    Public Sub PathsGoToTheRegistryAndTheIniAndAskForARestart()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            Admin(M, "General Defaults")
            Assert.Equal(H.Folder, M.EnDB.Text)
            M.EnDB.Text = H.Folder & "data" : M.EnPic.Text = H.Folder : M.EnHelp.Text = "/usr/share/manage/"
            M.PBSavePath.PerformClick()
            ' The database path was typed without a trailing separator and is stored with "/"
            ' added (H.Folder & "data/"), in the registry under DBMPath and in the ElteTo section
            ' of ElteTo.ini; the help path already ends in "/" and is stored as typed.
            Assert.Equal(H.Folder & "data/", GetReg("DBMPath", ""))
            Assert.Equal(H.Folder & "data/", Pic.GetIni("ElteTo", "DBMPath", Application.StartupPath & "\ElteTo.ini"))
            Assert.Equal("/usr/share/manage/", GetReg("HelpPath", ""))
            Assert.Contains("restarted", H.Messages.Last)
            ' With no other program of the maker's on this computer there is nothing to link.
            M.PBLinkPrograms.PerformClick()
            Assert.StartsWith("No other ElteTo", H.Messages.Last)
        End Using
    End Sub

    <Fact>
    Public Sub ALogoBecomesTheDefaultTheReportsPrint()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            ' A 40×20 PNG with a new name in the temp folder, so the file cannot already be in the
            ' test folder.
            Dim Src As String = Path.Combine(Path.GetTempPath(), "logo-" & Guid.NewGuid.ToString("N") & ".png")
            Using B As New Bitmap(40, 20) : B.Save(Src, Imaging.ImageFormat.Png) : End Using
            Admin(M, "Facility Info")
            Assert.True(M.LNoLogo.Visible)
            ' Answers are used in the order given: each click of PBLogos takes a file path and
            ' then a description, so the same file is added twice, first as "Old" and then as
            ' "Main".
            H.Reply(Typed(Src), Typed("Old"), Typed(Src), Typed("Main"))
            M.PBLogos.PerformClick()
            M.PBLogos.PerformClick()
            ' The source is deleted first, so the file found in H.Folder afterwards must be a
            ' copy.
            File.Delete(Src)
            Assert.True(File.Exists(H.Folder & Path.GetFileName(Src)))
            ' Exactly one row with Default true comes back, "Main|" and the file name, so only the
            ' later description is the default.
            Assert.Equal("Main|" & Path.GetFileName(Src), Rows("Select Description from ListCode where ListCode = 30 and Default = True"))
            Assert.Equal(Path.GetFileName(Src), New CReport().Logo)
            Assert.NotNull(M.ImLogo.Image)
            Assert.False(M.LNoLogo.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LicenceAndNetworkCodesAreRefused()
        Using H As New Harness
            Dim M As FmMain = H.Login()
            Admin(M, "Licenses and Network")
            Assert.Equal("Computers licensed on the network: 1", M.LAddNetwork.Text)
            H.Reply(New Action(Of Form)(Sub(F As FmSerial)
                                            F.EnCode.Text = "12345-67890" : F.PBOk.PerformClick() : F.Close()
                                        End Sub))
            M.PBLicenses.PerformClick()
            Assert.StartsWith("Invalid Code.", H.Messages.Last)
            ' A refused code leaves the staff licence count at 1.
            Assert.Equal("Licensed staff members: 1", M.LLicense.Text)
            ' Two network codes, one in dash-separated hexadecimal groups and one not hexadecimal,
            ' must each be refused with the same message.
            For Each Code As String In {"6E52-5354-6E52-5354", "not-hex"}
                H.Reply(Typed(Code))
                M.PBAddNetwork.PerformClick()
                Assert.StartsWith("Invalid Code.", H.Messages.Last)
            Next
            ' After both refusals the ManageNetwork row whose WSFlag is false still holds its
            ' existing code.
            Assert.Equal("6E525354", Rows("Select NetworkCode from ManageNetwork where WSFlag = False"))
        End Using
    End Sub

    <Fact>
    Public Sub CleanUpRemovesOnlyRowsWhoseAppointmentIsGone()
        Using H As New Harness
            ' Only DataKey '1' has an appointment (Subject 'A'); key '2' gets rows in the four
            ' dependent tables with no appointment behind them.
            Seed(H, Appt & "'A', '1', '1')")
            For Each K As String In {"1", "2"}
                Seed(H, "Insert into AppointmentData values ('" & K & "', 1)", "Insert into AppointmentStaff values ('" & K & "', 1)",
                     "Insert into AppointmentClients (DataKey, ClientId) values ('" & K & "', 1)", "Insert into AppointmentStatus values ('2030-01-02 09:00:00', '" & K & "', 1, 1)")
            Next
            Dim M As FmMain = H.Login()
            Admin(M, "General Defaults")
            M.PBAdminCleanUpSchedule.PerformClick()
            For Each T As String In {"AppointmentData", "AppointmentStaff", "AppointmentClients", "AppointmentStatus"}
                ' Each table keeps exactly the row for key 1.
                Assert.Equal("1", Rows("Select DataKey from " & T))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EachDeleteAsksFirstAndTakesWhatHangsOnIt()
        Using H As New Harness
            ' Staff 2 ('Bo') owns the appointment 'Bos' (DataKey '2', with AppointmentData) and
            ' working hours, 'Mine' belongs to owner 1, and client 1 has a payment, invoice 1000
            ' and purchase 1 on that invoice.
            Seed(H, "Insert into Practitioner (Practitioner_Code, Practitioner_Name, PractitionerType, PractitionerLogin, StartDate, CalendarColor) values (2, 'Bo', 'U', 'BO', '2000-01-01 00:00:00', 255)",
                 "Insert into PractitionerHours values (2, 1, '1899-12-30 09:00:00', '1899-12-30 17:00:00', 2)",
                 Appt & "'Mine', '1', '1')", Appt & "'Bos', '2', '2')", "Insert into AppointmentData values ('2', 1)",
                 "Insert into Client (ClientId, Name) values (1, 'Ann')", "Insert into Payments values (0, 1, 10, 'C', '', '2024-01-01 00:00:00')",
                 "Insert into Invoices (InvoiceId, ClientId, Amount, InvoiceStatus) values (1000, 1, 40, 'U')",
                 "Insert into Purchases (PurchaseId, ClientId, ItemId, InvoiceId, Price, Quantity) values (1, 1, 1, 1000, 40, 1)")
            Dim M As FmMain = H.Login()
            DC.Execute("Insert into Items (ItemId, Name) values (1, 'Session')") : DC.Execute("Insert into ItemPrices values (1, 1, 1, 40)")
            Admin(M, "General Defaults")
            ' Answering No leaves invoice 1000 in place; the Yes that follows deletes it.
            H.Reply(MsgBoxResult.No)
            M.PBAdminDeleteInvoices.PerformClick()
            Assert.Equal("1000", Rows("Select InvoiceId from Invoices"))
            H.Reply(MsgBoxResult.Yes)
            M.PBAdminDeleteInvoices.PerformClick()
            Assert.Equal("", Rows("Select InvoiceId from Invoices"))
            ' Deleting invoices keeps the purchase but clears its InvoiceId: "1 " is PurchaseId 1
            ' and a null.
            Assert.Equal("1 ", Rows("Select PurchaseId, InvoiceId from Purchases"))
            H.Reply(MsgBoxResult.Yes)
            M.PBAdminDeleteItems.PerformClick()
            Assert.Equal("", Rows("Select ItemId from Items union all Select ItemId from ItemPrices"))
            ' The Items collection is emptied as well as both tables.
            Assert.Equal(0, Items.Count)
            H.Reply(MsgBoxResult.Yes)
            M.PBAdminDeleteStaff.PerformClick()
            ' Deleting staff keeps codes -1 and 1 and removes Bo, his hours and the
            ' AppointmentData of his appointment; the schedule in DInfo keeps only 'Mine'.
            Assert.Equal("-1, 1", Rows("Select Practitioner_Code from Practitioner order by 1"))
            Assert.Equal("", Rows("Select PractitionerCode from PractitionerHours union all Select DataKey from AppointmentData"))
            Assert.Equal({"Mine"}, M.DInfo.Appointments.Cast(Of Infragistics.Win.UltraWinSchedule.Appointment).Select(Function(A) A.Subject).ToArray)
            H.Reply(MsgBoxResult.Yes)
            M.PBAdminDeleteSchedule.PerformClick()
            Assert.Equal(0, M.DInfo.Appointments.Count)
            Assert.Equal("", Rows("Select [Key] from Appointments"))
            H.Reply(MsgBoxResult.Yes)
            M.PBAdminDeleteClients.PerformClick()
            ' Deleting clients also removes their payments and purchases.
            Assert.Equal("", Rows("Select ClientId from Client union all Select ClientId from Payments union all Select ClientId from Purchases"))
        End Using
    End Sub

    <Fact>
    Public Sub RepairRecalculatesEveryClientsInvoices()
        Using H As New Harness
            ' Client 1 has 60 paid against invoice 1000 (50, dated first) and 1001 (30); client 2
            ' has 10 paid against 1002 (25).
            Seed(H, "Insert into Client (ClientId, Name) values (1, 'Ann')", "Insert into Client (ClientId, Name) values (2, 'Bo')",
                 "Insert into Payments values (0, 1, 60, 'C', '', '2024-01-01 00:00:00')", "Insert into Payments values (0, 2, 10, 'C', '', '2024-01-01 00:00:00')",
                 "Insert into Invoices values (1000, '2024-01-01 00:00:00', null, 1, 'U', 50, 0)", "Insert into Invoices values (1001, '2024-01-02 00:00:00', null, 1, 'P', 30, 0)",
                 "Insert into Invoices values (1002, '2024-01-01 00:00:00', null, 2, 'P', 25, 0)")
            Dim M As FmMain = H.Login()
            Admin(M, "General Defaults")
            M.PBAdminFix.PerformClick()
            ' Paid in date order: 60 covers 1000's 50 in full (P, 0 partial) and the remaining 10
            ' goes to 1001 as a partial payment (A, 10); client 2's 10 makes 1002 partial (A, 10)
            ' although it was seeded as P.
            Assert.Equal("1000 P 0, 1001 A 10, 1002 A 10", Rows("Select InvoiceId, InvoiceStatus, PartialPayment from Invoices order by 1"))
        End Using
    End Sub

    <Fact>
    Public Sub MergeMovesTheSourceClientsPaymentsAndPurchases()
        Using H As New Harness
            ' Client 2 ('Ann A') has a payment of 30 and a purchase on invoice 1000 whose
            ' description holds an apostrophe, doubled in the seed SQL.
            Seed(H, "Insert into Client (ClientId, Name) values (1, 'Ann')", "Insert into Client (ClientId, Name) values (2, 'Ann A')",
                 "Insert into Payments values (0, 1, 20, 'C', '', '2024-01-01 00:00:00')", "Insert into Payments values (0, 2, 30, 'K', '101', '2024-02-01 00:00:00')",
                 "Insert into Purchases (PurchaseId, ClientId, ItemId, InvoiceId, Description, Price, Quantity, Tax) values (1, 2, 1, 1000, 'Ann''s session', 40, 1, 0)",
                 "Insert into Invoices values (1000, '2024-01-01 00:00:00', null, 2, 'U', 40, 0)")
            Dim M As FmMain = H.Login()
            Admin(M, "General Defaults")
            ' The first answer names the client that is kept and the second the one merged into
            ' it: 2's payment and purchase move to 1 and client 2 is removed.
            H.Reply(Typed("1"), Typed("2"))
            M.PBMerge.PerformClick()
            Assert.Equal("Done.", H.Messages.Last)
            Assert.Equal("0 1 20, 1 1 30", Rows("Select PaymentId, ClientId, Amount from Payments order by 1"))
            ' The apostrophe in the description comes through the merge intact.
            Assert.Equal("0 1 Ann's session 1000", Rows("Select PurchaseId, ClientId, Description, InvoiceId from Purchases"))
            Assert.Equal("1", Rows("Select ClientId from Client"))
        End Using
    End Sub

    ' A client merged into itself, or into a ClientId that is not on file, keeps its payments and its record.
    <Fact>
    Public Sub MergeRefusesTheSameClientOrAMissingTarget()
        Using H As New Harness
            Seed(H, "Insert into Client (ClientId, Name) values (1, 'Ann')", "Insert into Payments values (0, 1, 20, 'C', '', '2024-01-01 00:00:00')")
            Dim M As FmMain = H.Login()
            Admin(M, "General Defaults")
            ' Answers are used in the order given: the first click gets 1 and 1, the same client;
            ' Nothing takes the third place; the second click gets 9, which is not on file, as
            ' target with 1 as source.
            H.Reply(Typed("1"), Typed("1"), Nothing, Typed("9"), Typed("1"))
            M.PBMerge.PerformClick()
            M.PBMerge.PerformClick()
            ' This last message is the second click's refusal.
            Assert.Equal("The target must be an existing client other than the source.", H.Messages.Last)
            Assert.Equal("0 1 20", Rows("Select PaymentId, ClientId, Amount from Payments"))
            Assert.Equal("1", Rows("Select ClientId from Client"))
        End Using
    End Sub
End Class
