''' <summary>
''' Lets the user tick staff members for an item from the full Staffs list. Load pre-ticks anyone
''' already in MStaff and, when ItemId is set, anyone linked to that item in ItemsStaff. OK insists
''' on at least one tick. With an ItemId it rewrites that item's ItemsStaff rows; without one it
''' refills MStaff, so the caller must supply MStaff in that case.
''' </summary>
Public Class FmMultiStaff

  ''' <summary>
  ''' -1 means no saved item, so the selection goes into MStaff instead of the database.
  ''' </summary>
  Public ItemId As Long = -1
  ''' <summary>
  ''' Stays -1 unless OK succeeds, in which case it holds the number of ticked staff.
  ''' </summary>
  Public StaffCount As Long = -1
  Public MStaff As CStaffs

  Private Sub FmMultiStaff_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim RS As New CADORecordset
    Dim I As Integer


    For Each D As CStaff In Staffs
      LBStaff.Items.Add(D)
      If Not MStaff Is Nothing Then If MStaff.Contains(D) Then LBStaff.SetItemChecked(LBStaff.Items.Count - 1, True)
    Next

    If ItemId <> -1 Then
      Dim SQL As String = "Select Practitioner_Code from ItemsStaff where ItemId = " & ItemId
      RS.Open(SQL, DB)
      Do Until RS.EOF

        I = 0
        Do While I < LBStaff.Items.Count AndAlso LBStaff.Items(I).Id <> RS.Fields(0).Value
          I += 1
        Loop
        If I < LBStaff.Items.Count Then LBStaff.SetItemChecked(I, True)

        RS.MoveNext()
      Loop

      RS.Close()
    End If

  End Sub

  Private Sub PBCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBCancel.Click
    Close()
  End Sub

  Private Sub PBOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBOk.Click

    Dim SQL As String

    If LBStaff.CheckedItems.Count < 1 Then
      MsgBox("At least one staff member must be selected.", , Security.Title)
      Exit Sub
    End If

    If ItemId <> -1 Then

      'Delete Current Entries
      DC.Execute("Delete from ItemsStaff where ItemId = " & ItemId)

      ' Old rows were deleted first, so after this loop the table holds exactly one row per ticked
      ' staff member and unticked ones disappear.
      For Each D As CStaff In LBStaff.CheckedItems
        SQL = "Insert into ItemsStaff (ItemId, Practitioner_Code) Values (" & ItemId
        SQL &= ", " & D.Id & ")"
        DC.Execute(SQL)
      Next

    Else
      ' Clearing before adding makes MStaff mirror the ticks exactly instead of accumulating
      ' duplicates.
      MStaff.Clear()
      For Each D As CStaff In LBStaff.CheckedItems
        MStaff.Add(D)
      Next

    End If

    StaffCount = LBStaff.CheckedItems.Count

    ' Only this path returns OK; Cancel closes with no result and leaves StaffCount at -1.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()

  End Sub

  Private Sub PBHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBHelp.Click
    Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_schedule_manage.html")
  End Sub


End Class
