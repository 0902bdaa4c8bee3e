''' <summary>
''' Enters a new client and inserts the Client row. ClientId is the new row's id, or -1 when the
''' dialog is cancelled.
''' </summary>
Public Class FmAddClient
    ''' <summary>
    ''' Load resets this to -1, so it only holds a new id after a successful insert.
    ''' </summary>
    Public ClientId As Long = -1
    ' ListCode 1 codes, in the order of CmHeightUnits' descriptions.
    Dim HeightCodes As New List(Of Integer)

    Private Sub FmAddClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim R As New CADORecordset
        ClientId = -1
        CmGender.Items.Add("Male")
        CmGender.Items.Add("Female")
        CmGender.SelectedIndex = 0
        ' Each code is added to HeightCodes at the same index as its description in CmHeightUnits,
        ' so the selected index later picks the matching code.
        R.Open("Select Code, Description from ListCode where ListCode = 1", DB)
        While Not R.EOF
            HeightCodes.Add(R.Fields(0).Value)
            CmHeightUnits.Items.Add(R.Fields(1).Value)
            R.MoveNext()
        End While
        R.Close()
        ' With no height units listed, SelectedIndex stays -1 and OK refuses the height.
        If CmHeightUnits.Items.Count > 0 Then CmHeightUnits.SelectedIndex = 0
        ' The logged-in trainer comes first when on the list.
        Staffs.PopulateCombo(CmTrainer, False, True)
        ' The loop does not stop at the first match, so if the id appears twice the later entry is
        ' the one selected.
        For I As Integer = 0 To CmTrainer.Items.Count - 1
            If CmTrainer.Items(I).Id = GlobalPractitionerCode Then CmTrainer.SelectedIndex = I
        Next
        If CmTrainer.SelectedIndex = -1 AndAlso CmTrainer.Items.Count > 0 Then CmTrainer.SelectedIndex = 0
        CmSince.Value = Now.Date
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        Dim R As New CADORecordset
        Dim NewId As Long
        ' The checks CClient.Save makes.
        If CmTrainer.SelectedIndex = -1 Then
            MsgBox("A valid Trainer must be selected for this client.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If IsNumber(EnHeight.Text) = False Or CmHeightUnits.SelectedIndex = -1 Then
            MsgBox("A valid height must be specified.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If Len(Trim(EnClientId.Text)) = 0 Then
            MsgBox("A valid client id must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If Len(Trim(EnName.Text)) = 0 Then
            MsgBox("A valid name must be specified.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

        ' Ids 1 and below are the demo's rows, so the first client added gets 2.
        R.Open("Select Max(ClientId) from Client", DB)
        ' Max over an empty table gives one row holding null, which IsDBNull catches. A maximum of
        ' 7 gives 8; a maximum of 1 or none gives 2.
        If R.EOF OrElse IsDBNull(R.Fields(0).Value) OrElse R.Fields(0).Value < 2 Then
            NewId = 2
        Else
            NewId = R.Fields(0).Value + 1
        End If
        R.Close()

        ' The row goes in through an adapter, whose ? marks take the row's values in order.
        Dim DS As New DataSet
        ' The table's column names also serve as the parameters' source columns, so the adapter
        ' fills each ? from the column of the same name.
        Dim T As DataTable = DS.Tables.Add("Client")
        Dim Cmd As New OleDb.OleDbCommand("Insert into Client (ClientId, ClientPTId, Name, Address1, Address2, City, State, Zip, Country, " & _
            "Occupation, EmergencyContact, ContactPhone, ReferredBy, DOB, Gender, Height, HeightUnitsCode, Status, CreateDate, " & _
            "Notes, DoNotContact, ClientFee, StartDate, Practitioner_Code) Values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", DB)
        ' Split on spaces gives 24 names, in the same order as the insert's columns and its ?
        ' markers.
        For Each C As String In Split("ClientId ClientPTId Name Address1 Address2 City State Zip Country Occupation EmergencyContact ContactPhone " & _
                "ReferredBy DOB Gender Height HeightUnitsCode Status CreateDate Notes DoNotContact ClientFee StartDate Practitioner_Code")
            ' Columns not named below stay as text, so Gender, Height and ClientPTId are sent as
            ' strings.
            Dim Kind As OleDb.OleDbType = OleDb.OleDbType.VarWChar, Typ As Type = GetType(String)
            Select Case C
                Case "ClientId", "HeightUnitsCode", "ClientFee", "Practitioner_Code"
                    Kind = OleDb.OleDbType.Integer : Typ = GetType(Integer)
                Case "DOB", "CreateDate", "StartDate"
                    Kind = OleDb.OleDbType.DBTimeStamp : Typ = GetType(Date)
                Case "DoNotContact"
                    Kind = OleDb.OleDbType.Boolean : Typ = GetType(Boolean)
            End Select
            T.Columns.Add(C, Typ)
            Cmd.Parameters.Add(New OleDb.OleDbParameter(C, Kind, 0, C))
        Next
        ' The values follow the column order exactly. ClientFee is always 0 and StartDate always
        ' 1/1/1900; Height goes as the text typed.
        T.Rows.Add(NewId, Trim(EnClientId.Text), Trim(EnName.Text), EnAddress1.Text, EnAddress2.Text, EnCity.Text, EnState.Text, _
            EnZip.Text, EnCountry.Text, EnOccupation.Text, EnContact.Text, EnContactPhone.Text, EnReferred.Text, CmDOB.Value.Date, _
            IIf(CmGender.SelectedIndex = 0, "M", "F"), EnHeight.Text, HeightCodes(CmHeightUnits.SelectedIndex), "A", CmSince.Value.Date, _
            EnNotes.Text, CBNoMail.Checked, 0, #1/1/1900#, CmTrainer.SelectedItem.Id)
        ' Update runs only InsertCommand here, because the single row added is in the Added state.
        Dim DA As New OleDb.OleDbDataAdapter("Select * from Client", DB)
        DA.InsertCommand = Cmd
        DA.Update(DS, "Client")

        ' If the insert throws, ClientId stays -1 and the form stays open.
        ClientId = NewId
        Me.Close()
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath)
    End Sub

End Class
