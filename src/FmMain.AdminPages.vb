Imports MailBee.Pop3Mail
Imports MailBee
Imports Infragistics.Win

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs before the main tab switches: it saves the page being left, then checks rights to the
    ''' tab being entered, then fills that tab. A failed save sets e.Cancel, but the checks and
    ''' filling below still run.
    ''' </summary>
    Private Sub TBMain_ActiveTabChanging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangingEventArgs) Handles TBMain.ActiveTabChanging
        ' While the form is still being set up, tab changes are neither saved, checked nor filled.
        If OnStart Then Exit Sub
        ' SelectedTab is still the tab being left. On Admin and Clients, the inner tab that is
        ' showing decides which page SavePage writes.
        If TBMain.SelectedTab.Text = "Admin" Then
            If Not SavePage(TBAdmin.SelectedTab.Text) Then e.Cancel = True
        ElseIf TBMain.SelectedTab.Text = "Clients" Then
            If Not SavePage(TBClient.SelectedTab.Text) Then e.Cancel = True
        ElseIf TBMain.SelectedTab.Text = "Cash Register" Then
            ' On the Cash Register, the tab change is cancelled only if the user says No to
            ' leaving a sale in progress.
            If Not ChangeRegisterPage() Then e.Cancel = True
        End If
        ' Also check if they can go to this tab
        If Not GlobalAdmin Then
            ' Or evaluates all three tests; any one match blocks a user without admin rights.
            If e.Tab.Text = "Batch Invoicing" Or e.Tab.Text = "Revenue Summary" Or e.Tab.Text = "Admin" Then
                MsgBox("Only users with administrative rights may access this tab.", MsgBoxStyle.OkOnly, Security.Title)
                e.Cancel = True
                ' Leaving here skips the filling below, so the blocked tab is never loaded.
                Exit Sub
            End If
        End If
        ' Populate Data
        If e.Tab.Text = "Clients" And TBClient.SelectedTab.Index = 3 Then
            PopulateClientSchedule()
        ElseIf e.Tab.Text = "Clients" And TBClient.SelectedTab.Index = 1 Then
            ' The membership fee is added before billing is filled, so the billing view includes
            ' it.
            AddMembershipFee(Client)
            PopulateClientBilling()
        ElseIf e.Tab.Text = "Clients" And TBClient.SelectedTab.Index = 2 Then
            PopulateClientPayments()
        ElseIf e.Tab.Text = "Batch Invoicing" Then
            PopulateInvoices()
        ElseIf e.Tab.Text = "Revenue Summary" Then
            PopulateRevenue()
        ElseIf e.Tab.Text = "Admin" Then
            ' The Admin tab loads whichever admin page is showing, with the same page names
            ' SavePage uses.
            LoadPage(TBAdmin.SelectedTab.Text)
        ElseIf e.Tab.Text = "Cash Register" Then
            ' force an update of the Due Today.
            e.Tab.Tag = DateTime.Now
        ElseIf e.Tab.Index = 2 And GlobalAdmin Then
            ' The main tab at index 2 has its sales and purchase report choices turned on only for
            ' admins. The branch below turns them off for everyone else, because they keep their
            ' last state between visits.
            CBReportSalesDate.Enabled = True
            CBReportSalesItem.Enabled = True
            CBReportSalesTrainer.Enabled = True
            CBReportSalesCompare.Enabled = True
            CBReportClientPurchases.Enabled = True
        ElseIf e.Tab.Index = 2 And Not GlobalAdmin Then
            CBReportSalesDate.Enabled = False
            CBReportSalesItem.Enabled = False
            CBReportSalesTrainer.Enabled = False
            CBReportSalesCompare.Enabled = False
            CBReportClientPurchases.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Saves the page that is showing, the same way the tab handler does, and returns False if that
    ''' save failed. Other main tabs always return True.
    ''' </summary>
    Private Function SaveCurrentPage() As Boolean
        Dim Rtn As Boolean = True
        If TBMain.SelectedTab.Text = "Admin" Then
            If Not SavePage(TBAdmin.SelectedTab.Text) Then Rtn = False
        ElseIf TBMain.SelectedTab.Text = "Clients" Then
            If Not SavePage(TBClient.SelectedTab.Text) Then Rtn = False
        End If
        Return Rtn
    End Function

    ''' <summary>
    ''' Saves one page, named by its tab text, and returns whether the user may leave it. The
    ''' "&amp;&amp;" in the names matches the tab text as stored, since "&amp;&amp;" is how a tab
    ''' shows a single "&amp;".
    ''' </summary>
    Private Function SavePage(ByVal S As String) As Boolean
        Select Case S
            Case "Staff"
                ' StaffId -1 means no staff member is open, so there is nothing to save, but the
                ' schedule is still refreshed.
                If StaffId = -1 Then
                    SavePage = True
                    RefreshSchedule()
                Else
                    ' Staffs.Save reads the staff panel. When it returns False, SavePage returns
                    ' False, which keeps the user on the page.
                    If Staffs.Save(StaffId, PnlStaff) Then
                        SavePage = True
                        RefreshSchedule()
                    Else
                        SavePage = False
                    End If
                End If
            Case "Client Info", "Billing && Purchasing"
                ' Client fields are enabled only while a client is loaded (maintenance turns them
                ' off after deleting all clients), so a disabled page has nothing to save.
                If EnClientName.Enabled Then
                    If Client.Save(Me) Then
                        SavePage = True
                    Else : SavePage = False
                    End If
                Else
                    SavePage = True
                End If
            Case "Facility Info"
                ' Facility info has no checks, so it always lets the user leave.
                SaveFacilityInfo()
                SavePage = True
            ' Both defaults pages share one save, because their fields are loaded and stored
            ' together.
            Case "Billing && Invoicing Defaults" : SavePage = SaveOtherInfo()
            Case "General Defaults" : SavePage = SaveOtherInfo()
            Case "Client Communications" : SavePage = SaveDocumentInfo()
            Case "Email Settings" : SavePage = SaveEmailInfo()
            ' Pages with nothing to save, such as Products and Licenses, always let the user
            ' leave.
            Case Else : SavePage = True
        End Select
    End Function


    Private Sub INPrintPreview_Printing(ByVal sender As Object, ByVal e As Infragistics.Win.Printing.PrintingEventArgs) Handles INPrintPreview.Printing
        ' In demo mode, printing from the preview is cancelled, while previewing still works.
        If Security.Demo Then
            MsgBox("Unable to print in demonstration mode.  Please use Print Preview to see the report or purchase the program.", MsgBoxStyle.OkOnly, Security.Title)
            e.Cancel = True
        End If
    End Sub

    Public Sub RemoteModify(ByVal R As DataRow, ByVal Action As String) Handles CalSync.RemoteModify
        ' CCalSync polls on its own thread; the schedule (bound to the views) is changed on the window's thread.
        If InvokeRequired Then Invoke(New System.Action(Of DataRow, String)(AddressOf RemoteModify), R, Action) : Exit Sub
        ' Action "A" adds the remote row. The values are copied by column position, so R must have
        ' the same column order as the local Appointments table.
        If Action = "A" Then
            Try
                Dim NewRow As DataRow = DsSchedule.Tables("Appointments").NewRow
                For I As Integer = 0 To DsSchedule.Tables("Appointments").Columns.Count - 1
                    NewRow(I) = R(I)
                Next
                DsSchedule.Tables("Appointments").Rows.Add(NewRow)
                ' AcceptChanges marks the new row Unchanged, so the remote change does not look
                ' like a pending local edit.
                NewRow.AcceptChanges()
            Catch ex As Exception
                Diagnostics.Debug.WriteLine(ex.Message)
            End Try

        ElseIf Action = "D" Then
            Try
                ' Rows are matched on "Key". Delete followed by AcceptChanges removes the row from
                ' the collection, so the loop must stop at once: the rows after it have moved and
                ' the upper bound was fixed at the start.
                For I As Long = 0 To DsSchedule.Tables("Appointments").Rows.Count - 1
                    If R("Key") = DsSchedule.Tables("Appointments").Rows(I)("Key") Then
                        DsSchedule.Tables("Appointments").Rows(I).Delete()
                        DsSchedule.Tables("Appointments").Rows(I).AcceptChanges()
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Diagnostics.Debug.WriteLine(ex.Message)
            End Try
        ElseIf Action = "U" Then
            Try
                For I As Long = 0 To DsSchedule.Tables("Appointments").Rows.Count - 1
                    If R("Key") = DsSchedule.Tables("Appointments").Rows(I)("Key") Then
                        For J As Integer = 0 To DsSchedule.Tables("Appointments").Columns.Count - 1
                            If DsSchedule.Tables("Appointments").Columns(J).ColumnName <> "Key" Then
                                ' A byte array's ToString gives its type name, which is how array
                                ' columns are spotted. Equals on arrays compares references, so
                                ' their contents are compared as hex text from BitConverter
                                ' instead.
                                If R(J).ToString = "System.Byte[]" Then
                                    If BitConverter.ToString(DsSchedule.Tables("Appointments").Rows(I)(J)) <> BitConverter.ToString(R(J)) Then
                                        DsSchedule.Tables("Appointments").Rows(I)(J) = R(J)
                                    End If
                                Else
                                    ' A column is written only when its value differs, so
                                    ' unchanged columns do not raise change events. The Key column
                                    ' is skipped because it is what the rows were matched on.
                                    If Not DsSchedule.Tables("Appointments").Rows(I)(J).Equals(R(J)) Then
                                        DsSchedule.Tables("Appointments").Rows(I)(J) = R(J)
                                    End If
                                End If
                            End If
                        Next
                        ' This leaves the updated row Unchanged, the same as for added rows.
                        DsSchedule.Tables("Appointments").Rows(I).AcceptChanges()
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Diagnostics.Debug.WriteLine(ex.Message)
            End Try
        End If
    End Sub
    ' Local Event
    Private Shared Sub OnRowChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        ' Only writes a trace line.
        Diagnostics.Debug.WriteLine("Row Updated")
    End Sub

    ''' <summary>
    ''' Merges one client into another. Tables whose rows need no new numbers are re-pointed with an
    ''' Update. ClientTests, Payments and Purchases are copied one row at a time with new numbers
    ''' taken from the target's rows, and the source's rows are then deleted. The source Client row
    ''' is deleted last, and the target's invoices are recalculated.
    ''' </summary>
    Private Sub PBMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBMerge.Click
        Dim Rsrc As New CADORecordset
        Dim Rdst As New CADORecordset
        Dim S As String = InputBox("Enter the ClientId for the Target Client (the one you want to keep):", Security.Title)
        Dim DestinationClientId As Long
        Dim SourceClientId As Long
        ' A value that is not a number ends the merge before anything is changed. Cancelling the
        ' input box gives an empty string, which ends it too.
        If IsNumber(S) Then
            DestinationClientId = S
        Else : Exit Sub
        End If
        S = InputBox("Enter the ClientId for the Source Client (the one to be removed):", Security.Title)
        If IsNumber(S) Then
            SourceClientId = S
        Else : Exit Sub
        End If
        ' The source's rows are deleted once copied, so the target must be another client on file.
        If SourceClientId = DestinationClientId OrElse ParamCommand("Select Count(*) from Client where ClientId = ?", DestinationClientId).ExecuteScalar() = 0 Then
            MsgBox("The target must be an existing client other than the source.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        Dim SQL As String
        ' These tables just take the target's ClientId, with no renumbering.
        SQL = "Update AppointmentClients Set ClientId = " & DestinationClientId.ToString & " where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        SQL = "Update ClientForms Set ClientId = " & DestinationClientId.ToString & " where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        SQL = "Update ClientGoals Set ClientId = " & DestinationClientId.ToString & " where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        SQL = "Update ClientHistory Set ClientId = " & DestinationClientId.ToString & " where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        SQL = "Select * from ClientTests where ClientId = " & SourceClientId.ToString
        Rsrc.Open(SQL, DB)
        Do Until Rsrc.EOF
            ' A new Key is found for each copied test, as the highest Key the target already has
            ' for the same TestId and TestCode plus one. Example: the target holds keys 0 to 2, so
            ' the copied row gets 3. The query runs again for each row, so two source rows with
            ' the same test get 3 and then 4.
            SQL = "Select Max(Key) from ClientTests where TestId = " & Rsrc.Fields("TestId").value _
                  & " and TestCode = '"
            ' Quotes inside TestCode are doubled so the text stays inside its SQL quotes.
            SQL += Replace(Convert.ToString(Rsrc.Fields("TestCode").value), "'", "''") & "' and ClientId = " & DestinationClientId.ToString
            Rdst.Open(SQL, DB)
            Dim NewKey As Long
            ' When the target has no such test, Max returns null, and numbering starts at 0.
            If Rdst.EOF OrElse IsDBNull(Rdst.Fields(0).Value) Then
                NewKey = 0
            Else : NewKey = Rdst.Fields(0).Value + 1
            End If
            SQL = "Insert Into ClientTests (TestId, TestCode, ClientId, [Key], [CreateDate], [Value], Value2, [Notes], [Goal], "
            ' Each remaining source field goes into the SQL text as its ValueType member gives it.
            SQL += "Goal2, TestDirectionUp, TestUnitsCode) Values (" & Rsrc.Fields("TestId").ValueType & ","
            SQL += Rsrc.Fields("TestCode").ValueType & ", " & DestinationClientId.ToString & ", " & NewKey.ToString
            SQL += ", " & Rsrc.Fields("CreateDate").ValueType & ", " & Rsrc.Fields("Value").ValueType & ", "
            SQL += Rsrc.Fields("Value2").ValueType & ", " & Rsrc.Fields("Notes").ValueType & ", "
            SQL += Rsrc.Fields("Goal").ValueType & ", " & Rsrc.Fields("Goal2").ValueType & ", " _
                  & Rsrc.Fields("TestDirectionUp").Valuetype & ", " & Rsrc.Fields("TestUnitsCode").ValueType & ")"
            DC.Execute(SQL)
            Rsrc.MoveNext()
        Loop
        ' The source's tests are deleted only after every row has been copied.
        SQL = "Delete from ClientTests where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        ' Merge History
        SQL = "Update History Set ClientId = " & DestinationClientId.ToString & " where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        ' Merge Payments
        SQL = "Select * from Payments where ClientId = " & SourceClientId.ToString
        Rsrc.Open(SQL, DB)
        Dim NewPayment As Long
        Do Until Rsrc.EOF
            ' PaymentId is numbered within the target client. Example: target payments 0 to 4 make
            ' the first copied payment 5 and the next 6. A target with no payments starts at 0.
            SQL = "Select Max(PaymentId) from Payments where ClientId = " & DestinationClientId.ToString
            Rdst.Open(SQL, DB)
            If Rdst.EOF OrElse IsDBNull(Rdst.Fields(0).Value) Then
                NewPayment = 0
            Else : NewPayment = Rdst.Fields(0).Value + 1
            End If
            SQL = "Insert into Payments (PaymentId, ClientId, [Amount], PaymentCode, CheckNumber, PaymentDate) Values ("
            SQL += NewPayment.ToString & ", " & DestinationClientId.ToString & ", " & Rsrc.Fields("Amount").ValueType & ", "
            SQL += Rsrc.Fields("PaymentCode").valuetype & ", " _
                   & Rsrc.Fields("CheckNumber").valuetype & ", " & Rsrc.Fields("PaymentDate").valueType & ")"
            DC.Execute(SQL)
            Rsrc.MoveNext()
        Loop
        ' After the copy, the source's payments are removed so they are not counted twice.
        SQL = "Delete from Payments where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        ' Merge Plan
        SQL = "Update Plan Set ClientId = " & DestinationClientId.ToString & " where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        ' Merge Purchases
        SQL = "Select * from Purchases where ClientId = " & SourceClientId.ToString
        Rsrc.Open(SQL, DB)
        Dim NewPurchaseId As Long
        Do Until Rsrc.EOF
            ' PurchaseId is numbered the same way, per target client. InvoiceId is copied as it
            ' is, so copied purchases stay linked to their invoices.
            SQL = "Select Max(PurchaseId) from Purchases where ClientId = " & DestinationClientId.ToString
            Rdst.Open(SQL, DB)
            If Rdst.EOF OrElse IsDBNull(Rdst.Fields(0).Value) Then
                NewPurchaseId = 0
            Else : NewPurchaseId = Rdst.Fields(0).Value + 1
            End If
            SQL = "Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, InvoiceId, [DateTime], [Description], [Price], "
            SQL += "[Quantity], Tax, MembershipDate) Values (" & NewPurchaseId.ToString & ", " & DestinationClientId.ToString & ", "
            SQL += Rsrc.Fields("ItemId").valuetype & ", " & Rsrc.Fields("PriceId").ValueType & ", "
            SQL += Rsrc.Fields("InvoiceId").ValueType & ", " & Rsrc.Fields("DateTime").ValueType & ", "
            SQL += Rsrc.Fields("Description").ValueType & ", " & Rsrc.Fields("Price").valueType & ", "
            SQL += Rsrc.Fields("Quantity").valuetype & ", " _
                   & Rsrc.Fields("Tax").valuetype & ", " & Rsrc.Fields("MembershipDate").valueType & ")"
            DC.Execute(SQL)
            Rsrc.MoveNext()
        Loop
        SQL = "Delete from Purchases where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        ' The source client row goes last, after everything that refers to it has been moved.
        SQL = "Delete from Client where ClientId = " & SourceClientId.ToString
        DC.Execute(SQL)

        ' Invoice totals for the target are worked out again from its new purchases and payments.
        RecalcInvoices(DestinationClientId)
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    ''' <summary>
    ''' Rebuilds the product grid from Items. The columns are made on the first call only, and later
    ''' calls clear the rows and refill them.
    ''' </summary>
    Private Sub PopulateItems()
        Dim DR As DataRow
        If ItemData.Columns.Count = 0 Then
            ItemData.Columns.Add("ItemId")
            ItemData.Columns.Add("Name")
            ItemData.Columns.Add("Type")
            ItemData.Columns.Add("Attendance")
            ItemData.Columns.Add("Cancel Fee")
            ItemData.Columns.Add("Active")
        Else
            ItemData.Rows.Clear()
        End If
        For Each I As CItem In Items
            DR = ItemData.NewRow
            DR("ItemId") = I.ItemId
            DR("Name") = I.Name
            ' ItemCode "S" shows as Session. Anything else shows as Class when IsClass is set, and
            ' as Item otherwise.
            DR("Type") = IIf(I.ItemCode = "S", "Session", IIf(I.IsClass, "Class", "Item"))
            ' Items (ItemCode "I") show no attendance. Otherwise AttendanceCode "Y" shows Manual,
            ' "N" shows No, and any other code shows Automatic.
            DR("Attendance") = IIf(I.ItemCode = "I", "", IIf(I.AttendanceCode = "Y", "Manual", IIf(I.AttendanceCode = "N", "No", "Automatic")))
            DR("Cancel Fee") = I.CancelFee
            DR("Active") = IIf(I.VisibleFlag, "Yes", "No")
            ItemData.Rows.Add(DR)
        Next
        ' The grid is set up only when it is first bound. Column 0 holds the hidden ItemId that
        ' the edit and delete handlers read, and column 4, Cancel Fee, is shown as currency.
        If GRItems.DataSource Is Nothing Then
            GRItems.SetDataBinding(ItemData, "", False)
            GRItems.ColumnHeaders = True
            GRItems.Splits(0).DisplayColumns(0).Visible = False
            GRItems.Splits(0).DisplayColumns(1).Width = 250
            GRItems.Splits(0).DisplayColumns(2).Width = 80
            GRItems.Splits(0).DisplayColumns(3).Width = 80
            GRItems.Splits(0).DisplayColumns(4).Width = 80
            GRItems.Splits(0).DisplayColumns(5).Width = 60
            GRItems.Columns(4).NumberFormat = "Currency"
        Else
            ' Once bound, the grid only needs a rebind to show the refilled rows.
            GRItems.Rebind(True)
        End If
    End Sub

    Private Sub PBAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddItem.Click, ABAddItems.Click
        Dim F As New FmItems
        F.ShowDialog(Me)
        ' The grid is refilled whether the dialog saved or not.
        F.Dispose()
        PopulateItems()
    End Sub

    Private Sub PBEditItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditItem.Click
        Dim F As New FmItems
        ' Or evaluates both tests: no current row, or an empty grid.
        If GRItems.Row = -1 Or GRItems.Splits(0).Rows.Count = 0 Then
            MsgBox("A product must be selected to edit.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' The product is found by the hidden ItemId in column 0 of the current row.
        F.Item = Items.GetItem(CLng(GRItems.Columns(0).Value))
        F.ShowDialog(Me)
        F.Dispose()
        PopulateItems()
    End Sub

    Private Sub GRItems_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GRItems.DoubleClick
        ' A double-click edits the row, through the same checks as the Edit button.
        PBEditItem_Click(Me, Nothing)
    End Sub

    Private Sub PBDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDeleteItem.Click
        If GRItems.Row = -1 Or GRItems.Splits(0).Rows.Count = 0 Then
            MsgBox("A product must be selected to delete.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' A product that is on the Calendar or has been purchased is kept.
        If Items.GetItem(CLng(GRItems.Columns(0).Value)).IsInUse Then
            MsgBox("The product may not be deleted because it has been added to the Calendar or purchased.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        Items.DeleteItem(CLng(GRItems.Columns(0).Value))
        PopulateItems()
    End Sub

    ' Leaving the Cash Register with a sale begun: the lines stay pending on the customer's account.
    Private Function ChangeRegisterPage() As Boolean
        ' With no register client or an empty register grid, nothing is in progress, so the user
        ' may leave.
        If ClientReg Is Nothing OrElse GRRegisterGridData.Rows.Count = 0 Then Return True
        Return MsgBox("A sale has been started for " & ClientReg.Name & ". Leave the Cash Register? The items stay on the client's account.", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes
    End Function

    ''' <summary>
    ''' When switching admin pages, the page being left is saved first. If the save fails, the
    ''' switch is cancelled and the new page is not loaded.
    ''' </summary>
    Private Sub TBAdmin_ActiveTabChanging(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangingEventArgs) Handles TBAdmin.ActiveTabChanging
        If OnStart Then Exit Sub
        If Not SavePage(TBAdmin.SelectedTab.Text) Then e.Cancel = True : Exit Sub
        LoadPage(e.Tab.Text)
    End Sub

    Private Sub LoadPage(ByVal S As String)
        ' Settings come from GetReg with the defaults shown. Yes/no settings are stored as the
        ' text "True" or "False", the form that CStr gives when saving.
        Select Case S
            Case "Staff"
                LoadStaff()
            Case "Products" : PopulateItems()
            Case "Facility Info"
                EnFacility.Text = GetReg("Facility", "") : EnSlogan.Text = GetReg("Slogan", "")
                EnAddress1.Text = GetReg("Address1", "") : EnAddress2.Text = GetReg("Address2", "") : EnAddress3.Text = GetReg("Address3", "")
                EnCity.Text = GetReg("City", "") : EnState.Text = GetReg("State", "") : EnZip.Text = GetReg("Zip", "")
                EnPhone.Text = GetReg("Phone", "") : EnFax.Text = GetReg("Fax", "") : EnWebsite.Text = GetReg("Website", "")
                EnFacilityEmail.Text = GetReg("FacilityEmail", "") : EnFacilityInfo.Text = GetReg("FacilityInfo", "")
                ShowLogo()
            ' Both defaults pages show the same fields, because SaveOtherInfo saves them all
            ' together.
            Case "Billing && Invoicing Defaults", "General Defaults"
                EnSalesTax.Text = GetReg("SalesTax", "0") : EnOverdueDays.Text = GetReg("OverdueDays", "30")
                EnStartInvoice.Value = CDec(GetReg("StartInvoice", "1000"))
                CBDuplicateInvoices.Checked = GetReg("DuplicateInvoices", "False") = "True"
                CBEnvelopes.Checked = GetReg("Envelopes", "False") = "True"
                CBEnvelopeReturn.Checked = GetReg("EnvelopeReturn", "False") = "True"
                CBSchedulePrompt.Checked = GetReg("SchedulePrompt", "True") = "True"
                CBUpdates.Checked = GetReg("CheckUpdate", "True") = "True"
                CBAutoSync.Checked = GetReg("AutoSync", "False") = "True"
                ' The paths shown are the ones loaded at startup, so a saved but not yet used path
                ' does not show until a restart.
                EnDB.Text = DBMPath : EnPic.Text = PicPath : EnHelp.Text = GetReg("HelpPath", "")
            Case "Client Communications"
                RBPostcards.Checked = GetReg("Postcards", "True") = "True" : RBEmails.Checked = Not RBPostcards.Checked
                CBAdminPrintAddress.Checked = GetReg("PrintAddress", "False") = "True"
                CBAdminPrintText.Checked = GetReg("PrintText", "True") = "True"
                ' The postcard size is stored as "46" or "35". Any other stored value selects 35.
                RBPostcard46.Checked = GetReg("PostcardSize", "46") = "46" : RBPostcard35.Checked = Not RBPostcard46.Checked
                FillTemplates()
            Case "Email Settings"
                EnServer.Text = GetReg("MailServer", "") : EnEmailFrom.Text = GetReg("EmailFrom", "")
                EnEmailUserName.Text = GetReg("EmailUsername", "") : EnPassword.Text = GetReg("EmailPassword", "")
                ' The checkbox reflects whether a password is stored. When it is cleared,
                ' SaveEmailInfo stores an empty user name and password.
                CBPassword.Checked = EnPassword.Text <> ""
            Case "Licenses and Network" : ShowLicenses()
        End Select
    End Sub

    Private Sub SaveFacilityInfo()
        SetReg("Facility", EnFacility.Text) : SetReg("Slogan", EnSlogan.Text)
        SetReg("Address1", EnAddress1.Text) : SetReg("Address2", EnAddress2.Text) : SetReg("Address3", EnAddress3.Text)
        SetReg("City", EnCity.Text) : SetReg("State", EnState.Text) : SetReg("Zip", EnZip.Text)
        SetReg("Phone", EnPhone.Text) : SetReg("Fax", EnFax.Text) : SetReg("Website", EnWebsite.Text)
        SetReg("FacilityEmail", EnFacilityEmail.Text) : SetReg("FacilityInfo", EnFacilityInfo.Text)
    End Sub

    Private Function SaveOtherInfo() As Boolean
        ' Both values are checked before anything is stored, so a bad entry saves nothing and
        ' keeps the user on the page.
        If Not IsNumber(EnSalesTax.Text) Or Not IsNumber(EnOverdueDays.Text) Then
            MsgBox("The sales tax and the days before an invoice is overdue must be numbers.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        SetReg("SalesTax", EnSalesTax.Text) : SetReg("OverdueDays", EnOverdueDays.Text)
        ' The starting invoice number is stored as text and read back with CDec.
        SetReg("StartInvoice", CStr(EnStartInvoice.Value))
        SetReg("DuplicateInvoices", CStr(CBDuplicateInvoices.Checked)) : SetReg("Envelopes", CStr(CBEnvelopes.Checked))
        SetReg("EnvelopeReturn", CStr(CBEnvelopeReturn.Checked)) : SetReg("SchedulePrompt", CStr(CBSchedulePrompt.Checked))
        SetReg("CheckUpdate", CStr(CBUpdates.Checked)) : SetReg("AutoSync", CStr(CBAutoSync.Checked))
        Return True
    End Function

    Private Function SaveDocumentInfo() As Boolean
        SetReg("Postcards", CStr(RBPostcards.Checked))
        SetReg("PrintAddress", CStr(CBAdminPrintAddress.Checked)) : SetReg("PrintText", CStr(CBAdminPrintText.Checked))
        ' Stores "35" only when that size is chosen, and "46" otherwise.
        SetReg("PostcardSize", IIf(RBPostcard35.Checked, "35", "46"))
        Return True
    End Function

    Private Function SaveEmailInfo() As Boolean
        ' The server and sender are stored with spaces trimmed. The password is stored exactly as
        ' typed.
        SetReg("MailServer", EnServer.Text.Trim) : SetReg("EmailFrom", EnEmailFrom.Text.Trim)
        SetReg("EmailUsername", IIf(CBPassword.Checked, EnEmailUserName.Text.Trim, ""))
        SetReg("EmailPassword", IIf(CBPassword.Checked, EnPassword.Text, ""))
        Return True
    End Function

    ''' <summary>
    ''' Shows the report logo, a file name relative to PicPath, or the no-logo label when the name
    ''' is empty or the file is missing.
    ''' </summary>
    Private Sub ShowLogo()
        Dim Rep As New CReport
        Dim fh As IO.FileStream
        ImLogo.Image = Nothing
        If Rep.Logo <> "" AndAlso IO.File.Exists(PicPath & Rep.Logo) Then
            fh = New IO.FileStream(PicPath & Rep.Logo, IO.FileMode.Open, IO.FileAccess.Read)
            ' A bitmap made from a stream needs that stream for its whole life, so it is copied
            ' into a new Bitmap before the file is closed.
            ImLogo.Image = New Bitmap(Bitmap.FromStream(fh))
            fh.Close()
        End If
        LNoLogo.Visible = ImLogo.Image Is Nothing
    End Sub

    ' The logo chosen becomes the default one (ListCode 30, "Name|file") that the reports print.
    Private Sub PBLogos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLogos.Click
        ' Adds a logo: the file is copied into PicPath, named, and stored in ListCode 30 as the
        ' only default.
        Dim fc As New OpenFileDialog
        Dim RS As New CADORecordset
        Dim fn, S As String
        fc.Title = "Select the logo to print on reports."
        fc.Filter = "Pictures (*.bmp;*.jpg;*.gif;*.png)|*.bmp;*.jpg;*.gif;*.png"
        fc.CheckFileExists = True
        ' The dialog result is not checked. A cancel leaves FileName empty, which ends the method.
        fc.ShowDialog()
        If fc.FileName = "" Then fc.Dispose() : Exit Sub
        fn = IO.Path.GetFileName(fc.FileName)
        ' An existing file with the same name in PicPath is kept, not overwritten.
        If Not IO.File.Exists(PicPath & fn) Then FileCopy(fc.FileName, PicPath & fn)
        fc.Dispose()
        S = InputBox("Enter a name for the logo:", Security.Title, IO.Path.GetFileNameWithoutExtension(fn)).Trim
        ' With an empty name, the copied file stays, but no list entry is made.
        If S = "" Then Exit Sub
        RS.Open("Select Max(Code) from ListCode where ListCode = 30", DB)
        ' The new Code is the highest Code in list 30 plus one, or 1 when the list is empty.
        Dim Cmd As OleDb.OleDbCommand = ParamCommand("Insert into ListCode (ListCode, Code, Description, LanguageCode, [Default]) Values (30, ?, ?, 0, True)",
            If(IsDBNull(RS.Fields(0).Value), 1, RS.Fields(0).Value + 1), S & "|" & fn)
        RS.Close()
        ' Every logo's default flag is cleared first, so the row inserted next with Default True
        ' is the only default.
        DC.Execute("Update ListCode Set [Default] = False where ListCode = 30")
        Cmd.ExecuteNonQuery()
        ShowLogo()
    End Sub

    Private Sub PBSavePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSavePath.Click
        ' Every non-empty path is given a trailing separator, because the program joins a path and
        ' a file name directly, as in PicPath & name. Example: "D:\Pics" is stored as "D:\Pics\".
        ' An empty path stays empty.
        Dim P() As String = {EnDB.Text.Trim, EnPic.Text.Trim, EnHelp.Text.Trim}
        For I As Integer = 0 To 2
            If P(I) <> "" AndAlso Not P(I).EndsWith("\") AndAlso Not P(I).EndsWith("/") Then P(I) &= IO.Path.DirectorySeparatorChar
        Next
        SetReg("DBMPath", P(0)) : SetReg("PicPath", P(1)) : SetReg("HelpPath", P(2))
        ' The database and picture paths are also written to the ini file beside the program. The
        ' help path goes only to the registry.
        Pic.SetIni("ElteTo", "DBMPath", Application.StartupPath & "\ElteTo.ini", P(0))
        Pic.SetIni("ElteTo", "PicPath", Application.StartupPath & "\ElteTo.ini", P(1))
        MsgBox("The new locations will be used when " & Security.Title & " is restarted.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    ' LinkPrograms asks only while LinkPrograms is not "False"; asking here sets it again.
    Private Sub PBLinkPrograms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLinkPrograms.Click
        ' Linking is offered only when other programs are found. Otherwise LinkPrograms is not
        ' reset.
        If Not OtherElteToPrograms() Then
            MsgBox("No other ElteTo Software programs were found to link.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        SetReg("LinkPrograms", "True")
        LinkPrograms()
    End Sub

    ' The network row (WSFlag False) holds the number of computers, as CheckNetwork reads it.
    Private Sub ShowLicenses()
        ' Shows the staff licence count, and the computer count read from the network row's stored
        ' code.
        Dim RS As New CADORecordset
        Dim NC As String = ""
        Security.GetLicenses()
        LLicense.Text = "Licensed staff members: " & Security.Licenses
        RS.Open("Select NetworkCode from ManageNetwork where WSFlag = False", DB)
        ' The stored code is hex text, and it is decrypted before reading.
        If Not RS.EOF Then NC = Security.DecryptPassword(Security.HexBin(RS.Fields(0).Value))
        RS.Close()
        ' Only a decrypted code longer than 6 characters with "Z" in the sixth place is used. The
        ' count is the text after that.
        If NC.Length > 6 AndAlso NC.Substring(5, 1) = "Z" Then NC = NC.Substring(6)
        ' A count that is not a number, or is below 1, shows as 1.
        LAddNetwork.Text = "Computers licensed on the network: " & IIf(IsNumber(NC) AndAlso Val(NC) >= 1, Val(NC), 1)
    End Sub

    Private Sub PBLicenses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLicenses.Click
        Dim F As New FmSerial
        F.AddModule = True
        F.ShowDialog(Me)
        F.Dispose()
        ' The counts are shown again, since the dialog may have added licences.
        ShowLicenses()
    End Sub

    Private Sub PBAddNetwork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddNetwork.Click
        ' Codes are compared in upper case, and the dashes are removed before decoding.
        Dim S As String = InputBox("Enter the network code for the additional computers:", Security.Title).Trim.ToUpper
        Dim NC As String = ""
        If S = "" Then Exit Sub
        S = Replace(S, "-", "")
        Try
            ' A code that cannot be decoded leaves NC empty, which fails the length check below.
            NC = Security.DecryptPassword(Security.HexBin(S))
        Catch
        End Try
        ' A valid code is at least 7 characters: the first five equal this copy's serial number,
        ' the sixth is "Z", and the rest is a number, the same layout ShowLicenses reads.
        If NC.Length < 7 OrElse NC.Substring(0, 5) <> Security.SerialNumber OrElse NC.Substring(5, 1) <> "Z" OrElse Not IsNumber(NC.Substring(6)) Then
            MsgBox("Invalid Code.  Please contact a " & GetReg("Supplier", "Sample Supplier, Inc.") & " representative at " & GetReg("SupplierPhone", "(800)555-0100") & ".", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' The hex code is stored as entered, without dashes. ShowLicenses decrypts it again to
        ' show the count.
        ParamCommand("Update ManageNetwork Set NetworkCode = ? where WSFlag = False", S).ExecuteNonQuery()
        ShowLicenses()
    End Sub

    Private Sub PBStaffHelp3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBStaffHelp3.Click, PBStaffHelp5.Click, PBStaffHelp6.Click, PBStaffHelp7.Click, PBStaffHelp8.Click
        ' Each help button opens its own admin page. PBStaffHelp3 falls through to the facility
        ' page.
        Dim Topic As String = "facility"
        If sender Is PBStaffHelp5 Then Topic = "general"
        If sender Is PBStaffHelp6 Then Topic = "communications"
        If sender Is PBStaffHelp7 Then Topic = "licensing"
        If sender Is PBStaffHelp8 Then Topic = "email"
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_adminsetup_" & Topic & ".html")
    End Sub

#Region " Maintenance "
    ''' <summary>
    ''' Every delete below asks first, and only Yes goes ahead.
    ''' </summary>
    Private Function Sure(ByVal What As String) As Boolean
        Return MsgBox("Are you sure you want to delete " & What & "? This cannot be undone.", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes
    End Function

    Private Sub ReloadSchedule()
        ' The schedule is reloaded in this order: data, owner bindings, owner details, appointment
        ' bindings, and then the first owner is selected.
        GetScheduleData()
        SetOwnerBindings()
        AddOwnerInformation()
        SetAppointmentBindings()
        LBOwners.SelectedIndex = 0
    End Sub

    Private Sub PBAdminDeleteClients_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdminDeleteClients.Click
        If Not Sure("all clients with their purchases, invoices, payments and history") Then Exit Sub
        ' Rows that refer to clients are deleted before the Client table.
        For Each T As String In {"ClientLists", "Purchases", "Invoices", "Payments", "Membership", "AppointmentClients", "AppointmentStatus", "ClientTests", "ClientForms", "ClientGoals", "ClientHistory", "History", "[Plan]", "Client"}
            DC.Execute("Delete from " & T)
        Next
        ' A blank client, cleared fields and disabled controls mean SavePage finds nothing to save
        ' afterwards.
        Client = New CClient
        ClearClient()
        EnableDisableClient(False)
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    ' As a cancelled invoice does, the purchases on them go back to pending.
    Private Sub PBAdminDeleteInvoices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdminDeleteInvoices.Click
        If Not Sure("all invoices") Then Exit Sub
        DC.Execute("Delete from Invoices")
        ' Every purchase loses its invoice link, since no invoices are left.
        DC.Execute("Update Purchases Set InvoiceId = null")
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    Private Sub PBAdminDeleteItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdminDeleteItems.Click
        If Not Sure("all products with their prices") Then Exit Sub
        For Each T As String In {"ItemPrices", "ItemsStaff", "Items"}
            DC.Execute("Delete from " & T)
        Next
        ' The in-memory list is replaced, so later product views do not show the deleted items.
        Items = New CItems
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    ' Everyone but the user logged in and the unassigned column, with their work hours and appointments.
    Private Sub PBAdminDeleteStaff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdminDeleteStaff.Click
        If Not Sure("all staff members except you, with their work hours and appointments") Then Exit Sub
        ' Appointments are saved before the deletes run.
        SaveAppointments()
        ' Each statement keeps practitioner -1 (the unassigned column) and the logged-in user,
        ' passed as the parameter. OwnerKey is text, so -1 is quoted there.
        For Each SQL As String In {"Delete from PractitionerHours where PractitionerCode not in (-1, ?)", "Delete from ItemsStaff where Practitioner_Code not in (-1, ?)",
                                   "Delete from AppointmentStaff where Practitioner_Code not in (-1, ?)", "Delete from Appointments where OwnerKey not in ('-1', ?)",
                                   "Delete from Practitioner where Practitioner_Code not in (-1, ?)"}
            ParamCommand(SQL, GlobalPractitionerCode).ExecuteNonQuery()
        Next
        ' This removes the data, staff, client and status rows of the appointments just deleted.
        CleanUpSchedule()
        Staffs.GetAllStaff()
        ' StaffId -1 means no staff member is open, so SavePage has nothing to save until another
        ' staff member is chosen.
        StaffId = -1
        ReloadStaff()
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    Private Sub PBAdminDeleteSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdminDeleteSchedule.Click
        If Not Sure("every appointment and class on the schedule") Then Exit Sub
        ' All schedule tables are emptied, then the views are rebuilt from the empty data.
        For Each T As String In {"Appointments", "AppointmentData", "AppointmentStaff", "AppointmentClients", "AppointmentStatus"}
            DC.Execute("Delete from " & T)
        Next
        ReloadSchedule()
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    ' Rows left behind by appointments that are gone.
    Private Sub CleanUpSchedule()
        For Each T As String In {"AppointmentData", "AppointmentStaff", "AppointmentClients", "AppointmentStatus"}
            ' Null DataKeys are left out of the subquery, because NOT IN against a list holding a
            ' null matches nothing, and no rows would be deleted.
            DC.Execute("Delete from " & T & " where DataKey not in (Select DataKey from Appointments where not DataKey is null)")
        Next
    End Sub

    Private Sub PBAdminCleanUpSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdminCleanUpSchedule.Click
        ' Appointments are saved first, so new appointments are in the table before orphans are
        ' looked for.
        SaveAppointments()
        CleanUpSchedule()
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub

    ''' <summary>
    ''' Recalculates the invoices of every client, one at a time, with a wait cursor while it runs.
    ''' </summary>
    Private Sub PBAdminFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAdminFix.Click
        Dim RS As New CADORecordset
        Cursor.Current = Cursors.WaitCursor
        RS.Open("Select ClientId from Client", DB)
        Do Until RS.EOF
            RecalcInvoices(RS.Fields(0).Value)
            RS.MoveNext()
        Loop
        RS.Close()
        Cursor.Current = Cursors.Default
        MsgBox("Done.", MsgBoxStyle.OkOnly, Security.Title)
    End Sub
#End Region

End Class
