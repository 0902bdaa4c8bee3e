''' <summary>
''' One Practitioner row. ToString gives the name, so lists and combos show it.
''' </summary>
Public Class CStaff
    ''' <summary>
    ''' Save uses Id three ways: to leave this member out of the administrator count, for the
    ''' calendar colour check, and as the last parameter of the update.
    ''' </summary>
    Public Id As Integer
    Public Name As String
    Public AdministratorFlag As Boolean
    Public FrontOfficeFlag As Boolean
    Public Password As String
    Public Question As String
    Public StartDate As Date

    Public Overrides Function ToString() As String
        ToString = Me.Name
    End Function

    ''' <summary>
    ''' Reads the recordset's current row; the caller moves on.
    ''' </summary>
    Sub New(ByRef Rs As CADORecordset)
        Id = Rs.Fields("Practitioner_Code").Value
        Name = IIf(IsDBNull(Rs.Fields("Practitioner_Name").Value), "", Rs.Fields("Practitioner_Name").Value)
        ' DBNull.ToString gives an empty string, so a null PractitionerType reads as not
        ' administrator; only the exact text "A" sets the flag.
        AdministratorFlag = (Rs.Fields("PractitionerType").Value.ToString = "A")
        FrontOfficeFlag = IIf(IsDBNull(Rs.Fields("FrontOfficeFlag").Value), False, Rs.Fields("FrontOfficeFlag").Value)
        Password = IIf(IsDBNull(Rs.Fields("PractitionerPassword").Value), "", Rs.Fields("PractitionerPassword").Value)
        Question = IIf(IsDBNull(Rs.Fields("Question").Value), "", Rs.Fields("Question").Value)
        ' A null StartDate falls back to the current time, and Save later writes its date part
        ' back to the row.
        StartDate = IIf(IsDBNull(Rs.Fields("StartDate").Value), Now, Rs.Fields("StartDate").Value)
    End Sub

    ''' <summary>
    ''' The staff page's control of that name, found anywhere inside the panel.
    ''' </summary>
    Private Function Ctl(ByVal Pnl As System.Windows.Forms.Panel, ByVal N As String) As Object
        ' Passing True searches nested containers as well as the panel itself; if two controls
        ' share the name, the first one found is used.
        Dim C() As System.Windows.Forms.Control = Pnl.Controls.Find(N, True)
        ' Throwing here makes a missing control fail at once, rather than later when Save reads
        ' .Text or .Checked on Nothing.
        If C.Length = 0 Then Throw New ArgumentException("The staff page has no control " & N & ".")
        Return C(0)
    End Function

    Private Sub AddParam(ByVal Cmd As OleDb.OleDbCommand, ByVal T As OleDb.OleDbType, ByVal V As Object)
        ' Names run P0, P1 and so on from the current count. OleDb binds ? markers by position, so
        ' each AddParam call must come in the same order as its ? in the SQL.
        Dim P As New OleDb.OleDbParameter("P" & Cmd.Parameters.Count, T, 0, "")
        P.Value = V
        Cmd.Parameters.Add(P)
    End Sub

    ''' <summary>
    ''' Writes the Admin staff page (FmMain's PnlStaff) back to this Practitioner row, with
    ''' Password and Question as FmPassword left them. Returns False, after saying why, when the
    ''' page is not valid or the user keeps the page to choose another colour.
    ''' </summary>
    Public Function Save(ByVal Pnl As System.Windows.Forms.Panel) As Boolean
        Dim Cmd As New OleDb.OleDbCommand
        Dim SQL, C As String
        Dim S As CStaff
        Dim Admins As Integer
        Dim CC As CColors
        ' Ctl returns Object, so .Text, .Checked, .Value and .SelectedIndex are looked up at run
        ' time.
        Dim NewName As String = DeQuote(Ctl(Pnl, "EnStaffName").Text, False)
        Dim Admin As Boolean = Ctl(Pnl, "RBStaffAdministrator").Checked
        ' DOB can come back as Nothing or DBNull; both are written as a null date below.
        Dim DOB As Object = Ctl(Pnl, "CmStaffDOB").Value
        ' CalendarColor is checked and written only when this value is a Color; any other value
        ' leaves the column as it is.
        Dim CalColor As Object = Ctl(Pnl, "CmStaffColor").Value
        Dim Gender As Integer = Ctl(Pnl, "CmStaffGender").SelectedIndex

        ' A name of only spaces fails this check, because it is trimmed first.
        If Len(Trim(NewName)) = 0 Then
            MsgBox("A valid name must be specified.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If

        ' For example, with two administrators, demoting one of them counts 1 other and is
        ' allowed; demoting the only one counts 0 and is refused.
        If Not Admin Then
            For Each S In Staffs
                If S.AdministratorFlag And S.Id <> Id Then Admins = Admins + 1
            Next
            If Admins = 0 Then
                MsgBox("There must be at least one Administrative User. Set another user to be an Administrative User first.", MsgBoxStyle.OkOnly, Security.Title)
                Return False
            End If
        End If

        ' The stored StartDate and FrontOfficeFlag are checked, not values from the page. Every
        ' check returns before anything is written.
        If Not Staffs.CheckStartDate(StartDate, False, FrontOfficeFlag) Then
            MsgBox("Unable to save staff, either you do not have enough licenses or the start date overlaps with other staff, resulting in more staff than licenses. Either add more staff licenses or make sure the start date does not overlap with another staff member.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If

        If TypeOf CalColor Is System.Drawing.Color Then
            CC = New CColors
            ' AndAlso asks the question only when the colour is in use; Yes goes on and keeps the
            ' colour.
            If CC.IsColorInUse(CalColor, Id, "P") AndAlso MsgBox("Calendar color is already in use. To keep color select Yes, to choose a new color select No.", _
                MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
                Return False
            End If
        End If

        ' The seven fixed ? markers come first, then one per text box, then the optional colour,
        ' and the key last; the AddParam calls follow the same order.
        SQL = "Update Practitioner Set Practitioner_Name = ?, PractitionerType = ?, PractitionerPassword = ?, Question = ?, StartDate = ?, DOB = ?, GenderCode = ?"
        AddParam(Cmd, OleDb.OleDbType.VarWChar, NewName)
        AddParam(Cmd, OleDb.OleDbType.VarWChar, IIf(Admin, "A", "U"))
        AddParam(Cmd, OleDb.OleDbType.VarWChar, Password)
        AddParam(Cmd, OleDb.OleDbType.VarWChar, Question)
        ' .Date drops the time, so a StartDate that fell back to the current time is stored at
        ' midnight.
        AddParam(Cmd, OleDb.OleDbType.DBTimeStamp, StartDate.Date)
        If DOB Is Nothing OrElse IsDBNull(DOB) Then
            AddParam(Cmd, OleDb.OleDbType.DBTimeStamp, DBNull.Value)
        Else
            AddParam(Cmd, OleDb.OleDbType.DBTimeStamp, CDate(DOB).Date)
        End If
        ' The gender list reads Male, Female, as on the client page.
        AddParam(Cmd, OleDb.OleDbType.VarWChar, IIf(Gender = 0, "M", IIf(Gender = 1, "F", DBNull.Value)))
        ' The text boxes are named after their columns: EnStaffCity holds City.
        For Each C In New String() {"Email", "Address1", "Address2", "City", "State", "Zip", "EmergencyContact", "EmergencyPhone", "SSN", "Notes", "Phone"}
            ' Each pass appends, for example, ", City = ?" and adds that box's parameter straight
            ' after, so marker and value stay at the same position.
            SQL = SQL & ", " & C & " = ?"
            AddParam(Cmd, OleDb.OleDbType.VarWChar, DeQuote(Ctl(Pnl, "EnStaff" & C).Text, False))
        Next
        If TypeOf CalColor Is System.Drawing.Color Then
            SQL = SQL & ", CalendarColor = ?"
            AddParam(Cmd, OleDb.OleDbType.Integer, CType(CalColor, System.Drawing.Color).ToArgb)
        End If
        SQL = SQL & " where Practitioner_Code = ?"
        ' The key's parameter is added last because its ? closes the where clause.
        AddParam(Cmd, OleDb.OleDbType.Integer, Id)
        Cmd.CommandText = SQL
        Cmd.Connection = DB
        Cmd.ExecuteNonQuery()

        ' The fields change only after the update returns; if it throws, this object keeps its old
        ' name and flag. Password and Question were already held here.
        Name = NewName
        AdministratorFlag = Admin
        Return True
    End Function
End Class
