''' <summary>
''' Lists the client's Membership rows and lets the user add one, change one or end one. A row is
''' active while StartDate &lt;= Now &lt;= EndDate; an open membership ends on 1/1/2099. The monthly
''' fee posting (FmMain AddMembershipFee) reads these rows after the dialog closes.
''' </summary>
Public Class FmMemberships
    ''' <summary>
    ''' Must be set before the form is shown: every query filters on it, and the saves and the End
    ''' button match rows on MembershipId together with it.
    ''' </summary>
    Public ClientId As Long
    ''' <summary>
    ''' -1 means the fields hold a new membership, so PBSave inserts; otherwise it is the
    ''' MembershipId of the selected row and PBSave updates that row. SelectedIndexChanged sets it
    ''' and ClearFields resets it.
    ''' </summary>
    Private EditId As Long = -1
    ''' <summary>
    ''' Stands for "no end": a null EndDate is read as this, an unchecked end picker saves it, and
    ''' any EndDate at or after it counts as open.
    ''' </summary>
    Private Shared ReadOnly OpenEnd As Date = New Date(2099, 1, 1)

    Private Class CMembership
        Public MembershipId As Long
        Public Description As String
        Public Fee As Double
        Public StartDate As Date
        Public EndDate As Date

        ''' <summary>
        ''' Open rows show "from" and the start; closed rows show both dates, with "(ended)" only
        ''' once EndDate has passed Now, so a row ending later today is not marked.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim S As String = Description & " - " & Format(Fee, "currency") & "  "
            If EndDate >= OpenEnd Then
                S &= "from " & Format(StartDate, "short date")
            Else
                S &= Format(StartDate, "short date") & " to " & Format(EndDate, "short date")
                If EndDate < Now Then S &= " (ended)"
            End If
            Return S
        End Function
    End Class

    Private Sub FmMemberships_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' -1 asks PopulateList to select nothing. Selecting the first row then fills the fields
        ' through SelectedIndexChanged, and an empty list goes straight to a blank new entry.
        PopulateList(-1)
        If LBMemberships.Items.Count > 0 Then
            LBMemberships.SelectedIndex = 0
        Else
            ClearFields()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list in StartDate, then MembershipId, order. Null columns become "", fee 0,
    ''' start today and end OpenEnd.
    ''' </summary>
    Private Sub PopulateList(ByVal SelectId As Long)
        Dim RS As New CADORecordset
        Dim M As CMembership

        LBMemberships.Items.Clear()
        RS.Open("Select MembershipId, Description, Fee, StartDate, EndDate from Membership where ClientId = " & _
            ClientId.ToString & " order by StartDate, MembershipId", DB)
        Do While Not RS.EOF
            M = New CMembership
            M.MembershipId = RS.Fields("MembershipId").Value
            M.Description = IIf(IsDBNull(RS.Fields("Description").Value), "", RS.Fields("Description").Value)
            M.Fee = IIf(IsDBNull(RS.Fields("Fee").Value), 0, RS.Fields("Fee").Value)
            M.StartDate = IIf(IsDBNull(RS.Fields("StartDate").Value), Date.Today, RS.Fields("StartDate").Value)
            M.EndDate = IIf(IsDBNull(RS.Fields("EndDate").Value), OpenEnd, RS.Fields("EndDate").Value)
            LBMemberships.Items.Add(M)
            ' Setting SelectedIndex here fires SelectedIndexChanged for the row just added, which
            ' reloads the fields and EditId from it.
            If M.MembershipId = SelectId Then LBMemberships.SelectedIndex = LBMemberships.Items.Count - 1
            RS.MoveNext()
        Loop
        RS.Close()
    End Sub

    ' Blank fields for a new membership, starting today with no end.
    Private Sub ClearFields()
        EditId = -1
        ' ClearSelected fires SelectedIndexChanged with no item, and that handler exits early, so
        ' the values set below are kept.
        LBMemberships.ClearSelected()
        EnDescription.Text = "Membership"
        EnFee.Value = 0
        CmStart.Value = Date.Today
        CmEnd.Value = Date.Today
        ' The picker starts at today but unchecked, so saving without touching it stores OpenEnd.
        CmEnd.Checked = False
        PBEnd.Enabled = False
        EnDescription.Focus()
    End Sub

    Private Sub LBMemberships_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBMemberships.SelectedIndexChanged
        Dim M As CMembership = LBMemberships.SelectedItem
        If M Is Nothing Then Exit Sub
        EditId = M.MembershipId
        EnDescription.Text = M.Description
        EnFee.Value = M.Fee
        CmStart.Value = M.StartDate.Date
        ' An open row shows an unchecked picker at today rather than the year 2099.
        If M.EndDate >= OpenEnd Then
            CmEnd.Value = Date.Today
            CmEnd.Checked = False
        Else
            CmEnd.Value = M.EndDate.Date
            CmEnd.Checked = True
        End If
        ' The End button stays on for rows that end later or not at all, including ones not yet
        ' started. A row that ended yesterday turns it off.
        PBEnd.Enabled = M.EndDate >= Now
    End Sub

    Private Sub PBNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNew.Click
        ClearFields()
    End Sub

    Private Sub PBSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSave.Click
        Dim Cmd As OleDb.OleDbCommand
        Dim Id As Object
        Dim NewId As Long = EditId
        Dim EndDate As Date

        If Len(Trim(EnDescription.Text)) = 0 Then
            MsgBox("A description must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        If EnFee.Value <= 0 Then
            MsgBox("A valid fee must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' A chosen end date lasts to the end of that day; none means open-ended.
        If CmEnd.Checked Then
            If CmEnd.Value.Date < CmStart.Value.Date Then
                MsgBox("The end date must not be before the start date.", MsgBoxStyle.OkOnly, Security.Title)
                Exit Sub
            End If
            ' For example, an end of 3/31 is stored as 3/31 23:59:59, so the row stays active for
            ' all of that day.
            EndDate = CmEnd.Value.Date.AddDays(1).AddSeconds(-1)
        Else
            EndDate = OpenEnd
        End If

        If EditId = -1 Then
            ' Membership ids count up per client, as FmStart numbers the first one 1.
            Cmd = New OleDb.OleDbCommand("Select Max(MembershipId) from Membership where ClientId = ?", DB)
            AddParam(Cmd, OleDb.OleDbType.Integer, ClientId)
            Id = Cmd.ExecuteScalar()
            ' The new id is the client's highest plus one: a highest of 3 gives 4, and no rows at
            ' all give 1.
            If Id Is Nothing OrElse IsDBNull(Id) Then NewId = 1 Else NewId = CLng(Id) + 1
            ' OleDb binds ? markers by position, so the AddParam calls below must follow this
            ' column order. The update text keeps the same order, with MembershipId and ClientId
            ' last in its where clause.
            Cmd = New OleDb.OleDbCommand("Insert into Membership (Description, Fee, StartDate, EndDate, MembershipId, ClientId) " & _
                "Values (?, ?, ?, ?, ?, ?)", DB)
        Else
            Cmd = New OleDb.OleDbCommand("Update Membership set Description = ?, Fee = ?, StartDate = ?, EndDate = ? " & _
                "where MembershipId = ? and ClientId = ?", DB)
        End If
        AddParam(Cmd, OleDb.OleDbType.VarWChar, Trim(EnDescription.Text))
        ' The fee is kept to cents, so 19.999 is stored as 20.
        AddParam(Cmd, OleDb.OleDbType.Currency, Math.Round(CDbl(EnFee.Value), 2))
        AddParam(Cmd, OleDb.OleDbType.DBTimeStamp, CmStart.Value.Date)
        AddParam(Cmd, OleDb.OleDbType.DBTimeStamp, EndDate)
        AddParam(Cmd, OleDb.OleDbType.Integer, NewId)
        AddParam(Cmd, OleDb.OleDbType.Integer, ClientId)
        Cmd.ExecuteNonQuery()
        ' Reselecting the saved row sets EditId to NewId, so a second Save updates the row instead
        ' of inserting a copy.
        PopulateList(NewId)
    End Sub

    Private Sub PBEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBEnd.Click
        Dim Cmd As OleDb.OleDbCommand

        If EditId = -1 Then Exit Sub
        If MsgBox("End this membership now? No further monthly fees will be posted for it.", MsgBoxStyle.YesNo, Security.Title) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Ending at this moment makes the row inactive at once (EndDate >= Now fails).
        Cmd = New OleDb.OleDbCommand("Update Membership set EndDate = ? where MembershipId = ? and ClientId = ?", DB)
        ' Now carries the time of day, unlike the day-end value PBSave stores.
        AddParam(Cmd, OleDb.OleDbType.DBTimeStamp, Now)
        AddParam(Cmd, OleDb.OleDbType.Integer, EditId)
        AddParam(Cmd, OleDb.OleDbType.Integer, ClientId)
        Cmd.ExecuteNonQuery()
        ' After the reload the row's EndDate is before Now, so reselecting it turns PBEnd off.
        PopulateList(EditId)
    End Sub

    Private Sub AddParam(ByVal Cmd As OleDb.OleDbCommand, ByVal T As OleDb.OleDbType, ByVal V As Object)
        ' The parameter is nameless, so only the order of the Add calls ties it to its ? marker.
        Dim P As New OleDb.OleDbParameter("", T, 0, "")
        P.Value = V
        Cmd.Parameters.Add(P)
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        ' Changes are written only by Save and End, so anything typed but not saved is lost here.
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_clientmgmt_billing.html")
    End Sub
End Class
