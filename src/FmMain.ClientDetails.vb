' Event handlers for the client-management tabs of the main form. Email and doctor entries are
' rows in ClientLists, keyed by ClientId, ListId and ListType ('E' or 'D'). Add and edit collect
' values through a modal FmInput dialog, write SQL through DC, then reload the grid with
' Client.PopulateClientEmail or Client.PopulateClientDoctor. Pictures are copied into PicPath
' under names built from the type and Client.ClientId, so one file per client and kind. The
' schedule helpers must run in order: PopulateClientScheduleColumns creates the DataTable columns,
' and FormatClientScheduleLists hides and sizes them by index.
Option Explicit On

Imports System.IO
Imports System.Security.AccessControl
Imports System.Text.RegularExpressions

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    '================================================================================
    '   Client Management - Email Tab Procedures
    '================================================================================
    Private Sub PBAddEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddEmail.Click
        ' NewId is one more than the highest email ListId for this client, so numbering is per
        ' client and list type. Stored ids 1, 2 and 5 give 6; with no rows, Max returns NULL and
        ' NewId starts at 1.
        Dim NewId As Integer
        Dim rs As New CADORecordset
        Dim Params As New FmInput

        'Show the Input form so we can get the new id
        Params.ScreenType = "E" 'Email
        ' ShowDialog is modal, so everything below runs only after the input form has closed.
        Params.ShowDialog()

        ' The length is treated as a Boolean, so any non-zero length counts as true. A blank or
        ' whitespace-only Val1 saves nothing and acts as a cancel; Val2 may be empty.
        If Len(Trim(Params.Val1)) Then
            'Get the new id
            Dim SQL As String
            SQL = "Select Max(ListId) from ClientLists where ListType = 'E' and ClientId = "
            SQL = SQL & Client.ClientId
            rs.Open(SQL, DB)
            If IsDBNull(rs.Fields(0).Value) Then
                NewId = 1
            Else
                NewId = rs.Fields(0).Value + 1
            End If
            rs.Close()

            'Add record to the database
            SQL = "Insert into ClientLists (ClientId, ListId, ListType, Value1, "
            SQL = SQL & "Value2, CreateDate) "
            SQL = SQL & "Values (" & Client.ClientId & ", " & NewId & ", 'E', '"
            ' Each single quote is doubled so a value such as O'Brien stays one SQL literal
            ' (O''Brien). CreateDate gets Now converted to text in the current culture's date
            ' format.
            SQL = SQL & Replace(Params.Val1, "'", "''") & "', '" & Replace(Params.Val2, "'", "''") & "', '" & Now & "')"
            ' The new row is written through DC, while the id above was read through a recordset
            ' on DB.
            DC.Execute(SQL)

            'Update the grid
            Client.PopulateClientEmail(Me)
        End If
        ' The dialog is disposed whether or not anything was saved.
        Params.Dispose()

    End Sub

    Private Sub PBEditEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditEmail.Click
        Dim SQL As String
        Dim Params As New FmInput

        ' Row -1 means no current row, and an empty split means the grid has no rows; either way
        ' there is nothing to edit. Or evaluates both sides.
        If GRClientEmail.Row = -1 Or GRClientEmail.Splits(0).Rows.Count = 0 Then
            MsgBox("Select an Email to edit it.", , Security.Title)
            Exit Sub
        End If

        'Show the Input form so we can get the new id
        Params.ScreenType = "E" 'Email 
        ' The dialog is prefilled from the grid's first two columns, so those columns must keep
        ' holding Value1 and Value2 in that order.
        Params.Val1 = GRClientEmail.Columns(0).Value
        Params.Val2 = GRClientEmail.Columns(1).Value
        Params.ShowDialog()

        If Len(Trim(Params.Val1)) Then
            'Update the record in the database
            SQL = "Update ClientLists Set Value1 = '" & Replace(Params.Val1, "'", "''") & "', Value2 = '"
            SQL = SQL & Replace(Params.Val2, "'", "''") & "' where ClientId = " & Client.ClientId.ToString & " and "
            ' The update is limited to one row by ClientId, the grid's ListId and ListType,
            ' because a ListId value repeats across clients and list types.
            SQL = SQL & "ListId = " & GRClientEmail.Columns("ListId").Value.ToString & " and "
            SQL = SQL & "ListType = 'E' "
            DC.Execute(SQL)

            'Update the grid
            Client.PopulateClientEmail(Me)
        End If
        Params.Dispose()

    End Sub

    Private Sub GRClientEmail_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRClientEmail.DoubleClick

        ' Same guard as the edit button, but silent: double-clicking an empty grid does nothing
        ' instead of showing a message.
        If GRClientEmail.Row = -1 Or GRClientEmail.Splits(0).Rows.Count = 0 Then Exit Sub

        ' Reuses the edit handler. It is passed Me and Nothing, and neither is used.
        PBEditEmail_Click(Me, Nothing)

    End Sub
    Private Sub PBRemoveEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemoveEmail.Click
        Dim SQL As String

        If GRClientEmail.Row = -1 Or GRClientEmail.Splits(0).Rows.Count = 0 Then
            MsgBox("Select an Email to delete it.", , Security.Title)
            Exit Sub
        End If

        ' The row is deleted only after an explicit Yes; No leaves the grid unchanged.
        If MsgBox("Are you sure you want to delete this Email?", MsgBoxStyle.YesNo, Security.Title) = vbYes Then
            SQL = "Delete from ClientLists where ListType = 'E' and ListId = "
            SQL = SQL & GRClientEmail.Columns("ListId").Value.ToString & " and ClientId = "
            SQL = SQL & Client.ClientId.ToString
            DC.Execute(SQL)

            'Update the grid
            Client.PopulateClientEmail(Me)
        End If

    End Sub
    '================================================================================
    '   Client Management - Doctor Tab Procedures
    '================================================================================
    Private Sub PBAddDoctor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAddDoctor.Click
        ' Same flow as adding an email, but with ListType 'D' and a third value stored in Value3.
        ' Doctor ids are numbered apart from email ids.
        Dim NewId As Integer
        Dim rs As New CADORecordset
        Dim Params As New FmInput

        'Show the Input form so we can get the new id
        Params.ScreenType = "D" 'Doctor
        Params.ShowDialog()

        If Len(Trim(Params.Val1)) Then
            'Get the new id
            Dim SQL As String
            SQL = "Select Max(ListId) from ClientLists where ListType = 'D' and ClientId = "
            SQL = SQL & Client.ClientId
            rs.Open(SQL, DB)
            If IsDBNull(rs.Fields(0).Value) Then
                NewId = 1
            Else
                NewId = rs.Fields(0).Value + 1
            End If
            rs.Close()

            'Add record to the database
            SQL = "Insert into ClientLists (ClientId, ListId, ListType, Value1, "
            SQL = SQL & "Value2, Value3, CreateDate) "
            SQL = SQL & "Values (" & Client.ClientId & ", " & NewId & ", 'D', '"
            ' Val3 gets the same quote doubling as the other two values before it is put into the
            ' literal.
            SQL = SQL & Replace(Params.Val1, "'", "''") & "', '" & Replace(Params.Val2, "'", "''") & "', '" & Replace(Params.Val3, "'", "''") & "', '" & Now & "')"
            DC.Execute(SQL)

            'Update the grid
            Client.PopulateClientDoctor(Me)
        End If
        Params.Dispose()

    End Sub

    Private Sub PBEditDoctor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEditDoctor.Click
        Dim SQL As String
        Dim Params As New FmInput

        If GRClientDoctors.Row = -1 Or GRClientDoctors.Splits(0).Rows.Count = 0 Then
            MsgBox("Select a Doctor to edit.", , Security.Title)
            Exit Sub
        End If

        'Show the Input form so we can get the new id
        Params.ScreenType = "D" 'Doctor
        ' The grid's first three columns must hold Value1, Value2 and Value3 in that order, for
        ' the dialog prefill to show the stored doctor.
        Params.Val1 = GRClientDoctors.Columns(0).Value
        Params.Val2 = GRClientDoctors.Columns(1).Value
        Params.Val3 = GRClientDoctors.Columns(2).Value
        Params.ShowDialog()

        If Len(Trim(Params.Val1)) Then
            'Update the record in the database
            SQL = "Update ClientLists Set Value1 = '" & Replace(Params.Val1, "'", "''") & "', Value2 = '"
            SQL = SQL & Replace(Params.Val2, "'", "''") & "', Value3 = '" & Replace(Params.Val3, "'", "''") & "' where ClientId = "
            SQL = SQL & Client.ClientId.ToString & " and "
            ' The row is matched by ClientId, the selected ListId and ListType 'D', so an email
            ' row with the same ListId is left alone.
            SQL = SQL & "ListId = " & GRClientDoctors.Columns("ListId").Value.ToString & " and "
            SQL = SQL & "ListType = 'D' "
            DC.Execute(SQL)

            'Update the grid
            Client.PopulateClientDoctor(Me)
        End If
        Params.Dispose()

    End Sub

    Private Sub GRClientDoctors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GRClientDoctors.DoubleClick

        If GRClientDoctors.Row = -1 Or GRClientDoctors.Splits(0).Rows.Count = 0 Then Exit Sub

        PBEditDoctor_Click(Me, Nothing)

    End Sub
    Private Sub PBRemoveDoctor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemoveDoctor.Click
        Dim SQL As String

        If GRClientDoctors.Row = -1 Or GRClientDoctors.Splits(0).Rows.Count = 0 Then
            MsgBox("Select a doctor to delete.", , Security.Title)
            Exit Sub
        End If

        If MsgBox("Are you sure you want to delete this doctor?", MsgBoxStyle.YesNo, Security.Title) = vbYes Then
            SQL = "Delete from ClientLists where ListType = 'D' and ListId = "
            SQL = SQL & GRClientDoctors.Columns("ListId").Value.ToString & " and ClientId = "
            SQL = SQL & Client.ClientId.ToString
            DC.Execute(SQL)

            'Update the grid
            Client.PopulateClientDoctor(Me)
        End If

    End Sub
    '================================================================================
    '   Client Management - Notes Tab Procedures
    '================================================================================
    Private Sub PBClientAddNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientAddNote.Click
        Dim NewLine As String
        ' The header text is "*** " plus the current date and time plus "*** ", followed by two
        ' line breaks.
        NewLine = "*** " & Now & "*** " & vbCrLf & vbCrLf

        ' The header is put before the existing text, so the newest note sits at the top.
        EnClientNotes.Text = NewLine & EnClientNotes.Text      'Showing spaces between lines
        EnClientNotes.Focus()
        ' Len(NewLine) - 2 puts the caret after the first CRLF, at the start of the blank line
        ' under the header, so typing begins there.
        EnClientNotes.SelectionStart = Len(NewLine) - 2
        EnClientNotes.SelectionLength = 0

    End Sub
    '================================================================================
    '   Client Management - Pictures Tab Procedures
    '================================================================================
    Private Sub PBLoadFace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoadFace.Click
        Dim fc As New OpenFileDialog
        Dim fn As String
        Dim fh As FileStream

        fc.Title = "Select the file for the face image."
        fc.Filter = "JPEG (*.jpg)|*.jpg"
        fc.CheckFileExists = True
        fc.CheckPathExists = True
        fc.Multiselect = False
        ' The dialog result is not checked. Cancel is detected below because FileName stays empty.
        fc.ShowDialog()

        If fc.FileName = "" Then
            'Do nothing
        Else
            ' PicPath is joined without a separator, so it must already end with one. For ClientId
            ' 42 the file is PicPath & "Face42.jpg".
            fn = PicPath & "Face" & Client.ClientId & ".jpg"
            FileCopy(fc.FileName, fn)
            'Load the file into the image field
            fh = New FileStream(fn, FileMode.Open, FileAccess.Read)
            ' Image.FromStream needs its stream kept open for the image's lifetime. Wrapping it in
            ' New Bitmap makes a copy, so the stream can be closed on the next line.
            ImFace.Image = New Bitmap(Bitmap.FromStream(fh))
            fh.Close()
        End If
        fc.Dispose()

    End Sub

    Private Sub PBRemoveFace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemoveFace.Click
        Dim fn As String

        fn = "Face" & Client.ClientId & ".jpg"

        ' Dir returns an empty string when no file matches, so nothing can be removed.
        If Dir(PicPath & fn) = "" Then
            MsgBox("Face picture does not exist. Can not remove.", , Security.Title)
            Exit Sub
        End If

        If MsgBox("Are you sure you want to remove the picture?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
            ' The picture box is cleared and the code waits 100 ms before the file is deleted.
            ImFace.Image = Nothing
            System.Threading.Thread.Sleep(100)
            Try
                Kill(PicPath & fn)
            Catch eX As Exception
                ' If the delete fails, the error only goes to debug output. The user sees the
                ' picture cleared even if the file is still on disk.
                Debug.Write("Unable to kill face file")
            End Try
        End If

    End Sub
    Private Sub PBLoadBefore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoadBefore.Click
        Dim fc As New OpenFileDialog
        Dim fn As String
        Dim fh As FileStream

        fc.Title = "Select the file for the before image."
        fc.Filter = "JPEG (*.jpg)|*.jpg"
        fc.CheckFileExists = True
        fc.CheckPathExists = True
        fc.Multiselect = False
        fc.ShowDialog()

        If fc.FileName = "" Then
            'Do nothing
        Else
            ' The before picture uses the same copy-then-load steps as the face picture, stored as
            ' Before plus ClientId.
            fn = PicPath & "Before" & Client.ClientId & ".jpg"
            FileCopy(fc.FileName, fn)
            'Load the file into the image field
            fh = New FileStream(fn, FileMode.Open, FileAccess.Read)
            ImBefore.Image = New Bitmap(Bitmap.FromStream(fh))
            fh.Close()
        End If
        fc.Dispose()

    End Sub
    Private Sub PBLoadAfter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoadAfter.Click
        Dim fc As New OpenFileDialog
        Dim fn As String
        Dim fh As FileStream

        fc.Title = "Select the file for the after image."
        fc.Filter = "JPEG (*.jpg)|*.jpg"
        fc.CheckFileExists = True
        fc.CheckPathExists = True
        fc.Multiselect = False
        fc.ShowDialog()

        If fc.FileName = "" Then
            'Do nothing
        Else
            ' The after picture is stored as After plus ClientId, and a new load replaces the
            ' client's earlier after image at that path.
            fn = PicPath & "After" & Client.ClientId & ".jpg"
            FileCopy(fc.FileName, fn)
            'Load the file into the image field
            fh = New FileStream(fn, FileMode.Open, FileAccess.Read)
            ImAfter.Image = New Bitmap(Bitmap.FromStream(fh))
            fh.Close()
        End If
        fc.Dispose()

    End Sub

    Private Sub PBRemoveBefore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemoveBefore.Click
        Dim fn As String

        fn = "Before" & Client.ClientId & ".jpg"

        ' The file name is the same one PBLoadBefore_Click builds, so only that client's before
        ' picture is checked and removed.
        If Dir(PicPath & fn) = "" Then
            MsgBox("Before picture does not exist. Can not remove.", , Security.Title)
            Exit Sub
        End If

        If MsgBox("Are you sure you want to remove the picture?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
            ImBefore.Image = Nothing
            System.Threading.Thread.Sleep(100)
            Try
                Kill(PicPath & fn)
            Catch eX As Exception
                Debug.Write("Unable to kill before file")
            End Try
        End If

    End Sub

    Private Sub PBRemoveAfter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRemoveAfter.Click
        Dim fn As String

        fn = "After" & Client.ClientId & ".jpg"

        ' This handler mirrors the before-picture removal, using the After file name and the
        ' ImAfter box.
        If Dir(PicPath & fn) = "" Then
            MsgBox("After picture does not exist. Can not remove.", , Security.Title)
            Exit Sub
        End If

        If MsgBox("Are you sure you want to remove the picture?", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.Yes Then
            ImAfter.Image = Nothing
            System.Threading.Thread.Sleep(100)
            Try
                Kill(PicPath & fn)
            Catch eX As Exception
                Debug.Write("Unable to kill after file")
            End Try
        End If

    End Sub
    Private Sub PBClientHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientHelp.Click
        ' Opens the help file at HelpPath on the client-database topic page.
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_clientmgmt_database.html")
    End Sub

    Private Sub PBClientHelp4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBClientHelp4.Click
        ' Same help file, on the client schedule page.
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_clientmgmt_schedule.html")
    End Sub

    Private Sub CmClientStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmClientStart.ValueChanged
        ' Each date picker change rebuilds the schedule on its own, so changing both dates
        ' rebuilds it twice.
        PopulateClientSchedule()
    End Sub

    Private Sub CmClientEnd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmClientEnd.ValueChanged
        PopulateClientSchedule()
    End Sub

    Private Sub ResizeClientSchedule()
        ' The summary grid fills the panel width less a 20-pixel margin. The schedule grid
        ' stretches down to 6 pixels above the add button.
        GRClientScheduleSummary.Width = pnlClientSchedule.Width - 20
        GRClientSchedule.Height = PBClientSchAdd.Top - GRClientSchedule.Top - 6
    End Sub
    Private Sub pnlClientSchedule_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlClientSchedule.Resize
        ResizeClientSchedule()
    End Sub
    Private Sub PopulateClientScheduleColumns()
        ' A column count of zero marks the first call. Columns are added only once; later calls
        ' just clear the rows, so grids bound to these tables stay valid.
        If GRClientScheduleGridData.Columns.Count = 0 Then      'First time through
            'Add Columns To The DataTable
            Dim stat As CStatus
            GRClientScheduleGridData.Columns.Add("DataKey")
            GRClientScheduleGridData.Columns.Add("OwnerKey")
            GRClientScheduleGridData.Columns.Add("StartDate")
            GRClientScheduleGridData.Columns.Add("EndDate")
            GRClientScheduleGridData.Columns.Add("Date")
            GRClientScheduleGridData.Columns.Add("Time")
            GRClientScheduleGridData.Columns.Add("Session Name")
            GRClientScheduleGridData.Columns.Add("Status")
            ' DateSort is a hidden column used only as the sort key for the schedule's default
            ' view.
            GRClientScheduleGridData.Columns.Add("DateSort")

            GRClientScheduleSummaryGridData.Columns.Add("Session Name")
            GRClientScheduleSummaryGridData.Columns.Add("Unpurchased")
            GRClientScheduleSummaryGridData.Columns.Add("Purchased but Unscheduled")
            GRClientScheduleSummaryGridData.Columns.Add("Attended but Unpurchased")
            ' The summary gets three fixed count columns plus one per entry in StatusList at the
            ' time of this first call. Statuses added later get no column.
            For Each stat In StatusList
                GRClientScheduleSummaryGridData.Columns.Add(stat.Text)
            Next
            ' Session Name is the primary key, so each session has at most one summary row; adding
            ' a duplicate name throws.
            GRClientScheduleSummaryGridData.PrimaryKey = New DataColumn() {GRClientScheduleSummaryGridData.Columns(0)}
        Else
            'Reset The DataTable
            GRClientScheduleGridData.Rows.Clear()
            GRClientScheduleSummaryGridData.Rows.Clear()

        End If

    End Sub

    Private Sub FormatClientScheduleLists()
        Dim I As Integer
        Dim ColWidth As Integer = 0

        ' A grid with no data source has not been set up yet. Binding, hiding and sizing happen
        ' once; later calls only refresh.
        If GRClientSchedule.DataSource Is Nothing Then          'First time through
            GRClientSchedule.SetDataBinding(GRClientScheduleGridData, "", False)
            'Setup general grid properties
            GRClientSchedule.ColumnHeaders = True
            ' The columns are hidden by index, so indexes 0 to 3 and 8 must keep matching DataKey,
            ' OwnerKey, StartDate, EndDate and DateSort in the order they were added.
            GRClientSchedule.Splits(0).DisplayColumns(0).Visible = False
            GRClientSchedule.Splits(0).DisplayColumns(1).Visible = False
            GRClientSchedule.Splits(0).DisplayColumns(2).Visible = False
            GRClientSchedule.Splits(0).DisplayColumns(3).Visible = False
            GRClientSchedule.Splits(0).DisplayColumns(8).Visible = False
            ' This is a late-bound call on the bound DataTable, sorting its default view by
            ' DateSort.
            GRClientSchedule.DataSource.defaultview.sort = "DateSort"
            'Set up the column widths
            For I = 4 To GRClientSchedule.Columns.Count - 2
                If I = 7 Then
                    GRClientSchedule.Splits(0).DisplayColumns(I).Width = 150
                Else
                    GRClientSchedule.Splits(0).DisplayColumns(I).Width = 75
                End If
                If I <> 6 Then
                    ColWidth = ColWidth + GRClientSchedule.Splits(0).DisplayColumns(I).Width
                End If
            Next
            '   The widths of all the columns but the session name are set to fixed values.  This
            '      additional code causes the width of the session name column (column 6) to be
            '      expanded to fit the width of the grid.
            GRClientSchedule.Splits(0).DisplayColumns(6).Width = GRClientSchedule.Width - ColWidth - GRClientSchedule.RecordSelectorWidth - 8
            '   Force the initial sort column header
            GRClientSchedule.Columns(8).SortDirection = C1.Win.C1TrueDBGrid.SortDirEnum.Ascending
            ' User sorting is turned off, so the DateSort order and its header arrow set above
            ' always stay in place.
            GRClientSchedule.AllowSort = False
        Else
            GRClientSchedule.Refresh()
        End If

        If GRClientScheduleSummary.DataSource Is Nothing Then
            GRClientScheduleSummary.SetDataBinding(GRClientScheduleSummaryGridData, "", False)
            With GRClientScheduleSummary
                .ColumnHeaders = True
                ' The caption height is doubled so multi-word headings, such as "Purchased but
                ' Unscheduled", wrap onto two lines.
                .Splits(0).ColumnCaptionHeight = .Splits(0).ColumnCaptionHeight * 2
                .DataSource.defaultview.sort = "Session Name"
                .Columns(0).SortDirection = C1.Win.C1TrueDBGrid.SortDirEnum.Ascending
                ColWidth = 0
                For I = 1 To .Columns.Count - 1
                    .Splits(0).DisplayColumns(I).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
                    .Splits(0).DisplayColumns(I).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
                    .Splits(0).DisplayColumns(I).AutoSize()
                    ' Captions with a space wrap, so their autosized width is cut to 70 percent.
                    ' An autosized 140 becomes 98.
                    If .Columns(I).Caption.Contains(" ") Then .Splits(0).DisplayColumns(I).Width = .Splits(0).DisplayColumns(I).Width * 0.7
                    ColWidth = ColWidth + .Splits(0).DisplayColumns(I).Width
                Next I
                ' Session Name takes the width left over after the count columns and a 15-pixel
                ' margin, but never less than 100. Counts totalling 500 in a 550-pixel grid leave
                ' 35, which is raised to 100.
                ColWidth = GRClientScheduleSummary.Width - ColWidth - 15
                If ColWidth < 100 Then ColWidth = 100
                .Splits(0).DisplayColumns(0).Width = ColWidth
            End With
        Else
            GRClientScheduleSummary.Refresh()
        End If

    End Sub


    'Checks if any attended sessions are unpurchased for session
    Private Function GetAttendedbutUnpurchased(ByVal Attended As Long, ByVal SessionName As String) As Long
        ' Attended is the number of attended sessions for SessionName. The result is that number
        ' minus the variable UnpurchasedQuantity, floored at zero.
        Dim rs As New CADORecordset
        Dim SQL As String
        Dim UnpurchasedQuantity As Long
        Dim AttendedbutUnpurchased As Long

        '   Get the number of unpurchased sessions for this session
        SQL = "Select Sum(Purchases.Quantity * ItemPrices.Quantity) "
        SQL = SQL & "from Purchases, Items, "
        SQL = SQL & "ItemPrices where Items.ItemId = Purchases.ItemId and Items.ItemId = "
        SQL = SQL & "ItemPrices.ItemId and ItemPrices.PriceId = Purchases.PriceId and "
        SQL = SQL & "ItemCode <> 'I' "
        SQL = SQL & "and Purchases.ClientId = " & Client.ClientId
        SQL = SQL & " and Name = '" & Replace(SessionName, "'", "''") & "'"
        rs.Open(SQL, DB)
        ' If no purchase matches, Sum returns NULL, which counts as zero.
        If IsDBNull(rs.Fields(0).Value) Then
            UnpurchasedQuantity = 0
        Else
            UnpurchasedQuantity = rs.Fields(0).Value
        End If
        rs.Close()

        '   Calculate attended but unpurchased sessions - start by getting purchased sessions
        SQL = "Select [Name], Sum(Purchases.Quantity * ItemPrices.Quantity) as Q, Items.ItemId "
        SQL = SQL & "from Purchases, Items, Invoices, "
        SQL = SQL & "ItemPrices where Items.ItemId = Purchases.ItemId and Items.ItemId = "
        SQL = SQL & "ItemPrices.ItemId and ItemPrices.PriceId = Purchases.PriceId and "
        SQL = SQL & "ItemCode <> 'I' "
        SQL = SQL & "and Purchases.ClientId = " & Client.ClientId & " and Invoices.InvoiceId = "
        SQL = SQL & "Purchases.InvoiceId and InvoiceStatus = 'V' and Items.Name = '"
        SQL = SQL & Replace(SessionName, "'", "''") & "' group by [Name], Items.ItemId order by [Name] "
        rs.Open(SQL, DB)
        ' Only the first row returned is used. EOF and a NULL sum both leave the first total
        ' unchanged.
        If Not rs.EOF AndAlso Not IsDBNull(rs.Fields(1).Value) Then
            UnpurchasedQuantity = UnpurchasedQuantity - rs.Fields(1).Value
        End If
        rs.Close()

        ' For example, a first total of 10 and a 'V' total of 4 leave 6. With Attended 8 the
        ' result is 2; with Attended 5 it would be -1, so it is clamped to 0.
        If UnpurchasedQuantity < 0 Then UnpurchasedQuantity = 0
        AttendedbutUnpurchased = Attended - UnpurchasedQuantity
        If AttendedbutUnpurchased < 0 Then AttendedbutUnpurchased = 0

        Return AttendedbutUnpurchased

    End Function

End Class
