' Lets the user create or edit one sellable entry, which is a session, a class or a plain item,
' held in the public Item field; Nothing there means a new entry. On load the form copies Item
' into the controls and reads its quantity prices from ItemPrices: the quantity-1 price goes into
' EnPrice and every other quantity becomes a row of GridData. For classes, RefreshClasses also
' lists the future scheduled appointments in GRClasses. The price buttons change only GridData in
' memory. Save runs Valid, writes Item, and then replaces all of the item's ItemPrices rows with
' EnPrice plus the grid rows. The schedule buttons act on calendar appointments through
' FMain.DInfo and then rebuild the class list.
Imports C1.Win.C1TrueDBGrid
Imports Infragistics.Win.UltraWinSchedule

Public Class FmItems

    ''' <summary>
    ''' Must be assigned before the form loads for Load to fill the controls in edit mode. When it
    ''' is Nothing, Save puts the result of Items.AddItem here, so any later Save updates that same
    ''' record.
    ''' </summary>
    Public Item As CItem = Nothing
    ''' <summary>
    ''' GridData backs GRPrices with the columns Quantity, Units, Price (rounded currency text for
    ''' display), Price2 (the raw number that Save writes) and PriceId. ClassesGridData backs
    ''' GRClasses.
    ''' </summary>
    Dim GridData As New DataTable, ClassesGridData As New DataTable
    ''' <summary>
    ''' Stays True until the end of Load, so checking CBDeactivate from the saved VisibleFlag does
    ''' not raise the deactivation prompt.
    ''' </summary>
    Dim StartFlag As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub RBSession_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBSession.CheckedChanged
        ' CheckedChanged fires both on the button being cleared and on the one being checked, so
        ' only the newly checked type's handler lays out the form.
        If Not RBSession.Checked Then Exit Sub

        GAttendance.Visible = True
        GClass.Visible = False

        ' Stacks the controls below the add-price button with 4-pixel gaps and sizes the form to
        ' end 37 pixels below the OK button.
        CBDeactivate.Top = PBAddPrice.Top + PBAddPrice.Height + 4
        PBOk.Top = CBDeactivate.Top + CBDeactivate.Height + 4
        PBCancel.Top = PBOk.Top
        PBHelp.Top = PBCancel.Top
        Me.Height = PBOk.Top + PBOk.Height + 37

        LFee.Visible = True
        EnFee.Visible = True
        LDuration.Visible = True
        EnDuration.Visible = True
        LDuration2.Visible = True
        LColor.Visible = True
        CmColor.Visible = True

        LPrice.Text = "Price for a single session:"

        EnName.Focus()
    End Sub

    ''' <summary>
    ''' Plain items hide the fee, duration, color and attendance controls; Save writes a zero fee
    ''' and a zero duration for them.
    ''' </summary>
    Private Sub RBItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBItem.CheckedChanged
        If Not RBItem.Checked Then Exit Sub

        GClass.Visible = False

        CBDeactivate.Top = PBAddPrice.Top + PBAddPrice.Height + 4
        PBOk.Top = CBDeactivate.Top + CBDeactivate.Height + 4
        PBCancel.Top = PBOk.Top
        PBHelp.Top = PBCancel.Top
        Me.Height = PBOk.Top + PBOk.Height + 37

        GAttendance.Visible = False

        LFee.Visible = False
        EnFee.Visible = False
        LDuration.Visible = False
        EnDuration.Visible = False
        LDuration2.Visible = False
        LColor.Visible = False
        CmColor.Visible = False

        LPrice.Text = "Price for a single item:"

        EnName.Focus()
    End Sub

    Private Sub RBClass_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBClass.CheckedChanged
        If Not RBClass.Checked Then Exit Sub

        GClass.Visible = True
        ' Classes anchor the checkbox below the GClass panel rather than PBAddPrice, so the form
        ' grows to make room for the class schedule.
        CBDeactivate.Top = GClass.Top + GClass.Height + 4
        PBOk.Top = CBDeactivate.Top + CBDeactivate.Height + 4
        PBCancel.Top = PBOk.Top
        PBHelp.Top = PBCancel.Top
        Me.Height = PBOk.Top + PBOk.Height + 37

        GAttendance.Visible = True

        LFee.Visible = True
        EnFee.Visible = True
        LDuration.Visible = True
        EnDuration.Visible = True
        LDuration2.Visible = True
        LColor.Visible = True
        CmColor.Visible = True

        LPrice.Text = "Price for a single class:"

        EnName.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the GridData schema and binds it to GRPrices, so it must run before any price row
    ''' is added. Load calls it once.
    ''' </summary>
    Private Sub FormatGridData()

        GridData.Clear()
        GridData.Columns.Clear()
        GridData.Columns.Add("Quantity")
        GridData.Columns.Add("Units")
        GridData.Columns.Add("Price")
        GridData.Columns.Add("Price2")
        GridData.Columns.Add("PriceId")

        GRPrices.DataSource = GridData

        ' Each visible column gets 30% of the current grid width, and the grid then shrinks to fit
        ' them. For example, a 300-pixel grid gets three 90-pixel columns and a width of 270 plus
        ' the record selector plus 8.
        GRPrices.Splits(0).DisplayColumns(0).Width = CInt(GRPrices.Width * 0.3)
        GRPrices.Splits(0).DisplayColumns(1).Width = CInt(GRPrices.Width * 0.3)
        GRPrices.Splits(0).DisplayColumns(2).Width = CInt(GRPrices.Width * 0.3)
        GRPrices.Width = CInt(GRPrices.Width * 0.9 + GRPrices.RecordSelectorWidth + 8)

        ' Price2 and PriceId stay in the data for Save and the edit code but are not shown.
        GRPrices.Splits(0).DisplayColumns(3).Visible = False
        GRPrices.Splits(0).DisplayColumns(4).Visible = False
    End Sub

    Private Sub FmItems_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Rs As New CADORecordset, SQL As String, NewRow As DataRow, CC As CColors

        FormatGridData()
        If Not Item Is Nothing Then
            EnName.Text = Item.Name
            EnFee.Text = Item.CancelFee
            EnDuration.Value = Item.Duration
            CmColor.Value = Item.CalendarColor

            ' Setting Checked fires the matching type handler, which lays out the form. Any code
            ' other than S or C loads as a plain item.
            If Item.ItemCode = "S" Then
                RBSession.Checked = True
            ElseIf Item.ItemCode = "C" Then
                RBClass.Checked = True
                ' Needs Item, which is already set here; RefreshClasses returns an empty list when
                ' Item is Nothing.
                RefreshClasses()
            Else
                RBItem.Checked = True
            End If

            ' Codes match Save: Y, N, and anything else shown as automatic.
            If Item.AttendanceCode = "Y" Then
                RBYes.Checked = True
            ElseIf Item.AttendanceCode = "N" Then
                RBNo.Checked = True
            Else
                RBAutomatic.Checked = True
            End If

            EnSalesTax.Text = Item.SalesTax.ToString

            EnMax.Value = CInt(Item.MaxSize)
            EnMin.Value = CInt(Item.MinSize)

            ' Save writes "C" for a unique rate, and Load shows any code other than D or N as
            ' unique. If RBUnique was checked before this step, choosing another button here
            ' clears the tax text filled in above.
            If Item.SalesTaxType = "D" Then
                RBDefault.Checked = True
            ElseIf Item.SalesTaxType = "N" Then
                RBNone.Checked = True
            Else
                RBUnique.Checked = True
            End If

            SQL = "Select PriceId, Quantity, Price from ItemPrices where ItemId = " & Item.ItemId.ToString
            Rs.Open(SQL, DB)

            ' Now build the list members for the quantity & price list
            Do While Not Rs.EOF
                ' The quantity-1 price is edited in EnPrice rather than the grid, which is why
                ' Save re-inserts it separately with PriceId 0.
                If Rs.Fields("Quantity").Value = 1 Then
                    EnPrice.Value = Rs.Fields("Price").Value
                Else
                    NewRow = GridData.NewRow
                    NewRow("Quantity") = Rs.Fields("Quantity").Value
                    ' For example, a stored 9.999 is shown as the currency text for 10, while
                    ' Price2 keeps 9.999 for Save to write back.
                    NewRow("Price") = Format(Math.Round(Rs.Fields("Price").Value, 2), "currency")
                    NewRow("Price2") = Rs.Fields("Price").Value
                    ' The type radio button was set above, so the units label matches the item's
                    ' type.
                    If RBClass.Checked Then
                        NewRow("Units") = "Classes"
                    ElseIf RBSession.Checked Then
                        NewRow("Units") = "Sessions"
                    Else
                        NewRow("Units") = "Items"
                    End If
                    NewRow("PriceId") = Rs.Fields("PriceId").Value
                    GridData.Rows.Add(NewRow)
                End If

                Rs.MoveNext()
            Loop
            Rs.Close()

            ' StartFlag is still True here, so checking the box does not prompt.
            If Not Item.VisibleFlag Then
                CBDeactivate.Checked = True
            End If
        Else
            ' Adding a new item, find out what colors are already in use
            CC = New CColors
            CmColor.Value = CC.GetNextColor
        End If
        ' Returns at once unless the session button is checked, because of the guard at the top of
        ' that handler.
        Call RBSession_CheckedChanged(Me, Nothing)
        ' From here on, checking CBDeactivate asks for confirmation.
        StartFlag = False
    End Sub

    ''' <summary>
    ''' The tax text is editable only for a unique rate. Leaving that choice clears the text, and
    ''' Save then writes 0 for the other tax types.
    ''' </summary>
    Private Sub RBUnique_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBUnique.CheckedChanged
        If RBUnique.Checked Then
            EnSalesTax.Enabled = True
        Else
            EnSalesTax.Text = ""
            EnSalesTax.Enabled = False
        End If
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        ' When Save returns False because of a validation message or a blocked rename, the form
        ' stays open.
        If Save() Then Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False when validation fails or an in-use item is renamed. Item.Save() runs before
    ''' the price rows are written, because those rows are keyed on Item.ItemId.
    ''' </summary>
    Private Function Save() As Boolean

        Dim NameChange As Boolean = False, OldName As String = "", Rs As New CADORecordset, SQL As String, I As Integer

        ' Don't save the item if it fails to meet the validation criteria
        If Not Valid() Then Return False

        ' Create a new item
        If Item Is Nothing Then
            Item = Items.AddItem
        Else
            ' This comparison is case-sensitive while Valid compares names in upper case. So
            ' changing "Yoga" to "YOGA" passes the duplicate check but still counts as a rename
            ' here and is refused if the item is in use.
            If Item.Name <> EnName.Text Then
                ' Determine if this item is in use somewhere
                If Item.IsInUse Then
                    MsgBox("The name may not be changed because it has been added to the Calendar or purchased.", , Security.Title)
                    Return False
                End If
            End If
        End If

        ' Fill out information fields here
        Item.Name = EnName.Text
        ' Plain items keep the chosen color but get zero fee and duration.
        If RBItem.Checked Then
            Item.CancelFee = 0
            Item.CalendarColor = CmColor.Value
            Item.Duration = 0
        Else
            Item.CancelFee = EnFee.Value
            Item.CalendarColor = CmColor.Value
            Item.Duration = CLng(EnDuration.Value)
        End If
        Item.ItemCode = CStr(IIf(RBSession.Checked, "S", IIf(RBClass.Checked, "C", "I")))
        ' N, Y, or A for automatic; Load treats anything but Y and N as automatic.
        Item.AttendanceCode = CStr(IIf(RBNo.Checked, "N", IIf(RBYes.Checked, "Y", "A")))
        ' By this point Valid has already checked that a unique rate is numeric and below 1.
        If RBUnique.Checked Then
            Item.NotTaxable = False
            Item.SalesTax = CDbl(EnSalesTax.Text)
            Item.SalesTaxType = "C"
        ElseIf RBNone.Checked Then
            Item.NotTaxable = True
            Item.SalesTax = 0
            Item.SalesTaxType = "N"
        Else
            Item.NotTaxable = False
            Item.SalesTax = 0
            Item.SalesTaxType = "D"
        End If

        ' Classes take the text that Valid checked to be a number of at least 1; other types take
        ' the control's Value as it stands.
        Item.MaxSize = CShort(IIf(RBClass.Checked, EnMax.Text, EnMax.Value))
        Item.MinSize = CShort(IIf(RBClass.Checked, EnMin.Text, EnMin.Value))
        ' Save the visibility flag
        Item.VisibleFlag = Not CBDeactivate.Checked

        Item.Save()

        ' Handle the prices list; delete all of the entries out of ItemPrices
        ' and replace with what's currently in the GRPrices List box
        SQL = "Delete from ItemPrices where ItemId = " & Item.ItemId.ToString
        DC.Execute(SQL)

        ' Insert the explicitly entered price for a quantity of 1
        SQL = "Insert into ItemPrices (ItemId, PriceId, Quantity, Price) Values ("
        ' The single price always takes PriceId 0 and quantity 1; grid rows use PriceIds from 1
        ' upward (see PBAddPrice_Click).
        SQL = SQL & Item.ItemId.ToString & ", 0, 1, " & CDbl(EnPrice.Value).ToString & ")"
        DC.Execute(SQL)

        ' For each of the other quantities enter a value into the table
        For I = 1 To GridData.Rows.Count
            SQL = "Insert into ItemPrices (ItemId, PriceId, Quantity, Price) Values ("
            SQL = SQL & Item.ItemId.ToString & ", " & GridData.Rows(I - 1)("PriceId").ToString & ", "
            SQL = SQL & GridData.Rows(I - 1)("Quantity").ToString & ", "
            SQL = SQL & GridData.Rows(I - 1)("Price2").ToString & ")"
            DC.Execute(SQL)
        Next

        ' Now if the name of the item changed, update all of the entries with this
        ' itemid in the appointments table to show the new name
        If NameChange Then
            SQL = "Select Key, subject from Appointments where DataKey in ("
            SQL = SQL & "Select DataKey from AppointmentData where ItemId = " & Item.ItemId.ToString
            SQL = SQL & ") "

            Rs.Open(SQL, DB)

            If Rs.EOF Then Return True

            Do While Not Rs.EOF
                SQL = "Update Appointments Set Subject = '" & Replace(Replace(CStr(Rs.Fields("Subject").value), OldName, Item.Name), "'", "''") & "'"
                SQL = SQL & " where Key = " & Rs.Fields("Key").value.ToString
                DC.Execute(SQL)
                Rs.MoveNext()
            Loop

            MsgBox("You must restart " & Security.Title & " to see the name change in the calendar.", , Security.Title)
        End If

        Return True
    End Function

    Private Function Valid() As Boolean

        Dim NameChange As Boolean = False, CC As New CColors, Rs As New CADORecordset

        ' Strip the input of quotes
        EnName.Text = DeQuote(EnName.Text, False)

        If EnName.Text.Length = 0 Then
            MsgBox("A valid item name must be entered.", , Security.Title)
            Return False
        End If

        ' A new item, or a renamed one, may not take a name another item already has.
        If Item Is Nothing OrElse UCase(Item.Name) <> EnName.Text.ToUpper Then
            ' Both sides are upper-cased, so "yoga" is rejected when "Yoga" exists.
            Rs.Open("Select Name from Items where Ucase(Name) = '" & EnName.Text.ToUpper & "'", DB)

            If Not Rs.EOF Then
                MsgBox("An item with this name already exists.  Please choose a new name.", , Security.Title)
                Return False
            End If
        End If

        ' The checks run in order, and only the first failing one shows a message. A unique tax
        ' must be a number below 1, so 0.0725 passes and 7.25 is rejected.
        If RBUnique.Checked AndAlso Not IsNumber(EnSalesTax.Text) Then
            MsgBox("A valid sales tax must be entered.", , Security.Title)
            Return False
        ElseIf RBUnique.Checked AndAlso CDbl(EnSalesTax.Text) >= 1 Then
            MsgBox("A valid sales tax must be entered between 0 and 1.", , Security.Title)
            Return False
        ElseIf (RBClass.Checked Or RBSession.Checked) AndAlso Not (IsNumber(EnDuration.Text) AndAlso EnDuration.Value >= 1) Then
            MsgBox("A valid duration greater than 0 must be specified.", , Security.Title)
            Return False
        ElseIf RBClass.Checked AndAlso Not IsNumber(EnDuration.Text) Then
            MsgBox("A valid duration must be specified.", , Security.Title)
            Return False
        ElseIf RBClass.Checked AndAlso Not IsNumber(EnMax.Text) Then
            MsgBox("A valid class maximum must be specified.", , Security.Title)
            Return False
        ElseIf RBClass.Checked AndAlso CLng(EnMax.Text) < 1 Then
            MsgBox("A valid class maximum must be specified.", , Security.Title)
            Return False
        ElseIf RBClass.Checked AndAlso Not IsNumber(EnMin.Text) Then
            MsgBox("A valid class minimum must be specified.", , Security.Title)
            Return False
        ElseIf RBClass.Checked AndAlso CLng(EnMin.Text) < 1 Then
            MsgBox("A valid class minimum must be specified.", , Security.Title)
            Return False
        ElseIf Not RBItem.Checked _
            AndAlso ((Item Is Nothing AndAlso CC.IsColorInUse(CmColor.Value, -1, "I")) _
            OrElse (Not Item Is Nothing AndAlso CC.IsColorInUse(CmColor.Value, Item.ItemId, "I"))) _
            AndAlso MsgBox("Calendar color is already in use. To keep color select Yes, to choose a new color select No.", _
            MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
            ' AndAlso ensures the question is asked only when the color is in use, passing -1 for
            ' a new item so that no item is excluded. Answering Yes lets the check fall through to
            ' the zero-price test.
            Return False
        ElseIf Not RBClass.Checked And EnPrice.Value = 0 _
            AndAlso MsgBox("Are you sure you want this session/item to be priced at zero?", _
            MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
            ' Classes skip this question. Answering Yes, or having a price other than zero,
            ' reaches Return True.
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Adds a quantity price to GridData only; nothing reaches the database until Save. A dialog
    ''' result of Sessions 0 or less adds nothing.
    ''' </summary>
    Private Sub PBAddPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddPrice.Click

        Dim AddPrice As New FmAddPrice, I As Integer, NewPriceId As Int16, NewRow As DataRow

        ' Uses the same C/S/I codes that Save writes.
        AddPrice.ItemType = CStr(IIf(RBClass.Checked, "C", IIf(RBSession.Checked, "S", "I")))

        AddPrice.ShowDialog()
        AddPrice.Dispose()

        If AddPrice.Sessions > 0 Then
            ' Quantities must be unique in the grid, because the edit and remove code locate rows
            ' by quantity.
            For I = 0 To GridData.Rows.Count - 1
                If GridData.Rows(I)("Quantity") = AddPrice.Sessions Then
                    MsgBox("Unable to add price information. This quantity already exists, please edit.")
                    Exit Sub
                End If
            Next

            ' Quantity 1 belongs to EnPrice and PriceId 0, so the grid holds only larger
            ' quantities.
            If AddPrice.Sessions = 1 Then
                MsgBox("Unable to add price information. Only multiple quantities may be entered. Please specify the price for a one in the box above.")
                Exit Sub
            Else
                ' Add new price with the next available PriceId, one above the highest in the grid
                ' (PriceId 0 is the single price), so a removed row's id is not given out twice.
                If Item Is Nothing And GridData.Rows.Count = 0 Then
                    NewPriceId = CShort(GridData.Rows.Count + 1)
                ElseIf GridData.Rows.Count = 0 Then
                    NewPriceId = 1
                Else
                    ' Takes the highest PriceId plus one in any row order. For example, rows with
                    ' ids 3 and 1 give 1 → 4 on the first row and leave it at 4 on the second.
                    NewPriceId = 1

                    For I = 0 To GridData.Rows.Count - 1
                        If GridData.Rows(I)("PriceId") >= NewPriceId Then
                            NewPriceId = CShort(GridData.Rows(I)("PriceId") + 1)
                        End If
                    Next
                End If

                NewRow = GridData.NewRow
                NewRow("Quantity") = AddPrice.Sessions
                NewRow("Price") = Format(Math.Round(AddPrice.Price, 2), "currency")
                NewRow("Price2") = AddPrice.Price
                If RBClass.Checked Then
                    NewRow("Units") = "Classes"
                ElseIf RBSession.Checked Then
                    NewRow("Units") = "Sessions"
                Else
                    NewRow("Units") = "Items"
                End If
                NewRow("PriceId") = NewPriceId
                GridData.Rows.Add(NewRow)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pre-fills the add-price dialog from the selected row and writes the result back through the
    ''' bound grid columns.
    ''' </summary>
    Private Sub PBEditPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditPrice.Click

        Dim EditPrice As New FmAddPrice, QuantityChanged As Boolean
        Dim I As Integer

        If GRPrices.Row = -1 Or GRPrices.Splits(0).Rows.Count = 0 Then
            MsgBox("A price row must be selected in order to edit.", , Security.Title)
        Else
            ' If the price quantity is 1 then show the error messages
            ' If the quantity is greater than 1 then modify the quantity price
            EditPrice.Sessions = CShort(GRPrices.Columns("Quantity").Value)
            ' Reads the rounded display text, not Price2. A stored 9.999 therefore opens as 10 and
            ' is saved as 10 unless changed.
            EditPrice.Price = CDbl(GRPrices.Columns("Price").Value)
            EditPrice.ItemType = CStr(IIf(RBClass.Checked, "C", IIf(RBSession.Checked, "S", "I")))
            EditPrice.ShowDialog()
            EditPrice.Dispose()

            ' If we are editing a new item, we may change the Quantity, otherwise,
            ' they must remove the price and re-add it.
            QuantityChanged = (EditPrice.Sessions > 0 And EditPrice.Sessions <> GRPrices.Columns("Quantity").Value And (Not Item Is Nothing))
            If QuantityChanged Then
                MsgBox("The quantity can not be changed.  Remove the item and add it with the correct quantity.", , Security.Title)
            Else
                If EditPrice.Sessions > 0 Then
                    For I = 0 To GridData.Rows.Count - 1
                        ' Any row makes quantity 1 fail. Another quantity fails only when a
                        ' different row already has it; for example, with rows 5 and 10, changing
                        ' 5 to 10 is refused while keeping 5 is allowed.
                        If EditPrice.Sessions = 1 Or (GridData.Rows(I)("Quantity") = EditPrice.Sessions _
                            And GridData.Rows(I)("Quantity") <> GRPrices.Columns("Quantity").Value) Then
                            MsgBox("Unable to edit price information. A quantity of this amount already exists.")
                            Exit Sub
                        End If
                    Next

                    ' PriceId is left as it was, so Save re-inserts the row under the same id.
                    GRPrices.Columns("Quantity").Value = EditPrice.Sessions
                    GRPrices.Columns("Price").Value = Format(Math.Round(EditPrice.Price, 2), "currency")
                    GRPrices.Columns("Price2").Value = EditPrice.Price
                    If RBClass.Checked Then
                        GRPrices.Columns("Units").Value = "Classes"
                    ElseIf RBSession.Checked Then
                        GRPrices.Columns("Units").Value = "Sessions"
                    Else
                        GRPrices.Columns("Units").Value = "Items"
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub GRPrices_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRPrices.DoubleClick
        ' Double-clicking a row opens the same edit path.
        PBEditPrice_Click(Me, Nothing)
    End Sub

    Private Sub PBRemovePrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemovePrice.Click

        Dim Rs As New CADORecordset, SQL As String

        If GRPrices.Row = -1 Or GRPrices.Splits(0).Rows.Count = 0 Then
            MsgBox("A price row must be selected in order to remove it.", , Security.Title)
        Else
            ' For saved items, a price whose PriceId appears in Purchases cannot be removed, which
            ' is why new PriceIds are never reused.
            If Not Item Is Nothing Then
                SQL = "Select PriceId from Purchases where ItemId = " & Item.ItemId.ToString
                SQL = SQL & " and PriceId = " & GRPrices.Columns("PriceId").Value.ToString
                Rs.Open(SQL, DB)

                If Not Rs.EOF Then
                    MsgBox("This quantity can not be removed because it is used on an invoice.", , Security.Title)
                    Exit Sub
                End If

                Rs.Close()
            End If

            Dim I As Integer
            ' Quantities are unique in the grid, so matching on quantity finds the selected row.
            ' The removal takes effect in ItemPrices only when Save runs.
            For I = 0 To GridData.Rows.Count - 1
                If GridData.Rows(I)("Quantity") = GRPrices.Columns("Quantity").Value Then
                    GridData.Rows(I).Delete()
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists the future, non-variance appointments of this item. One ItemId query runs per calendar
    ''' appointment, comparing against Item.ItemId.
    ''' </summary>
    Private Sub RefreshClasses()

        Dim rs As New CADORecordset, cit As Integer, DR As DataRow
        Dim ClassCurr As CAppointment

        ' Build the ClassesGridData structure if it has not been built
        If ClassesGridData.Columns.Count = 0 Then
            ClassesGridData.Columns.Add("DataKey")
            ClassesGridData.Columns.Add("Staff")
            ClassesGridData.Columns.Add("Start Time")
            ClassesGridData.Columns.Add("End Time")
            ClassesGridData.Columns.Add("Day of Week")
        Else
            ClassesGridData.Rows.Clear()
        End If

        If Item Is Nothing Then Exit Sub

        For Each appt As Appointment In FMain.DInfo.Appointments

            rs.Open("Select ItemId from AppointmentData where DataKey = '" & appt.DataKey.ToString & "'", DB)

            If Not rs.EOF AndAlso rs.Fields("ItemId").value = Item.ItemId Then
                ClassCurr = New CAppointment(appt, DialogStatus.UNKNOWN)

                If ClassCurr.ItemId = Item.ItemId And ClassCurr.HasDateInFuture And Not ClassCurr.IsVariance Then
                    DR = ClassesGridData.NewRow
                    DR("DataKey") = ClassCurr.DataKey

                    ' When an appointment's DataKey repeats, the number of rows already added for
                    ' that key picks the staff member. For example, two entries with key K show
                    ' staff 0 and then staff 1.
                    If ClassCurr.StaffCount > 1 Then
                        cit = 0

                        For Each cr As DataRow In ClassesGridData.Rows
                            If cr("DataKey") = ClassCurr.DataKey Then
                                cit = cit + 1
                            End If
                        Next

                        DR("Staff") = ClassCurr.Staffs.GetStaffbyOrd(cit).Name
                    Else
                        DR("Staff") = ClassCurr.Staffs.GetStaffbyOrd(0).Name
                    End If

                    ' Times use 12-hour "hh:mm tt" text, and the day column comes from the
                    ' recurrence description.
                    DR("Start Time") = Format(ClassCurr.StartDateTime, "hh:mm tt")
                    DR("End Time") = Format(ClassCurr.EndDateTime, "hh:mm tt")
                    DR("Day of Week") = ClassCurr.GetRecurrenceText(ClassCurr.Recurrence)

                    ClassesGridData.Rows.Add(DR)
                End If
            End If

            rs.Close()
        Next

        ' On the first call the grid is bound and sized, with DataKey hidden; the edit and remove
        ' buttons read it as column 0. Later calls only rebind.
        If GRClasses.DataSource Is Nothing Then
            GRClasses.SetDataBinding(ClassesGridData, "", False)
            GRClasses.ColumnHeaders = True
            GRClasses.Splits(0).DisplayColumns(0).Visible = False
            GRClasses.Splits(0).DisplayColumns(1).Width = 80
            GRClasses.Splits(0).DisplayColumns(2).Width = 60
            GRClasses.Splits(0).DisplayColumns(3).Width = 60
            GRClasses.Splits(0).DisplayColumns(4).Width = 750
        Else
            GRClasses.Rebind(True)
        End If

    End Sub

    Private Sub PBAddSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddSchedule.Click

        ' Saving first means a new item has a record before it is scheduled. Later saves then
        ' update the same Item, and Valid's duplicate check passes because the name is unchanged.
        If Save() Then
            Dim dt As DateTime = DateTime.Now.Date
            ' Opens the appointment dialog for today at midnight, ending after the duration in
            ' minutes; for example, 60 gives 00:00 to 01:00. The class list is refreshed even if
            ' Save failed.
            FMain.DInfo.DisplayAppointmentDialog(dt, dt.AddMinutes(CDbl(EnDuration.Value)), False)
        End If

        RefreshClasses()
    End Sub

    Private Sub PBEditSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditSchedule.Click

        If GRClasses.Row = -1 Or GRClasses.Splits(0).Rows.Count = 0 Then
            MsgBox("A class must be selected in order to edit it.", , Security.Title)
            Exit Sub
        End If

        For Each appt As Appointment In FMain.DInfo.Appointments
            If appt.DataKey = GRClasses.Columns(0).Value Then

                ' Searches the owner's appointments from now to one month ahead for the first
                ' occurrence with the selected DataKey that is not a variance. The first one found
                ' is the one edited.
                Dim apptcol As AppointmentsSubsetCollection = FMain.DInfo.GetAppointmentsInRange(DateTime.Now, DateTime.Now.AddMonths(1).Date, appt.Owner)

                Dim x As Integer = 0
                If apptcol.Count = 0 Then
                    MsgBox("Unable to find Class.", , Security.Title)
                    Exit Sub
                End If
                ' Checks index 0 first. For example, with a Count of 3 and no match, x steps to 3
                ' and the message is shown.
                Do While Not (apptcol.Item(x).DataKey = GRClasses.Columns(0).Value And Not apptcol.Item(x).IsVariance)
                    x = x + 1
                    If x = apptcol.Count Then
                        MsgBox("Unable to find Class.", , Security.Title)
                        Exit Sub
                    End If
                Loop

                FMain.DDay.Tag = "ALL"

                FMain.DInfo.DisplayAppointmentDialog(apptcol.Item(x))
                RefreshClasses()

                Exit Sub
            End If
        Next
    End Sub

    Private Sub PBRemoveSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemoveSchedule.Click

        If GRClasses.Row = -1 Or GRClasses.Splits(0).Rows.Count = 0 Then
            MsgBox("A class must be selected in order to remove it.", , Security.Title)
            Exit Sub
        End If

        ' Deletes the first calendar appointment carrying the selected DataKey, saves the calendar
        ' through FMain.SaveAppointments, and rebuilds the list.
        If MsgBox("Are you sure you want to delete this class?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then Exit Sub

        For Each appt As Appointment In FMain.DInfo.Appointments
            If appt.DataKey = GRClasses.Columns(0).Value Then
                Dim NewAppt As New CAppointment(appt, DialogStatus.EDIT_SINGLE_DLG)
                NewAppt.DeleteAppointment(True)
                FMain.SaveAppointments()
                RefreshClasses()
                Exit Sub
            End If
        Next

    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        System.Windows.Forms.Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_adminsetup_products.html#add")
    End Sub

    Private Sub CBDeactivate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDeactivate.CheckedChanged

        ' After Load, checking the box asks for confirmation. Answering No clears it, which fires
        ' this handler again with Checked False, so no second prompt appears.
        If CBDeactivate.Checked And StartFlag = False Then
            If MsgBox("Deactivating the item will remove it from lists. Are you sure you want to deactivate the item?", _
                MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                CBDeactivate.Checked = False
            End If
        End If

    End Sub

End Class
