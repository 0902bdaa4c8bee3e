' Keeps an in-memory list of CStaff records read from the Practitioner table and runs the
' staff-related queries and updates against it. GetAllStaff or Add(StaffId) fill the list from DB
' through CADORecordset. The lookups, Save, PopulateCombo and IsOnlyAdmin only scan that loaded
' list, so they see nothing until it is filled. DeleteStaff and CheckStartDate query and write the
' table directly. DeleteStaff moves the member's future schedule entries in FMain.DInfo to another
' owner, marks the row deleted, and then reloads the list.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Public Class CStaffs
    Inherits CollectionBase

	''' <summary>
	''' Linear scan for the smallest Id, seeded with 10000. An empty list, or one whose Ids are all
	''' 10000 or more, yields 10000; Ids 3, 7 and -1 yield -1.
	''' </summary>
	Public ReadOnly Property MinPractitionerCode() As Long
		Get
			Dim MinCode As Long, I As Integer
			
			MinCode = 10000
			For I = 0 To List.Count - 1
				If MinCode > List.Item(I).Id Then
					MinCode = List.Item(I).Id
				End If
			Next 
			
			MinPractitionerCode = MinCode
			
		End Get
	End Property
	
    ''' <summary>
    ''' Owner -1 is where DeleteStaff puts appointments it does not move to another member. That
    ''' owner counts as visible only if it has an appointment between 60 days back and 365 days
    ''' ahead and has a Practitioner row active on CurrentDate. For that owner the Visible column is
    ''' ignored. Any other code returns its Visible column, or False when no row is active on that
    ''' date.
    ''' </summary>
    Function IsVisible(ByVal Practitioner_Code As Short, ByVal CurrentDate As Date) As Boolean
        Dim STMP As String
        Dim PRs As CADORecordset
        Dim SDate As Date
        Dim EDate As Date
		Dim CollAppointments As Infragistics.Win.UltraWinSchedule.AppointmentsSubsetCollection

        PRs = New CADORecordset

        If Practitioner_Code = -1 Then
            SDate = Now.Date.AddDays(-60)
            EDate = Now.Date.AddDays(365)
            CollAppointments = FMain.DInfo.GetAppointmentsInRange(SDate, EDate, FMain.DInfo.Owners.Item("-1"))
            If CollAppointments.Count = 0 Then
                IsVisible = False
                Exit Function
            End If
        End If

        ' The backslashes in the format make #, / and the separators literal, so the date becomes
        ' a #MM/dd/yyyy# literal whatever the culture. A row is active when StartDate is on or
        ' before the date and EndDate is null or on or after it.
        STMP = "Select Visible from Practitioner where Practitioner_Code = " & Practitioner_Code.ToString
        STMP = STMP & " and StartDate <= " & Format(CurrentDate, "\#MM\/dd\/yyyy\#") & " and (EndDate is null or EndDate >= "
        STMP = STMP & Format(CurrentDate, "\#MM\/dd\/yyyy\#") & ")"
		PRs.Open(STMP, DB)

        If PRs.EOF Then
            IsVisible = False
        Else
            If Practitioner_Code = -1 Then
                IsVisible = True
            Else
                IsVisible = PRs.Fields(0).Value
            End If
        End If
		PRs.Close()


    End Function
    ''' <summary>
    ''' Only the first item with a matching id is removed. Leaving right after RemoveAt also avoids
    ''' indexing past the end, because the loop bound was fixed before the list shrank. An unknown
    ''' id changes nothing.
    ''' </summary>
    Sub Remove(ByVal StaffId As Integer)
        Dim I As Integer
        For I = 0 To List.Count - 1
            If StaffId = List.Item(I).id Then
                RemoveAt(I)
                Exit Sub
            End If
        Next
    End Sub


    ''' <summary>
    ''' Loads one row by code without the DeleteFlag and login filters that GetAllStaff applies, so
    ''' deleted staff can be added this way. When no row matches, nothing is added.
    ''' </summary>
    Sub Add(ByVal StaffId As Integer)

		Dim STMP As String
		Dim PR As CADORecordset
		Dim S As CStaff

		PR = New CADORecordset
		STMP = "Select Practitioner_Code, Practitioner_Name, PractitionerType, PractitionerPassword, "
		STMP = STMP & "PractitionerLogin, Question, Email, Visible, Address1, Address2, City, State, "
		STMP = STMP & "Zip, EmergencyContact, EmergencyPhone, DOB, SSN, GenderCode, Notes, Phone, "
		' The column list matches GetAllStaff's, so CStaff(PR) receives the same fields whichever
		' loader is used.
		STMP = STMP & "CalendarColor, StartDate, FrontOfficeFlag from Practitioner Where "
		STMP = STMP & "Practitioner_Code = " & StaffId.ToString
		PR.Open(STMP, DB)

		If PR.EOF Then
			PR.Close()
			Exit Sub
		End If

		S = New CStaff(PR)

		List.Add(S)
		PR.Close()

	End Sub
    ''' <summary>
    ''' An index past the end returns Nothing. A negative index goes on to List.Item, which throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Function GetStaffbyOrd(ByVal Index As Integer) As CStaff
        If Index > List.Count - 1 Then
            GetStaffbyOrd = Nothing
            Exit Function
        End If

        GetStaffbyOrd = List.Item(Index)

    End Function
    ''' <summary>
    ''' Compares by Id rather than by reference, so a different CStaff object with the same Id
    ''' counts as contained.
    ''' </summary>
    Function Contains(ByRef S As CStaff) As Boolean
        Dim I As Integer

        For I = 0 To List.Count - 1
            If S.Id = List.Item(I).Id Then
                Contains = True
                Exit Function
            End If
        Next

        Contains = False

    End Function
    Sub Add(ByRef S As CStaff)
        List.Add(S)
    End Sub
	
	''' <summary>
	''' Replaces the whole list. In demo mode only code 1 is loaded; otherwise only codes above 1
	''' are loaded, so code 1, -1 and other codes below 1 are left out. Deleted rows and rows
	''' without a login are also skipped. The ordering by name carries through to PopulateCombo.
	''' </summary>
	Sub GetAllStaff()
		
		Dim STMP As String
		Dim PR As CADORecordset
		Dim S As CStaff
		
		PR = New CADORecordset
		
		List.Clear()
		
		STMP = "Select Practitioner_Code, Practitioner_Name, PractitionerType, PractitionerPassword, "
		STMP = STMP & "PractitionerLogin, Question, Email, Visible, Address1, Address2, City, State, "
		STMP = STMP & "Zip, EmergencyContact, EmergencyPhone, DOB, SSN, GenderCode, Notes, Phone, "
		STMP = STMP & "CalendarColor, StartDate, FrontOfficeFlag from Practitioner Where "
        If Security.Demo Then
            STMP = STMP & "Practitioner_Code = 1 "
        Else
            STMP = STMP & "Practitioner_Code > 1 "
        End If
        STMP = STMP & " and DeleteFlag = False and not PractitionerLogin is null "
        STMP = STMP & "order by Practitioner_Name "
		PR.Open(STMP, DB)
		
		Do While Not PR.EOF
			S = New CStaff(PR)
			List.Add(S)
			PR.MoveNext()
		Loop 
		PR.Close()
		
	End Sub
    ''' <summary>
    ''' The CStaff objects themselves become the combo items, so SelectedItem gives back a CStaff.
    ''' When None is True, "&lt;None&gt;" sits at index 0 and every combo index is one more than its
    ''' list index. NoFrontOffice drops members whose FrontOfficeFlag is set.
    ''' </summary>
    Sub PopulateCombo(ByRef CM As System.Windows.Forms.ComboBox, Optional ByVal None As Boolean = True, Optional ByVal NoFrontOffice As Boolean = False)
        Dim I As Integer
        Dim Ck As Boolean

        I = 0
        CM.Items.Clear()
        If None Then CM.Items.Add("<None>")

        Do While Not I = List.Count
            If NoFrontOffice Then
                Ck = Not List.Item(I).FrontOfficeFlag
                If Ck Then CM.Items.Add(List.Item(I))
            Else
                CM.Items.Add(List.Item(I))
            End If
            I = I + 1
        Loop

    End Sub


    ''' <summary>
    ''' Delegates to the first member with that Id. The result is False both when no member matches
    ''' and when that member's Save(pnl) fails.
    ''' </summary>
    Function Save(ByVal StaffId As Short, ByVal pnl As System.Windows.Forms.Panel) As Boolean

        Dim I As Integer

        For I = 0 To List.Count - 1
            If List.Item(I).Id = StaffId Then
                If List.Item(I).Save(pnl) Then
                    Save = True
                Else
                    Save = False
                End If

                Exit Function
            End If
        Next

        Save = False

    End Function

    Function GetStaff(ByVal StaffId As Short) As CStaff
        Dim I As Integer

        For I = 0 To List.Count - 1
            If List.Item(I).Id = StaffId Then
                GetStaff = List.Item(I)
                Exit Function
            End If
        Next

        GetStaff = Nothing

    End Function
    ''' <summary>
    ''' Counts administrators in the loaded list other than StaffId, and returns True when there are
    ''' none, even if StaffId is not itself an administrator. With administrators {4}, StaffId 4
    ''' gives True and StaffId 7 gives False.
    ''' </summary>
    Friend Function IsOnlyAdmin(ByVal StaffId As Short) As Boolean
        Dim C As Short
        Dim S As CStaff

        For Each S In List
            If S.AdministratorFlag And S.Id <> StaffId Then
                C = C + 1
            End If
        Next

        If C = 0 Then
            Return True
        End If

        Return False

    End Function
	

	''' <summary>
	''' Returns False on no selection, on a sole administrator, or when any prompt is declined or
	''' cancelled. On success it returns True with the list reloaded.
	''' </summary>
	Function DeleteStaff(ByVal StaffId As Short) As Boolean
		
		Dim appt As CAppointment
		Dim PRs As CADORecordset
		Dim SQL As String
		Dim CollAppointments, CollAppointments1 As Infragistics.Win.UltraWinSchedule.AppointmentsSubsetCollection
		Dim Reply As Microsoft.VisualBasic.MsgBoxResult
		Dim MoveSD As Integer
		Dim NewUserId As Long
		Dim U As FmChangeUser
		
		PRs = New CADORecordset
		
        If StaffId = -1 Then
            MsgBox("Select a User to delete.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If


        If IsOnlyAdmin(StaffId) Then
            MsgBox("Unable to delete, there must be at least one Administrative User. Set another user to be an Adminstrative User.", MsgBoxStyle.OkOnly, Security.Title)
            Return False
        End If


        Reply = MsgBox("Are you sure you wish to delete the Staff Member?", MsgBoxStyle.YesNo, Security.Title)
        If Reply = MsgBoxResult.No Then
            Return False
        End If


        ' A front-office member's row is removed outright and the list reloaded, with no
        ' appointment handling.
        SQL = "Select FrontOfficeFlag from Practitioner where Practitioner_Code = " & StaffId.ToString
        PRs.Open(SQL, DB)

        If PRs.Fields(0).Value Then
            PRs.Close()
            SQL = "Delete from Practitioner where Practitioner_Code = " & StaffId.ToString
            DC.Execute(SQL)
            List.Clear()
            GetAllStaff()
            Return True
        End If
        PRs.Close()


        ' Future appointments run from tomorrow to ten years ahead.
        CollAppointments = FMain.DInfo.GetAppointmentsInRange(Now.Date.AddDays(1), Now.AddYears(10), FMain.DInfo.Owners.Item(StaffId.ToString))
        If CollAppointments.Count > 0 Then
            Reply = MsgBox("This Staff Member has future appointments/classes. Would you like to move the existing appointments/classes to an existing Staff Member? Select Yes to move to an existing Staff Member. If you select No the appointments/Classes will be moved to an unassigned column so they can be reassigned at a later date.", MsgBoxStyle.YesNoCancel, Security.Title)
            If Reply = MsgBoxResult.Yes Then
                ' ExcludeId keeps the member being deleted out of the choices. A PractitionerId of
                ' -1 returns False, so the loop body runs at most once.
                U = New FmChangeUser
                NewUserId = -1
                U.ExcludeId = StaffId
                Do While NewUserId = -1
                    U.ShowDialog()
                    U.Dispose()
                    NewUserId = U.PractitionerId
                    If NewUserId = -1 Then
                        Return False
                    End If
                Loop
            ElseIf Reply = MsgBoxResult.Cancel Then
                Return False
            Else
                NewUserId = -1
            End If

			' Owner -1's StartDate is moved back so that IsVisible finds its row active. This
			' happens only when StartDate is null or later than today. If the first appointment
			' found for that owner started five days ago, StartDate becomes that day; otherwise it
			' becomes today.
			If NewUserId = -1 Then
				
				SQL = "Select StartDate from Practitioner where Practitioner_Code = -1 "
				PRs.Open(SQL, DB)
				
                If Not IsDBNull(PRs.Fields(0).Value) Then
                    If PRs.Fields(0).Value > Now.Date Then
                        MoveSD = 1
                    Else
                        MoveSD = 0
                    End If
                Else
                    MoveSD = 1
                End If
				If MoveSD Then
					CollAppointments1 = FMain.DInfo.GetAppointmentsInRange(IIf(IsDBNull(PRs.Fields(0).Value), Now.AddYears(-10), PRs.Fields(0).Value), Now.AddYears(10), FMain.DInfo.Owners.Item(NewUserId.ToString))
					If CollAppointments1.Count > 0 Then
						If CollAppointments1.Item(0).StartDateTime < Now.Date Then
							SQL = "Update Practitioner Set StartDate = " & Format(CollAppointments1.Item(0).StartDateTime.Date, "\#MM\/dd\/yyyy\#")
							SQL = SQL & " where Practitioner_Code = -1 "
						Else
							SQL = "Update Practitioner Set StartDate = " & Format(Now.Date, "\#MM\/dd\/yyyy\#")
							SQL = SQL & " where Practitioner_Code = -1 "
						End If
					Else
						SQL = "Update Practitioner Set StartDate = " & Format(Now.Date, "\#MM\/dd\/yyyy\#")
						SQL = SQL & " where Practitioner_Code = -1 "
					End If
					DC.Execute(SQL)
				End If
				PRs.Close()
			End If
			
			' Single appointments just change owner. Recurring ones are split at Now, given to
			' NewUserId and saved. The range is fetched again on each pass, so the loop ends once
			' StaffId owns no future appointments.
			Do
				appt = New CAppointment(CollAppointments.Item(0), DialogStatus.UNKNOWN)
                If appt.IsSingleAppointment Then
                    CollAppointments.Item(0).Owner = FMain.DInfo.Owners.Item(NewUserId.ToString)
                Else
                    appt.SetStatus = DialogStatus.EDIT_RECURRING_DLG
                    appt.DivideRecurrence(Now, NewUserId)
                    FMain.SaveAppointments()
                End If


                CollAppointments = FMain.DInfo.GetAppointmentsInRange(Now.Date.AddDays(1), Now.AddYears(10), FMain.DInfo.Owners.Item(StaffId.ToString))

            Loop While CollAppointments.Count <> 0
			
		End If
		
		
		' A soft delete: DeleteFlag -1 is Jet's True and EndDate becomes today. The reload then
		' drops the member through GetAllStaff's DeleteFlag = False filter.
		SQL = "Update Practitioner Set DeleteFlag = -1, EndDate = " & Format(Now, "\#MM\/dd\/yyyy\#") & " where "
		SQL = SQL & "Practitioner_Code = " & CStr(StaffId)
		DC.Execute(SQL)
		
		List.Clear()
		GetAllStaff()
		
		DeleteStaff = True
		
	End Function
	
    ''' <summary>
    ''' Front office: fails once two or more front-office rows exist, counting deleted ones. Other
    ''' staff: counts licensed members active on SDate. Adding needs a count below
    ''' Security.Licenses, while editing allows a count equal to it because the edited member is
    ''' already counted. With 5 licences and a count of 5, adding fails and editing passes.
    ''' </summary>
    Function CheckStartDate(ByVal SDate As Date, ByVal Add As Boolean, ByVal FrontOffice As Boolean) As Boolean
        Dim STMP As String
        Dim PRs As CADORecordset

        PRs = New CADORecordset

        If FrontOffice Then
            STMP = "Select Count(*) from Practitioner where FrontOfficeFlag = True "
            PRs.Open(STMP, DB)

            If IsDBNull(PRs.Fields(0).Value) Then
                Return True
            End If

            If PRs.Fields(0).Value >= 2 Then
                Return False
            End If


            Return True
        End If

        STMP = "Select Count(*) from Practitioner where StartDate <= " & Format(SDate.Date, "\#MM\/dd\/yyyy\#") & " and ("
        ' EndDate is compared with 23:59:59 on SDate, so a member whose EndDate falls on SDate
        ' itself, stored at midnight, is not counted.
        STMP = STMP & "EndDate is null or EndDate > " & Format(SDate.Date, "\#MM\/dd\/yyyy") & " 23:59:59#) and Practitioner_Code > 1 "
        STMP = STMP & "and FrontOfficeFlag = False and not PractitionerLogin is null "
        PRs.Open(STMP, DB)

        If IsDBNull(PRs.Fields(0).Value) Then
            Return True
        End If

        If Add And PRs.Fields(0).Value >= Security.Licenses Then
            Return False
        End If

        If Not Add And PRs.Fields(0).Value > Security.Licenses Then
            Return False
        End If

        Return True

    End Function

End Class
