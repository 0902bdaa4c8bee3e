''' <summary>
''' Holds one client's record in memory, loads it from the Client and Practitioner tables, and
''' copies it to and from the controls of FmMain. GetClient clears the object and then fills the
''' fields; PopulateClientScreen pushes them into the form and refills the phone, email and doctor
''' grids; Save reads the form back through GetFromForm, validates it and updates the row for the
''' current ClientId. The three DataTables stay bound to the form's grids after their first
''' population, so later calls refill the same tables instead of rebinding. The remaining members
''' run queries keyed on ClientId for the first phone or email, the appointment status on a day, an
''' active membership, the unpurchased count of an item and late-cancel fees, so ClientId must be
''' set by SetClient, GetClient or the loading constructor before they are called.
''' </summary>
Public Class CClient
    ''' <summary>
    ''' The three grid tables start with no columns. The Populate methods add the columns on first
    ''' use and only remove rows after that, which keeps the grid bindings valid.
    ''' </summary>
    Public GRClientEmailGridData As New DataTable
    Public GRClientDoctorGridData As New DataTable
    Public GRClientPhoneGridData As New DataTable
    ''' <summary>
    ''' -1 marks "no client loaded". Clear sets it, and GetClient leaves it at -1 when neither of
    ''' its queries returns a row.
    ''' </summary>
    Public ClientId As Long = -1
    Public ClientPTId As String = ""
    Public Name As String
    Public Address1 As String = ""
    Public Address2 As String = ""
    Public City As String = ""
    Public State As String = ""
    Public Zip As String = ""
    Public Occupation As String
    Public Contact As String
    Public ContactPhone As String
    Public Referred As String
    Public DOB As Date
    Public Gender As String = ""
    Public Height As String = ""
    Public NoMail As Boolean
    ''' <summary>
    ''' A Date of Nothing (#1/1/0001#) in Before or After means no picture date.
    ''' PopulateClientScreen shows that value as a blank date and Save writes it as null.
    ''' </summary>
    Public Before As Date
    Public After As Date
    Public TrainerId As Long
    Public TrainerName As String
    Public HeightUnitsCode As Integer
    Public Status As String
    Public Since As Date
    Public Notes As String
    Public Country As String
    Public AppStatusId As Short
    Public HasFee As Boolean = False
    Public Selected As Boolean = False  'For batch transfers/prescriptions
    Public AppStartDate As Date
    ''' <summary>
    ''' Clear does not reset AppStartDate, AppEndDate, AppStatusId or Selected, so these keep their
    ''' values across a GetClient reload.
    ''' </summary>
    Public AppEndDate As Date = "1/1/2099"
    Public Function IsActive() As Boolean
        ' Only the status "A" counts as active. The "I" written by GetFromForm and the empty
        ' string left by Clear both return False.
        If Status = "A" Then Return True Else Return False
    End Function
    Public Function HasAddress() As Boolean
        ' Or evaluates all four tests, and any one empty part makes the address incomplete.
        ' Address2 and Country are not required.
        If Address1.Length = 0 Or City.Length = 0 Or State.Length = 0 Or Zip.Length = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    Public Function HasEmail() As Boolean
        ' Each call runs a query, because GetEmail looks up the email row with the lowest ListId.
        If GetEmail() = "" Then Return False Else Return True
    End Function
    ''' <summary>
    ''' Matches appointments by calendar day, not exact time. The result is also stored in the
    ''' AppStatusId field, and 0 means no matching appointment.
    ''' </summary>
    Public Function GetAppStatusId(ByVal SD As Date, ByVal DataKey As String) As Short
        Dim DR As New CADORecordset
        Dim SQL As String = "Select StatusId from AppointmentStatus where "
        ' The ini setting chooses how to strip the time from StartDateTime: DATEADD/DATEDIFF when
        ' SQLServer is "True", DateValue otherwise. Either way the day is compared with a
        ' #MM/dd/yyyy# literal.
        If GetIni("BioEx", "SQLServer", Application.StartupPath & "\BioEx.ini") = "True" Then
            SQL = SQL & "DATEADD(dd, 0, DATEDIFF(dd,0,StartDateTime)) =  "
        Else
            SQL = SQL & "DateValue(StartDateTime) =  "
        End If
        ' SD.Date drops the time. The backslash escapes make the # and / signs literal, so the
        ' month always comes first whatever the current culture.
        SQL = SQL & Format(SD.Date, "\#MM\/dd\/yyyy\#")
        ' Single quotes are doubled so the DataKey stays a single SQL string literal.
        SQL = SQL & " and DataKey = '" & Replace(DataKey, "'", "''") & "' and ClientId = "
        SQL = SQL & ClientId.ToString
        DR.Open(SQL, DB)
        If DR.EOF Then
            AppStatusId = 0
        Else
            AppStatusId = DR.Fields(0).Value
        End If
        DR.Close()
        Return AppStatusId
    End Function
    Public Overrides Function ToString() As String
        ' List and combo controls display items through ToString, so a CClient added to one shows
        ' the client's name.
        Return Name
    End Function
    ''' <summary>
    ''' Sets only the id and name without a database read. Every other field keeps whatever it held
    ''' before.
    ''' </summary>
    Public Sub SetClient(ByVal CId As Long, ByVal N As String)
        ClientId = CId
        Name = N
    End Sub
    ''' <summary>
    ''' Resets the fields to sentinel values: -1 for ClientId, TrainerId and HeightUnitsCode, empty
    ''' strings for text, 1/1/1900 for DOB and Since, and Nothing for the picture dates. Grid rows
    ''' are removed but their columns are kept.
    ''' </summary>
    Public Sub Clear()
        GRClientDoctorGridData.Clear()
        GRClientEmailGridData.Clear()
        GRClientPhoneGridData.Clear()
        ClientId = -1
        ClientPTId = ""
        Name = ""
        Address1 = ""
        Address2 = ""
        City = ""
        State = ""
        Zip = ""
        Occupation = ""
        Contact = ""
        ContactPhone = ""
        Referred = ""
        Country = ""
        ' The string is converted to a Date at run time. Day and month are both 1, so culture
        ' order cannot change the result.
        DOB = "1/1/1900"
        Gender = ""
        Height = ""
        NoMail = False
        Before = Nothing
        After = Nothing
        TrainerId = -1
        TrainerName = ""
        HeightUnitsCode = -1
        Status = ""
        Since = "1/1/1900"
        Notes = ""
        HasFee = False
    End Sub
    Public Sub GetClient()
        ' The argument is passed before the overload calls Clear, so the current id survives even
        ' though Clear sets the field to -1.
        GetClient(ClientId)
    End Sub
    ''' <summary>
    ''' Reads the client joined to its own practitioner. If that finds nothing, it retries against
    ''' the practitioner row with code 1. If both fail, the object stays cleared with ClientId -1.
    ''' </summary>
    Public Sub GetClient(ByVal CId As Long)
        Dim DR As New CADORecordset
        Dim SQL As String
        Clear()
        SQL = "Select ClientPTId, Name, Client.Address1, Client.Address2, Client.City, "
        SQL = SQL & "Client.State, Client.Zip, Occupation, BeforePicDate, AfterPicDate, "
        SQL = SQL & "Client.EmergencyContact, Client.ContactPhone, ReferredBy, Client.DOB, "
        SQL = SQL & "Client.Gender, Client.Height, "
        SQL = SQL & "HeightUnitsCode, Client.Status, Client.CreateDate, Client.Notes, DoNotContact, "
        SQL = SQL & "Practitioner_Name, Practitioner.Practitioner_Code, ClientFee, Client.StartDate, Country "
        SQL = SQL & "from Client, Practitioner where Practitioner.Practitioner_Code = "
        SQL = SQL & "Client.Practitioner_Code and ClientID = " & CId
        DR.Open(SQL, DB)
        ' An empty result here can mean either a missing client or a Practitioner_Code with no
        ' matching Practitioner row. The second query covers the latter case.
        If DR.EOF Then
            SQL = "Select ClientPTId, Name, Client.Address1, Client.Address2, Client.City, "
            SQL = SQL & "Client.State, Client.Zip, Occupation, BeforePicDate, AfterPicDate, "
            SQL = SQL & "Client.EmergencyContact, Client.ContactPhone, ReferredBy, Client.DOB, "
            SQL = SQL & "Client.Gender, Client.Height, "
            SQL = SQL & "HeightUnitsCode, Client.Status, Client.CreateDate, Client.Notes, DoNotContact, "
            SQL = SQL & "Practitioner_Name, Practitioner.Practitioner_Code, ClientFee, Client.StartDate, Country "
            SQL = SQL & "from Client, Practitioner where Practitioner.Practitioner_Code = 1 "
            SQL = SQL & "and ClientID = " & CId
            DR.Open(SQL, DB)
            If DR.EOF Then
                DR.Close()
                Exit Sub
            End If
        End If
        ' ClientId is assigned only after a row is found, so a failed load never reports the
        ' requested id.
        ClientId = CId
        ClientPTId = DR.Fields("ClientPTId").value
        Name = DR.Fields("Name").value
        ' Text columns that may be null are mapped to "". IIf evaluates both branches, which works
        ' here because reading a null field returns DBNull rather than failing.
        Address1 = IIf(IsDBNull(DR.Fields("Address1").value), "", DR.Fields("Address1").value)
        Address2 = IIf(IsDBNull(DR.Fields("Address2").value), "", DR.Fields("Address2").value)
        City = IIf(IsDBNull(DR.Fields("City").value), "", DR.Fields("City").value)
        State = IIf(IsDBNull(DR.Fields("State").value), "", DR.Fields("State").value)
        Zip = IIf(IsDBNull(DR.Fields("Zip").value), "", DR.Fields("Zip").value)
        Occupation = IIf(IsDBNull(DR.Fields("Occupation").value), "", DR.Fields("Occupation").value)
        Contact = IIf(IsDBNull(DR.Fields("EmergencyContact").value), "", DR.Fields("EmergencyContact").value)
        ContactPhone = IIf(IsDBNull(DR.Fields("ContactPhone").value), "", DR.Fields("ContactPhone").value)
        Referred = IIf(IsDBNull(DR.Fields("ReferredBy").value), "", DR.Fields("ReferredBy").value)
        ' DOB, Gender, Height, HeightUnitsCode, Status and CreateDate are read without a DBNull
        ' check, so they must be filled in the row.
        DOB = DR.Fields("DOB").value
        Gender = DR.Fields("Gender").value
        Height = DR.Fields("Height").value
        NoMail = IIf(DR.Fields("DoNotContact").value, True, False)
        ' Null picture dates become Nothing (#1/1/0001#), the value PopulateClientScreen and Save
        ' treat as "no date".
        Before = IIf(IsDBNull(DR.Fields("BeforePicDate").value), Nothing, DR.Fields("BeforePicDate").value)
        After = IIf(IsDBNull(DR.Fields("AfterPicDate").value), Nothing, DR.Fields("AfterPicDate").value)
        TrainerId = DR.Fields("Practitioner_Code").value
        TrainerName = DR.Fields("Practitioner_Name").value
        HeightUnitsCode = DR.Fields("HeightUnitsCode").value
        Status = DR.Fields("Status").value
        Since = DR.Fields("CreateDate").value
        Notes = IIf(IsDBNull(DR.Fields("Notes").value), "", DR.Fields("Notes").value)
        Country = IIf(IsDBNull(DR.Fields("Country").value), "", DR.Fields("Country").value)
        DR.Close()
        ' HasFee becomes True when any Membership row spans the current moment. Now is formatted
        ' down to the second, so a membership ending earlier today no longer counts.
        SQL = "Select MembershipId from Membership where ClientId = " & ClientId.ToString & " and StartDate <= " & Format(Now, "\#MM\/dd\/yyyy HH\:mm\:ss\#") & " and EndDate >= " & Format(Now, "\#MM\/dd\/yyyy HH\:mm\:ss\#") & " "
        DR.Open(SQL, DB)
        If DR.EOF Then
            HasFee = False
        Else
            HasFee = True
        End If
        DR.Close()
    End Sub
    ''' <summary>
    ''' Expects the fields to be loaded already, for example by GetClient. Writes them into the form
    ''' controls, selects the trainer and height unit, refreshes the three grids, loads the pictures
    ''' and finally enables the client controls.
    ''' </summary>
    Public Sub PopulateClientScreen(ByRef Fm As FmMain)
        Dim DR As New CADORecordset
        Dim SQL As String
        Dim I As Integer
        Fm.EnClientId.Text = ClientPTId
        Fm.EnClientName.Text = Name
        Fm.LClientName.Text = Name
        Fm.EnClientAddress1.Text = Address1
        Fm.EnClientAddress2.Text = Address2
        Fm.EnClientCity.Text = City
        Fm.EnClientState.Text = State
        Fm.EnClientZip.Text = Zip
        Fm.EnClientCountry.Text = Country
        Fm.EnClientOccupation.Text = Occupation
        Fm.EnClientContact.Text = Contact
        Fm.EnClientPhone.Text = ContactPhone
        Fm.EnClientReferred.Text = Referred
        Fm.CmClientDOB.Value = DOB
        ' Any gender other than "M", including an empty one, selects the second entry.
        Fm.CmClientGender.SelectedIndex = IIf(Gender = "M", 0, 1)
        Fm.EnClientHeight.Text = Height
        Fm.CBClientNoMail.Checked = NoMail
        ' Nothing is shown as DBNull so the date control appears blank rather than showing the
        ' minimum date.
        Fm.CmClientBefore.Value = IIf(Before = #1/1/0001#, DBNull.Value, Before)
        Fm.CmClientAfter.Value = IIf(After = #1/1/0001#, DBNull.Value, After)
        ' Linear search of the trainer combo for TrainerName. If the search runs past the end it
        ' falls back to index 0, the first trainer.
        I = 0
        Do Until Fm.CmClientTrainer.Items.Item(I).ToString = TrainerName
            I += 1
            If I = Fm.CmClientTrainer.Items.Count Then
                I = 0
                Exit Do
            End If
        Loop
        Fm.CmClientTrainer.SelectedIndex = I
        ' Walks the ListCode 1 rows to the one whose Code equals HeightUnitsCode, then finds that
        ' row's Description in the height combo. Neither loop tests for end of data, so both rely
        ' on a matching entry being present.
        SQL = "Select Code, Description, LanguageCode, SubList, Conversion from ListCode where ListCode = 1"
        DR.Open(SQL, DB)
        DR.MoveFirst()
        Do Until DR.Fields("Code").value = HeightUnitsCode
            DR.MoveNext()
        Loop
        I = 0
        Do Until Fm.CmClientHeight.Items.Item(I) = DR.Fields("Description").value
            I += 1
        Loop
        Fm.CmClientHeight.SelectedIndex = I
        If Status = "A" Then Fm.RBClientActive.Checked = True Else Fm.RBClientInactive.Checked = True
        Fm.CmClientSince.Value = Since
        Fm.EnClientNotes.Text = Notes
        ' Each grid is refilled with a fresh query by ClientId, not from cached data.
        PopulateClientPhone(Fm)
        PopulateClientEmail(Fm)
        PopulateClientDoctor(Fm)
        DR.Close()
        ' Pictures are found by name under PicPath, e.g. ClientId 42 gives Face42.jpg,
        ' Before42.jpg and After42.jpg. Dir returns "" when a file is missing, and the matching
        ' image box is then cleared.
        If Dir(PicPath & "Face" & ClientId & ".jpg") <> "" Then
            ' The image is copied into a new Bitmap, because an Image loaded by FromStream needs
            ' its stream to stay open. The copy lets the file be closed at once and not stay
            ' locked.
            Dim fs As New System.IO.FileStream(PicPath & "Face" & ClientId & ".jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Fm.ImFace.Image = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(fs))
            fs.Close()
        Else
            Fm.ImFace.Image = Nothing
        End If
        If Dir(PicPath & "Before" & ClientId & ".jpg") <> "" Then
            Dim fs As New System.IO.FileStream(PicPath & "Before" & ClientId & ".jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Fm.ImBefore.Image = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(fs))
            fs.Close()
        Else
            Fm.ImBefore.Image = Nothing
        End If
        If Dir(PicPath & "After" & ClientId & ".jpg") <> "" Then
            Dim fs As New System.IO.FileStream(PicPath & "After" & ClientId & ".jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Fm.ImAfter.Image = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(fs))
            fs.Close()
        Else
            Fm.ImAfter.Image = Nothing
        End If
        Fm.EnableDisableClient(True)
    End Sub
    ''' <summary>
    ''' Fills the phone grid from ClientLists rows of type 'P'. Value1 and Value2 are visible;
    ''' ListId and ClientId are carried along but hidden.
    ''' </summary>
    Public Sub PopulateClientPhone(ByRef Fm As FmMain)
        Dim DR As New CADORecordset
        Dim DRW As DataRow
        Dim SQL As String
        ' The first call creates the columns. Later calls only empty the table so the existing
        ' binding stays in place.
        If GRClientPhoneGridData.Columns.Count = 0 Then
            GRClientPhoneGridData.Columns.Add("Value1")
            GRClientPhoneGridData.Columns.Add("Value2")
            GRClientPhoneGridData.Columns.Add("ListId")
            GRClientPhoneGridData.Columns.Add("ClientId")
        Else
            GRClientPhoneGridData.Clear()
        End If
        SQL = "Select Value1, Value2, ListId, ClientId from ClientLists where ListType = 'P' and ClientId = " & ClientId
        DR.Open(SQL, DB)
        Do Until DR.EOF
            DRW = GRClientPhoneGridData.NewRow
            DRW("Value1") = DR.Fields("Value1").value
            DRW("Value2") = DR.Fields("Value2").value
            DRW("ListId") = DR.Fields("ListId").value
            DRW("ClientId") = DR.Fields("ClientId").value
            GRClientPhoneGridData.Rows.Add(DRW)
            DR.MoveNext()
        Loop
        ' Binding happens once. Display columns 2 and 3 are ListId and ClientId and are hidden.
        ' Later calls just refresh the grid and drop the stale selection.
        If Fm.GRClientPhone.DataSource Is Nothing Then
            Fm.GRClientPhone.SetDataBinding(GRClientPhoneGridData, "", False)
            Fm.GRClientPhone.Splits(0).DisplayColumns(2).Visible = False
            Fm.GRClientPhone.Splits(0).DisplayColumns(3).Visible = False
            Fm.GRClientPhone.HScrollBar.Style = C1.Win.C1TrueDBGrid.ScrollBarStyleEnum.None
            Fm.GRClientPhone.ColumnHeaders = False
        Else
            Fm.GRClientPhone.Refresh()
            Fm.GRClientPhone.SelectedRows.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as PopulateClientPhone, using ClientLists rows of type 'E'.
    ''' </summary>
    Public Sub PopulateClientEmail(ByRef Fm As FmMain)
        Dim DR As New CADORecordset
        Dim DRW As DataRow
        Dim SQL As String
        If GRClientEmailGridData.Columns.Count = 0 Then
            GRClientEmailGridData.Columns.Add("Value1")
            GRClientEmailGridData.Columns.Add("Value2")
            GRClientEmailGridData.Columns.Add("ListId")
            GRClientEmailGridData.Columns.Add("ClientId")
        Else
            GRClientEmailGridData.Rows.Clear()
        End If
        SQL = "Select Value1, Value2, ListId, ClientId from ClientLists where ListType = 'E' and ClientId = " & ClientId
        DR.Open(SQL, DB)
        Do Until DR.EOF
            DRW = GRClientEmailGridData.NewRow
            DRW("Value1") = DR.Fields("Value1").value
            DRW("Value2") = DR.Fields("Value2").value
            DRW("ListId") = DR.Fields("ListId").value
            DRW("ClientId") = DR.Fields("ClientId").value
            GRClientEmailGridData.Rows.Add(DRW)
            DR.MoveNext()
        Loop
        If Fm.GRClientEmail.DataSource Is Nothing Then
            Fm.GRClientEmail.SetDataBinding(GRClientEmailGridData, "", False)
            Fm.GRClientEmail.Splits(0).DisplayColumns(2).Visible = False
            Fm.GRClientEmail.Splits(0).DisplayColumns(3).Visible = False
            Fm.GRClientEmail.HScrollBar.Style = C1.Win.C1TrueDBGrid.ScrollBarStyleEnum.None
            Fm.GRClientEmail.ColumnHeaders = False
        Else
            Fm.GRClientEmail.Refresh()
            Fm.GRClientEmail.SelectedRows.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for rows of type 'D', but with three visible values. ListId and ClientId
    ''' therefore sit at display columns 3 and 4, and the horizontal scrollbar is automatic rather
    ''' than hidden.
    ''' </summary>
    Public Sub PopulateClientDoctor(ByRef Fm As FmMain)
        Dim DR As New CADORecordset
        Dim DRW As DataRow
        Dim SQL As String
        If GRClientDoctorGridData.Columns.Count = 0 Then
            GRClientDoctorGridData.Columns.Add("Value1")
            GRClientDoctorGridData.Columns.Add("Value2")
            GRClientDoctorGridData.Columns.Add("Value3")
            GRClientDoctorGridData.Columns.Add("ListId")
            GRClientDoctorGridData.Columns.Add("ClientId")
        Else
            GRClientDoctorGridData.Rows.Clear()
        End If
        SQL = "Select Value1, Value2, Value3, ListId, ClientId from ClientLists where ListType = 'D' and "
        SQL = SQL & "ClientId = " & ClientId
        DR.Open(SQL, DB)
        Do Until DR.EOF
            DRW = GRClientDoctorGridData.NewRow
            DRW("Value1") = DR.Fields("Value1").value
            DRW("Value2") = DR.Fields("Value2").value
            DRW("Value3") = DR.Fields("Value3").value
            DRW("ListId") = DR.Fields("ListId").value
            DRW("ClientId") = DR.Fields("ClientId").value
            GRClientDoctorGridData.Rows.Add(DRW)
            DR.MoveNext()
        Loop
        If Fm.GRClientDoctors.DataSource Is Nothing Then
            Fm.GRClientDoctors.SetDataBinding(GRClientDoctorGridData, "", False)
            Fm.GRClientDoctors.Splits(0).DisplayColumns(3).Visible = False
            Fm.GRClientDoctors.Splits(0).DisplayColumns(4).Visible = False
            Fm.GRClientDoctors.HScrollBar.Style = C1.Win.C1TrueDBGrid.ScrollBarStyleEnum.Automatic
            Fm.GRClientDoctors.ColumnHeaders = False
        Else
            Fm.GRClientDoctors.Refresh()
            Fm.GRClientDoctors.SelectedRows.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Copies the controls into the fields. TrainerId is looked up by name among practitioners with
    ''' a non-empty PractitionerLogin; if there is no match it becomes -1, which Save rejects.
    ''' </summary>
    Private Sub GetFromForm(ByRef Fm As FmMain)
        Dim DR As New CADORecordset
        ClientPTId = Fm.EnClientId.Text
        Name = Fm.EnClientName.Text
        Address1 = Fm.EnClientAddress1.Text
        Address2 = Fm.EnClientAddress2.Text
        City = Fm.EnClientCity.Text
        State = Fm.EnClientState.Text
        Zip = Fm.EnClientZip.Text
        Country = Fm.EnClientCountry.Text
        Occupation = Fm.EnClientOccupation.Text
        Contact = Fm.EnClientContact.Text
        ContactPhone = Fm.EnClientPhone.Text
        Referred = Fm.EnClientReferred.Text
        ' A blank date control becomes Nothing, which Save detects by comparing with "1/1/1".
        DOB = IIf(IsDBNull(Fm.CmClientDOB.Value), Nothing, Fm.CmClientDOB.Value)
        Gender = IIf(Fm.CmClientGender.SelectedIndex = 0, "M", "F")
        Height = Fm.EnClientHeight.Text
        NoMail = Fm.CBClientNoMail.Checked
        Before = IIf(IsDBNull(Fm.CmClientBefore.Value), Nothing, Fm.CmClientBefore.Value)
        After = IIf(IsDBNull(Fm.CmClientAfter.Value), Nothing, Fm.CmClientAfter.Value)
        ' SelectedItem must be set, because ToString is called on it directly.
        TrainerName = Fm.CmClientTrainer.SelectedItem.ToString
        Dim SQL As String = "Select Practitioner_Code from Practitioner where Practitioner_Name = '"
        SQL = SQL & Replace(TrainerName, "'", "''") & "' and len(PractitionerLogin)>0 "
        DR.Open(SQL, DB)
        If DR.EOF Then
            TrainerId = -1
        Else
            TrainerId = DR.Fields(0).Value
        End If
        DR.Close()
        ' HeightUnitsCode is found from the selected description. Field 0 is read without an EOF
        ' check, so the description must exist in ListCode 1.
        SQL = "Select [Code] from ListCode where ListCode = 1 and Description = '"
        SQL = SQL & Replace(Fm.CmClientHeight.SelectedItem.ToString, "'", "''") & "'"
        DR.Open(SQL, DB)
        HeightUnitsCode = DR.Fields(0).Value
        DR.Close()
        Status = IIf(Fm.RBClientActive.Checked = True, "A", "I")
        Since = IIf(IsDBNull(Fm.CmClientSince.Value), Nothing, Fm.CmClientSince.Value)
        Notes = Fm.EnClientNotes.Text
    End Sub
    ''' <summary>
    ''' Runs in a fixed order: read the form, pass the text fields through DeQuote, validate, then
    ''' run one Update on the existing ClientId row. It returns False after showing a message for
    ''' the first failed check and True once the update has run. It never inserts a new client.
    ''' </summary>
    Public Function Save(ByRef Fm As FmMain) As Boolean
        Dim SQL As String
        GetFromForm(Fm)
        Name = DeQuote(Name)
        ClientPTId = DeQuote(ClientPTId)
        Address1 = DeQuote(Address1)
        Address2 = DeQuote(Address2)
        City = DeQuote(City)
        State = DeQuote(State)
        Zip = DeQuote(Zip)
        Country = DeQuote(Country)
        Occupation = DeQuote(Occupation)
        Contact = DeQuote(Contact)
        ContactPhone = DeQuote(ContactPhone)
        Referred = DeQuote(Referred)
        Notes = DeQuote(Notes)
        ' The checks run in this order, and the user sees only the first failure.
        If TrainerId = -1 Then
            MsgBox("A valid Trainer must be selected for this client.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        If IsNumber(Height) = False Then
            MsgBox("A valid height must be specified.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        ' "1/1/1" converts to #1/1/0001#, the same value a blank date control became in
        ' GetFromForm.
        If Since = "1/1/1" Then
            MsgBox("A valid customer since date must be specified.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        If DOB = "1/1/1" Then
            MsgBox("A valid date of birth must be specified.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        If Len(ClientPTId) = 0 Then
            MsgBox("A valid client id must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        If Len(Name) = 0 Then
            MsgBox("A valid name must be specified.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If
        ' Text values go inside single quotes. Height goes in unquoted, so it reaches the
        ' statement only after passing the IsNumber check above.
        SQL = "Update Client Set "
        SQL += "ClientPTId = '" & ClientPTId & "', "
        SQL += "Name = '" & Name & "', "
        SQL += "Address1 = '" & Address1 & "', "
        SQL += "Address2 = '" & Address2 & "', "
        SQL += "City = '" & City & "', "
        SQL += "State = '" & State & "', "
        SQL += "Zip = '" & Zip & "', "
        SQL += "Occupation = '" & Occupation & "', "
        ' A Nothing picture date is written as SQL null; any other value is written as a
        ' #MM/dd/yyyy# literal.
        SQL += "BeforePicDate = " & IIf(Before = #1/1/0001#, "null", Format(Before, "\#MM\/dd\/yyyy\#")) & ", "
        SQL += "AfterPicDate = " & IIf(After = #1/1/0001#, "null", Format(After, "\#MM\/dd\/yyyy\#")) & ", "
        SQL += "EmergencyContact = '" & Contact & "', "
        SQL += "ContactPhone = '" & ContactPhone & "', "
        SQL += "ReferredBy = '" & Referred & "', "
        SQL += "DOB = " & Format(DOB, "\#MM\/dd\/yyyy\#") & ", "
        SQL += "Gender = '" & Gender & "', "
        SQL += "Height = " & Height & ", "
        SQL += "HeightUnitsCode = " & HeightUnitsCode & ", "
        SQL += "Status = '" & Status & "', "
        SQL += "CreateDate = " & Format(Since, "\#MM\/dd\/yyyy\#") & ", "
        SQL += "Notes = '" & Notes & "', "
        SQL += "DoNotContact = " & IIf(NoMail = True, "True", "False") & ", "
        ' Every save sets ClientFee to 0 and StartDate to 1/1/1900, whatever the row held before.
        SQL += "ClientFee = 0, "
        SQL += "StartDate = #1/1/1900#, "
        SQL += "Country = '" & Country & "', "
        SQL += "Practitioner_Code = " & TrainerId.ToString
        SQL = SQL & " Where ClientId = " & ClientId
        DC.Execute(SQL)
        Return True
    End Function
    ''' <summary>
    ''' Returns the phone row with the lowest ListId, i.e. the first one added if ids ascend, or ""
    ''' when the client has none.
    ''' </summary>
    Public Function GetClientPhone() As String
        Dim DR As New CADORecordset
        Dim SQL As String = "Select Value1 from ClientLists where ListType = 'P' and ClientId = "
        SQL = SQL & ClientId & " and ListId = (Select Min(ListId) from ClientLists where "
        SQL = SQL & "ListType = 'P' and ClientId = " & ClientId & ")"
        DR.Open(SQL, DB)
        If DR.EOF Then
            GetClientPhone = ""
        Else
            GetClientPhone = DR.Fields(0).Value
        End If
        DR.Close()
    End Function
    ''' <summary>
    ''' Leaves every field at its declared default, with ClientId -1, and does no database access.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Loads the client at once, so a missing id leaves ClientId at -1.
    ''' </summary>
    Public Sub New(ByVal CId As Long)
        GetClient(CId)
    End Sub
    ''' <summary>
    ''' Returns the negated balance for ItemId: purchased units, minus units on 'V' invoices,
    ''' clamped at zero, minus one per counted appointment in [SDate, EDate]. Example: 10 units
    ''' bought, 2 on 'V' invoices, 11 appointments: 10 - 2 = 8, 8 - 11 = -3, and the result is 3
    ''' unpurchased. With 5 appointments it would return -3.
    ''' </summary>
    Public Function GetUnpurchased(ByVal ItemId As Long, ByVal SDate As Date, ByVal EDate As Date) As Long
        Dim DR As New CADORecordset
        Dim Amt As Long = 0
        Dim IsInstance As Boolean
        Dim Appt As Infragistics.Win.UltraWinSchedule.Appointment = Nothing
        Dim Appts As Infragistics.Win.UltraWinSchedule.AppointmentsSubsetCollection
        Dim I As Integer
        Dim CA As CAppointment
        ' If no appointment of this client ever used the item, it returns 0 without counting
        ' anything.
        Dim SQL As String = "Select ItemId from AppointmentData where ItemId = " & ItemId.ToString
        SQL = SQL & " and DataKey in (Select DataKey from AppointmentClients where ClientId = "
        SQL = SQL & ClientId.ToString & ") "
        DR.Open(SQL, DB)
        If DR.EOF Then
            GetUnpurchased = 0
            DR.Close()
            Exit Function
        End If
        DR.Close()

        'Get past purchases
        SQL = "Select Items.Name, sum(ItemPrices.Quantity * Purchases.Quantity) from "
        SQL += "Purchases, ItemPrices, Items Where Items.ItemId = ItemPrices.ItemId and "
        SQL += "Purchases.ItemId = ItemPrices.ItemId and Purchases.PriceId = ItemPrices.PriceId "
        SQL += "and ClientId = " & ClientId.ToString & " and Items.ItemId = " & ItemId.ToString
        SQL += " and not Purchases.Description like 'Cancel Fee%' "
        SQL += " group by Items.Name"
        DR.Open(SQL, DB)
        ' No purchase rows means a starting balance of 0.
        If DR.EOF Then
            Amt = 0
        Else
            Amt = DR.Fields(1).Value
        End If
        DR.Close()

        'Get future committed purchases
        SQL = "Select [Name], Sum(Purchases.Quantity * ItemPrices.Quantity) as Q, Items.ItemId "
        SQL += "from Purchases, Items, Invoices, "
        SQL += "ItemPrices where Items.ItemId = Purchases.ItemId and Items.ItemId = "
        ' Only purchases on invoices with status 'V' and items whose ItemCode is not 'I' are
        ' subtracted here.
        SQL += "ItemPrices.ItemId and ItemPrices.PriceId = Purchases.PriceId and ItemCode <> 'I' "
        SQL += "and Purchases.ClientId = " & ClientId.ToString & " and Invoices.InvoiceId = "
        SQL += "Purchases.InvoiceId and InvoiceStatus = 'V' and Purchases.ItemId = "
        SQL += ItemId.ToString & " and not Purchases.Description like '"
        If GetIni("BioEx", "SQLServer", Application.StartupPath & "\BioEx.ini") = "True" Then
            SQL += "Cancel Fee%"
        Else
            SQL += "Cancel Fee%"
        End If
        SQL += "' group by [Name], Items.ItemId order by [Name] "
        DR.Open(SQL, DB)
        If Not DR.EOF AndAlso Not IsDBNull(DR.Fields(1).Value) Then
            Amt -= DR.Fields(1).Value
        End If
        ' The balance is clamped before appointments are counted, so an over-subtracted total
        ' cannot make the result look smaller.
        If Amt < 0 Then Amt = 0
        DR.Close()

        'Get future appointments
        SQL = "Select [Key], StartDateTime, EndDateTime, OwnerKey, DataKey, Subject, "
        SQL += "RecurrenceId, Recurrence, OriginalStartDateTime, AllProperties "
        ' Only rows with a null RecurrenceId are read, together with every DataKey linked to this
        ' client. Outside demo mode, rows with OwnerKey '1' are left out.
        SQL += " from Appointments where RecurrenceId is Null and DataKey in "
        SQL += "(Select DataKey from "
        SQL += "AppointmentClients where ClientId = " & ClientId.ToString & ") "
        If Security.Demo = False Then SQL += "and OwnerKey <> '1' "
        DR.Open(SQL, DB)
        ' Each row is matched to a live Appointment object: first among the owner's appointments
        ' in range, then across the whole appointment collection.
        Do Until DR.EOF
            I = 0
            Try
                ' If anything fails here, the event is logged and the whole call returns 0 rather
                ' than a partial count.
                Appts = FMain.DInfo.GetAppointmentsInRange(SDate, EDate, FMain.DInfo.Owners(DR.Fields("OwnerKey").value))
            Catch ex As Exception
                WriteEvent("C.GetUnpurchased error: " & ex.Message)
                GetUnpurchased = 0
                Exit Function
            End Try
            If Appts.Count > 0 Then
                Do
                    If Not Appts.Item(I).DataKey = DR.Fields("DataKey").value Then
                        I += 1
                    Else
                        Exit Do
                    End If
                    If I = Appts.Count Then
                        I = -1
                        Exit Do
                    End If
                Loop
                If I > -1 Then Appt = Appts.Item(I)
            Else
                I = -1
            End If
            If I = -1 And FMain.DInfo.Appointments.Count > 0 Then
                I = 0
                Do
                    If Not FMain.DInfo.Appointments.Item(I).DataKey = DR.Fields("DataKey").value Then
                        I += 1
                    Else
                        Exit Do
                    End If
                    If I = FMain.DInfo.Appointments.Count Then
                        Debug.WriteLine("Could not find appointment in PopulateClientSchedule.")
                        I = -1
                        Exit Do
                    End If
                Loop
                ' For a recurring appointment with variances, the For Each leaves Appt on the
                ' variance whose start matches the master's start, if there is one. Otherwise Appt
                ' is reset to the master itself.
                If I > -1 AndAlso Not FMain.DInfo.Appointments.Item(I).Recurrence Is Nothing AndAlso _
                   FMain.DInfo.Appointments.Item(I).Recurrence.Variances.Count > 0 Then
                    IsInstance = False
                    For Each Appt In FMain.DInfo.Appointments.Item(I).Recurrence.Variances
                        If Appt.StartDateTime = FMain.DInfo.Appointments.Item(I).StartDateTime Then
                            IsInstance = True
                            Exit For
                        End If
                    Next
                    If Not IsInstance Then
                        Appt = FMain.DInfo.Appointments.Item(I)
                    End If
                ElseIf I > -1 Then
                    Appt = FMain.DInfo.Appointments.Item(I)
                End If
            End If
            ' Rows with no matching appointment, or whose appointment falls partly outside [SDate,
            ' EDate], are skipped.
            If I = -1 OrElse Appt.StartDateTime < SDate OrElse Appt.EndDateTime > EDate Then
                GoTo SkipAppt
            End If
            If I > -1 Then
                ' Walks the occurrences up to EDate. One unit is subtracted for each occurrence
                ' where this appointment is the first staff entry, is not removed, includes the
                ' client, uses this ItemId and has a status other than KeptS, LateCancel or
                ' NoCancel.
                CA = New CAppointment(Appt, DialogStatus.UNKNOWN)
                Do Until CA Is Nothing
                    If CA.IsFirstStaff = True And CA.IsRemoved = False And CA.Clients.Contains(ClientId) Then
                        Try
                            If CA.ItemId = ItemId And CA.AppointmentStatus(ClientId) <> ApptStatus.KeptS And CA.AppointmentStatus(ClientId) <> ApptStatus.LateCancel And CA.AppointmentStatus(ClientId) <> ApptStatus.NoCancel Then Amt -= 1
                        Catch ex As Exception
                            ' After showing the message, End terminates the whole application.
                            MsgBox("Err in DataSourceChanged - " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
                            End
                        End Try
                    End If
                    If CA.IsSingleAppointment Then
                        CA = Nothing
                    Else
                        Appt = CA.GetNextAppointment(EDate, False)
                        ' The walk stops when there is no next occurrence, or when the next one
                        ' has the same start and end as the current one, so it cannot repeat
                        ' forever.
                        If Appt Is Nothing OrElse (Appt.StartDateTime = CA.StartDateTime And Appt.EndDateTime = CA.EndDateTime) Then
                            CA = Nothing
                        Else
                            CA = New CAppointment(Appt, DialogStatus.UNKNOWN)
                        End If
                    End If
                Loop
            End If
SkipAppt:
            DR.MoveNext()
        Loop
        ' The sign is flipped, so a positive result counts appointments not covered by purchases.
        Return (Amt * -1)
    End Function
    ''' <summary>
    ''' Appends the language 0 description of the height unit, e.g. Height "70" gives "70" plus a
    ''' space and that description. When no description exists it returns just the number.
    ''' </summary>
    Public Function GetHeight() As String
        Dim DR As New CADORecordset
        Dim HeightText As String = Height.ToString
        Dim SQL As String = "Select Description from ListCode where ListCode = 1 and LanguageCode = 0 and "
        SQL += "Code = " & HeightUnitsCode.ToString
        DR.Open(SQL, DB)
        If DR.EOF = False Then
            HeightText += " " & DR.Fields(0).Value
        End If
        DR.Close()
        Return HeightText
    End Function
    ''' <summary>
    ''' Returns the email row with the lowest ListId, or "" when the client has none. HasEmail
    ''' depends on that empty result.
    ''' </summary>
    Public Function GetEmail() As String
        Dim DR As New CADORecordset
        Dim SQL As String = "Select Value1 from ClientLists where ListType = 'E' and ClientId = "
        SQL = SQL & ClientId & " and ListId = (Select Min(ListId) from ClientLists where "
        SQL = SQL & "ListType = 'E' and ClientId = " & ClientId & ")"
        DR.Open(SQL, DB)
        If DR.EOF Then
            GetEmail = ""
        Else
            GetEmail = DR.Fields(0).Value
        End If
        DR.Close()
    End Function
    ''' <summary>
    ''' Only a LateCancel status adds a charge. Any other status returns before touching the
    ''' database. The fee row uses PriceId 0, no invoice, quantity 1 and the item's cancel fee and
    ''' sales tax.
    ''' </summary>
    Public Sub SetFee(ByVal StatusId As Short, ByVal ItemId As Long)
        Dim DR As New CADORecordset
        Dim Fee As Double
        Dim CI As CItem = Items.GetItem(ItemId)
        If StatusId = ApptStatus.LateCancel Then
            Fee = CI.CancelFee
        Else
            Exit Sub
        End If
        ' The "Cancel Fee" prefix is what GetUnpurchased filters on, so these rows never count as
        ' purchased units.
        Dim Desc As String = "Cancel Fee for " & CI.Name
        Dim SQL As String = "Select Max(PurchaseId) from Purchases where ClientId = " & ClientId.ToString
        Dim PurchId As Long
        DR.Open(SQL, DB)
        ' PurchaseId is numbered per client: the client's highest id plus one, e.g. 17 gives 18,
        ' and a client with no purchases starts at 1.
        If IsDBNull(DR.Fields(0).Value) Then PurchId = 1 Else PurchId = DR.Fields(0).Value + 1
        DR.Close()
        SQL = "Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, InvoiceId, [DateTime], "
        SQL = SQL & "Description, Price, Quantity, Tax) Values (" & PurchId.ToString & ", "
        SQL = SQL & ClientId.ToString & ", " & CI.ItemId.ToString & ", 0"
        SQL = SQL & ", null, " & Format(Date.Now, "\#MM\/dd\/yyyy\#") & ", '" & Replace(Desc, "'", "''") & "', "
        SQL = SQL & Fee.ToString & ", 1, " & CI.SalesTax.ToString & ")"
        DC.Execute(SQL)
    End Sub
End Class
