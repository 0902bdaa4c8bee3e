Imports System.Reflection

' Admin > Products: the grid, adding and editing through FmItems (prices through FmAddPrice), deleting.
Public Class ItemTests

    ''' <summary>
    ''' A reply for one FmAddPrice dialog: it types the quantity and price and presses OK. A test
    ''' queues several of these, and each price dialog that the item dialog opens takes the next one
    ''' in order.
    ''' </summary>
    Private Shared Function Price(ByVal Quantity As Integer, ByVal Amount As Double) As Action(Of Form)
        Return Dlg(Of FmAddPrice)(Sub(F)
                                      F.EnNumber.Text = CStr(Quantity) : F.EnPrice.Value = Amount
                                      F.PBOk.PerformClick()
                                  End Sub)
    End Function

    ''' <summary>
    ''' Logs in and opens the products page, which is the second tab (index 1) of the Admin tab set,
    ''' on the fresh database the harness made for this test.
    ''' </summary>
    Private Shared Function ProductsPage(ByVal H As Harness) As FmMain
        Dim M As FmMain = H.Login()
        Enter(M.TBMain, "Admin")
        M.TBAdmin.PerformTabClick(M.TBAdmin.Tabs(1))
        Return M
    End Function

    ''' <summary>
    ''' Reads the item grid as text, one string per row of its first split. Columns 1 to 5 are
    ''' joined with "|" and column 0 is left out, so the session added below reads as "Personal
    ''' Training|Session|Manual|$25.00|Yes".
    ''' </summary>
    Private Shared Function Grid(ByVal M As FmMain) As String()
        Return Enumerable.Range(0, M.GRItems.Splits(0).Rows.Count).Select(
            Function(R) String.Join("|", Enumerable.Range(1, 5).Select(Function(C) M.GRItems.Columns(C).CellText(R)))).ToArray
    End Function

    <Fact>
    Public Sub AddedItemWithTwoQuantityPricesIsSavedAndReadBack()
        Using H As New Harness
            Dim M As FmMain = ProductsPage(H)
            Assert.Equal(0, M.GRItems.Splits(0).Rows.Count)
            ' Sets every field that the edit dialog reads back further down, so the round trip
            ' checks each one.
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        F.EnName.Text = "Personal Training" : F.EnPrice.Value = 60 : F.EnFee.Value = 25
                                        F.EnDuration.Value = 45 : F.RBYes.Checked = True
                                        F.RBUnique.Checked = True : F.EnSalesTax.Text = "0.05"
                                        ' This inner Reply runs only once FmItems is showing, so
                                        ' the two price replies are queued just before the clicks
                                        ' that open the price dialogs. The first click takes 5=275
                                        ' and the second takes 10=500.
                                        H.Reply(Price(5, 275), Price(10, 500))
                                        F.PBAddPrice.PerformClick() : F.PBAddPrice.PerformClick()
                                        F.PBOk.PerformClick()
                                    End Sub))
            ' The click returns only after the modal FmItems has been answered and closed, so the
            ' grid and the tables are read after the save.
            M.PBAddItem.PerformClick()
            Assert.Equal({"Personal Training|Session|Manual|$25.00|Yes"}, Grid(M))
            Dim R As New CADORecordset, Prices As New List(Of String)
            ' The item added above is looked up as ItemId 1, with its prices in quantity order.
            R.Open("Select Quantity, Price from ItemPrices where ItemId = 1 order by Quantity", DB)
            Do Until R.EOF
                Prices.Add(R.Fields("Quantity").Value & "=" & R.Fields("Price").Value)
                R.MoveNext()
            Loop
            ' The single price of 60 is stored as the quantity-1 row beside the two quantity
            ' prices: 1=60, 5=275, 10=500.
            Assert.Equal({"1=60", "5=275", "10=500"}, Prices.ToArray)
            ' Read back by the edit dialog: the single price above, the quantities in its grid.
            Dim Seen As String = ""
            ' This reply closes the dialog without pressing OK, so reading the item back saves
            ' nothing.
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        Seen = F.EnName.Text & ";" & F.EnPrice.Value & ";" & F.GRPrices.Splits(0).Rows.Count & ";" & F.RBSession.Checked & ";" & F.EnDuration.Value & ";" & F.EnFee.Value & ";" & F.RBYes.Checked & ";" & F.RBUnique.Checked & ";" & F.EnSalesTax.Text
                                        F.Close()
                                    End Sub))
            M.PBEditItem.PerformClick()
            ' Expected fields, in order: 60 as the single price, and 2 rows in the price grid
            ' because the quantity-1 price is not among them. RBSession is checked although the
            ' add step never picked a type. Then come the duration, the fee, the Yes and Unique
            ' choices and the tax text.
            Assert.Equal("Personal Training;60;2;True;45;25;True;True;0.05", Seen)
        End Using
    End Sub

    ' A new item's price removed before saving: the price added next takes an id of its own; the class sizes are
    ' not read for it.
    <Fact>
    Public Sub PriceAddedAfterOneIsRemovedIsSavedWithTheRest()
        Using H As New Harness
            Dim M As FmMain = ProductsPage(H)
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        F.EnName.Text = "Pilates" : F.EnPrice.Value = 40 : F.EnDuration.Value = 60
                                        F.EnMax.Text = "" ' a class's size box, emptied, is not read for a session
                                        ' Three price replies: the first two clicks take 5=190 and
                                        ' 10=350, and the third click, after the removal, takes
                                        ' 20=650.
                                        H.Reply(Price(5, 190), Price(10, 350), Price(20, 650))
                                        F.PBAddPrice.PerformClick() : F.PBAddPrice.PerformClick()
                                        ' Row 0 of the price grid is the price removed before
                                        ' saving.
                                        F.GRPrices.Row = 0
                                        F.PBRemovePrice.PerformClick()
                                        F.PBAddPrice.PerformClick()
                                        ' If saving is refused, the harness answers the message
                                        ' box with OK and the dialog stays open. The Finally then
                                        ' closes it, so PBAddItem's click can return and the
                                        ' assertion shows what was stored.
                                        Try
                                            F.PBOk.PerformClick()
                                        Finally
                                            If F.Visible Then F.Close()
                                        End Try
                                    End Sub))
            M.PBAddItem.PerformClick()
            Dim R As New CADORecordset, Prices As New List(Of String)
            R.Open("Select PriceId, Quantity, Price from ItemPrices where ItemId = 1 order by Quantity", DB)
            Do Until R.EOF
                Prices.Add(R.Fields("PriceId").Value & ":" & R.Fields("Quantity").Value & "=" & R.Fields("Price").Value)
                R.MoveNext()
            Loop
            ' The base price keeps PriceId 0 and the 10 keeps 2. The 20, added after the removal,
            ' gets 3 rather than an id held by another row. No row for quantity 5 remains.
            Assert.Equal({"0:1=40", "2:10=350", "3:20=650"}, Prices.ToArray)
        End Using
    End Sub

    ' Adds a session through PBAddItem (a zero price confirmed).
    Private Shared Sub AddItem(ByVal H As Harness, ByVal M As FmMain, ByVal Name As String, Optional ByVal Menu As Boolean = False)
        H.Reply(Dlg(Of FmItems)(Sub(F)
                                    F.EnName.Text = Name : F.EnDuration.Value = 30
                                    ' Queued inside the dialog's reply, so it is next in line when
                                    ' PBOk opens the zero-price question; no price is typed here,
                                    ' and this Yes answers that question.
                                    H.Reply(MsgBoxResult.Yes)
                                    F.PBOk.PerformClick()
                                End Sub))
        ' Menu picks the menu button ABAddItems instead of PBAddItem; the same queued reply
        ' answers the dialog that either button opens.
        If Menu Then M.ABAddItems.PerformClick() Else M.PBAddItem.PerformClick()
    End Sub

    <Fact>
    Public Sub ItemInUseIsNotDeletedOthersAre()
        Using H As New Harness
            Dim M As FmMain = ProductsPage(H)
            AddItem(H, M, "Bought")
            AddItem(H, M, "Spare")
            ' Inserted straight into the table: a purchase of ItemId 1, the first item added
            ' ("Bought"), which puts that item in use.
            DC.Execute("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, Quantity, Price) values (1, 1, 1, 0, 1, 10)")
            M.GRItems.Row = 0
            M.PBDeleteItem.PerformClick()
            ' The refusal comes as a message box, which the harness answers with OK because
            ' nothing is queued.
            Assert.Equal("The product may not be deleted because it has been added to the Calendar or purchased.", H.Messages.Last)
            M.GRItems.Row = 1
            M.PBDeleteItem.PerformClick()
            ' After the second delete, only "Bought" is left in the grid.
            Assert.Equal({"Bought|Session|No|$0.00|Yes"}, Grid(M))
            ' The Items table agrees: it holds exactly one row, "Bought".
            Dim R As New CADORecordset
            R.Open("Select Name from Items", DB)
            Assert.Equal("Bought", R.Fields("Name").Value)
            R.MoveNext()
            Assert.True(R.EOF)
        End Using
    End Sub

    <Fact>
    Public Sub DeactivatedItemIsGoneFromThePurchaseList()
        Using H As New Harness
            Dim M As FmMain = ProductsPage(H)
            AddItem(H, M, "Kept")
            ' Retired is added through the menu button, so both ways of adding an item are used in
            ' this test.
            AddItem(H, M, "Retired", True)
            ' Row 1 is Retired; the double click below opens it for editing.
            M.GRItems.Row = 1
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        ' Queued before the box is ticked, so the first
                                        ' confirmation that follows gets Yes. Any later message
                                        ' box finds the queue empty and is answered with OK.
                                        H.Reply(MsgBoxResult.Yes)
                                        F.CBDeactivate.Checked = True
                                        F.PBOk.PerformClick()
                                    End Sub))
            ' OnDoubleClick is invoked by reflection, as Steps.DoubleClick does; the grid's double
            ' click opens the FmItems reply above.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(M.GRItems, {EventArgs.Empty})
            ' Retired stays in the grid, and its last column now reads No.
            Assert.Equal({"Kept|Session|No|$0.00|Yes", "Retired|Session|No|$0.00|No"}, Grid(M))
            Dim Listed As String() = Nothing
            ' FmPurchase is opened directly with ShowDialog; its reply copies the item list and
            ' closes the dialog.
            H.Reply(Dlg(Of FmPurchase)(Sub(F)
                                           Listed = F.CmItems.Items.Cast(Of Object).Select(Function(I) I.ToString).ToArray
                                           F.Close()
                                       End Sub))
            Call New FmPurchase().ShowDialog()
            ' Only the active item is offered, shown as "Kept (1 Session)".
            Assert.Equal({"Kept (1 Session)"}, Listed)
        End Using
    End Sub

    ' A class's own schedule through FmItems: added, edited and removed through the schedule dialog; its sizes, typed
    ' into their boxes, are saved as typed.
    <Fact>
    Public Sub ClassScheduleIsAddedEditedAndRemoved()
        Using H As New Harness
            SetReg("SchedulePrompt", "False")
            Dim M As FmMain = ProductsPage(H)
            Dim Shown As New List(Of String)
            ' Book is a schedule reply that is built once and queued later from inside FmItems:
            ' tomorrow at 10:00, the first staff member, 45 minutes.
            Dim Book = Dlg(Of FmSchedule)(Sub(S)
                                              S.CmDate.Value = Today.AddDays(1) : S.CmTime.Value = Today.AddHours(10)
                                              S.CmStaff.SelectedIndex = 0 : S.EnDuration.Value = 45
                                              S.PBOk.PerformClick()
                                          End Sub)
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        F.RBClass.Checked = True : F.EnName.Text = "Spin" : F.EnPrice.Value = 12
                                        ' The sizes are typed as text into EnMin and EnMax, and
                                        ' the database is expected to hold them as typed, 2 and 8.
                                        F.EnDuration.Value = 60 : F.EnMin.Text = "2" : F.EnMax.Text = "8"
                                        H.Reply(Book)
                                        F.PBAddSchedule.PerformClick()
                                        ' Column 3 of the new schedule row: starting at 10:00 for
                                        ' 45 minutes, it shows "10:45 AM".
                                        Shown.Add(F.GRClasses.Columns(3).Value)
                                        F.PBOk.PerformClick()
                                    End Sub))
            M.PBAddItem.PerformClick()
            ' Saving the class puts its one schedule among the main window's appointments.
            Assert.Equal(1, M.DInfo.Appointments.Count)
            Assert.Equal("2-8", Value("Select MinSize from Items") & "-" & Value("Select MaxSize from Items"))
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        ' When the item is opened again, the saved class has one
                                        ' schedule row.
                                        Shown.Add(F.GRClasses.Splits(0).Rows.Count)
                                        F.EnMax.Text = "12"
                                        H.Reply(Dlg(Of FmSchedule)(Sub(S)
                                                                       S.EnDuration.Value = 30
                                                                       S.PBOk.PerformClick()
                                                                   End Sub))
                                        ' The edit keeps the start and sets 30 minutes, so column
                                        ' 3 then shows "10:30 AM".
                                        F.PBEditSchedule.PerformClick()
                                        Shown.Add(F.GRClasses.Columns(3).Value)
                                        ' Yes answers the removal's confirmation, and no rows are
                                        ' left.
                                        H.Reply(MsgBoxResult.Yes)
                                        F.PBRemoveSchedule.PerformClick()
                                        Shown.Add(F.GRClasses.Splits(0).Rows.Count)
                                        F.PBOk.PerformClick()
                                    End Sub))
            M.PBEditItem.PerformClick()
            ' Shown holds, in order: column 3 after adding, the row count on reopening, column 3
            ' after the edit, and the row count after the removal.
            Assert.Equal({"10:45 AM", "1", "10:30 AM", "0"}, Shown.ToArray)
            Assert.Equal("2-12", Value("Select MinSize from Items") & "-" & Value("Select MaxSize from Items"))
            ' Removing the schedule also clears it from the appointments and from the Appointments
            ' table.
            Assert.Equal(0, M.DInfo.Appointments.Count)
            Dim R As New CADORecordset
            R.Open("Select Subject from Appointments", DB)
            Assert.True(R.EOF)
        End Using
    End Sub

    ' A class whose only date is more than a month ahead is not found for editing, and the item says so.
    <Fact>
    Public Sub ClassScheduleBeyondTheNextMonthIsNotOpened()
        Using H As New Harness
            SetReg("SchedulePrompt", "False")
            Dim M As FmMain = ProductsPage(H)
            Dim Listed As Integer
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        F.RBClass.Checked = True : F.EnName.Text = "Spin" : F.EnPrice.Value = 12
                                        F.EnDuration.Value = 60 : F.EnMin.Value = 2 : F.EnMax.Value = 8
                                        H.Reply(Dlg(Of FmSchedule)(Sub(S)
                                                                       ' Today.AddMonths(2) puts the class's only date past
                                                                       ' the next month.
                                                                       S.CmDate.Value = Today.AddMonths(2) : S.CmTime.Value = Today.AddHours(10)
                                                                       S.CmStaff.SelectedIndex = 0 : S.EnDuration.Value = 45
                                                                       S.PBOk.PerformClick()
                                                                   End Sub))
                                        F.PBAddSchedule.PerformClick()
                                        ' The grid still lists the class, so the refusal below
                                        ' does not come from an empty grid.
                                        Listed = F.GRClasses.Splits(0).Rows.Count
                                        ' The Finally closes FmItems whether or not the edit is
                                        ' refused, so PBAddItem's click returns; nothing is saved,
                                        ' because OK is never pressed.
                                        Try
                                            F.PBEditSchedule.PerformClick()
                                        Finally
                                            F.Close()
                                        End Try
                                    End Sub))
            M.PBAddItem.PerformClick()
            Assert.Equal(1, Listed)
            ' Each modal window is logged in turn: the two forms by their type names, then the
            ' refusal's text; no further dialog opens after it.
            Assert.Equal({"FmItems", "FmSchedule", "Unable to find Class."}, H.Messages.ToArray)
        End Using
    End Sub

    ' Nothing selected; a name taken; quantity 1 or a quantity twice; renaming, or removing a price, once purchased.
    <Fact>
    Public Sub RefusalsOfThePageAndTheDialogs()
        Using H As New Harness
            Dim M As FmMain = ProductsPage(H)
            ' With the grid empty, both buttons refuse with a message box, which is answered OK
            ' because the queue is empty.
            M.PBEditItem.PerformClick()
            M.PBDeleteItem.PerformClick()
            AddItem(H, M, "Kept")
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        ' KEPT differs from the existing Kept only in case, yet
                                        ' saving is refused for the name.
                                        F.EnName.Text = "KEPT" : F.EnDuration.Value = 30
                                        ' The explicit OK answers the quantity-1 refusal. Without
                                        ' it, that message box would take the next Price reply: a
                                        ' box given an action closes with OK and the action is
                                        ' lost. The refusal of the duplicate 3 finds the queue
                                        ' empty.
                                        H.Reply(Price(1, 5), MsgBoxResult.OK, Price(3, 12), Price(3, 10))
                                        F.PBAddPrice.PerformClick() : F.PBAddPrice.PerformClick() : F.PBAddPrice.PerformClick()
                                        ' OK is refused because of the name, so the dialog is
                                        ' closed by hand.
                                        F.PBOk.PerformClick()
                                        F.Close()
                                    End Sub))
            M.PBAddItem.PerformClick()
            ' A price row (PriceId 1, quantity 4) and a purchase that uses it are inserted
            ' directly, so Kept now counts as purchased.
            DC.Execute("Insert into ItemPrices (ItemId, PriceId, Quantity, Price) values (1, 1, 4, 20)")
            DC.Execute("Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, Quantity, Price) values (1, 1, 1, 1, 1, 20)")
            H.Reply(Dlg(Of FmItems)(Sub(F)
                                        ' The price removal is refused because the price is on an
                                        ' invoice. Pressing OK then brings the zero-price question
                                        ' and the refusal to rename.
                                        F.PBRemovePrice.PerformClick()
                                        F.EnName.Text = "Renamed"
                                        F.PBOk.PerformClick()
                                        F.Close()
                                    End Sub))
            M.PBEditItem.PerformClick()
            Assert.Equal({"A product must be selected to edit.", "A product must be selected to delete.",
                          "FmItems", "Are you sure you want this session/item to be priced at zero?",
                          "FmItems", "FmAddPrice", "Unable to add price information. Only multiple quantities may be entered. Please specify the price for a one in the box above.",
                          "FmAddPrice", "FmAddPrice", "Unable to add price information. This quantity already exists, please edit.",
                          "An item with this name already exists.  Please choose a new name.",
                          "FmItems", "This quantity can not be removed because it is used on an invoice.", "Are you sure you want this session/item to be priced at zero?",
                          "The name may not be changed because it has been added to the Calendar or purchased."}, H.Messages.ToArray)
            ' Neither dialog saved anything: the grid still shows Kept alone.
            Assert.Equal({"Kept|Session|No|$0.00|Yes"}, Grid(M))
        End Using
    End Sub
End Class
