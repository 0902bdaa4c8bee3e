' Edits one block of a practitioner's working hours: a start time, an end time and the weekdays
' they apply to, stored in PractitionerHours as one row per weekday. The caller presets
' PractitionerCode, HourId, StartTime and EndTime before the form loads. On load, a non-negative
' HourId pulls that row's times, then ticks every day whose row has the same times. OK deletes the
' rows matching the loaded times and inserts one fresh row per ticked day. CancelFlag is only
' cleared on OK.
Imports Infragistics.Win.UltraWinEditors

Public Class FmWorkHours

    Public PractitionerCode As Long
    ''' <summary>
    ''' When this is -1, load skips the lookup and OK skips the delete, so the form acts as a
    ''' new-block entry.
    ''' </summary>
    Public HourId As Long
    Public StartTime As Date
    Public EndTime As Date
    Public CancelFlag As Boolean

    Private Sub FmWorkHours_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ChkRS As New CADORecordset
        Dim Sql As String


        If HourId > -1 Then
            Sql = "Select StartHour, EndHour from PractitionerHours where HourId = " & HourId.ToString _
                    & " and PractitionerCode = " & PractitionerCode.ToString
            ChkRS.Open(Sql, DB)
            ' Reads the first row returned; the lookup expects a row to exist for this HourId.
            StartTime = ChkRS.Fields("StartHour").value
            EndTime = ChkRS.Fields("EndHour").value
            ChkRS.Close()

            ' Rows with identical start and end times count as one block across weekdays, so this
            ' collects every day of the block.
            Sql = "Select WorkDay From PractitionerHours where StartHour = #" & StartTime.ToString _
                    & "# and EndHour = #" & EndTime.ToString & "# and PractitionerCode = "
            Sql = Sql & PractitionerCode.ToString
            ChkRS.Open(Sql, DB)
            Do While Not ChkRS.EOF()
                ' WorkDay 0 to 6 maps Sunday to Saturday; any other value ticks nothing.
                Select Case CInt(ChkRS.Fields("WorkDay").value)
                    Case 0
                        CBSunday.Checked = True
                    Case 1
                        CBMonday.Checked = True
                    Case 2
                        CBTuesday.Checked = True
                    Case 3
                        CBWednesday.Checked = True
                    Case 4
                        CBThursday.Checked = True
                    Case 5
                        CBFriday.Checked = True
                    Case 6
                        CBSaturday.Checked = True
                End Select

                ChkRS.MoveNext()
            Loop
            ChkRS.Close()
        End If
        ' Both paths reach here, so the editors always show StartTime and EndTime, whether loaded
        ' or preset by the caller.
        CmStartTime.Value = StartTime
        CmEndTime.Value = EndTime
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        ' Closing here leaves CancelFlag as the caller set it.
        Me.Close()
    End Sub
    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        Dim ChkRS As New CADORecordset
        ' Bounds 0 to 7 give eight slots, of which at most seven are filled.
        Dim Days(7) As Short
        Dim DayCount As Short
        Dim Sql As String
        Dim AddHour As Short
        Dim I As Short

        DayCount = 0

        If CBSunday.Checked = False And CBMonday.Checked = False And CBTuesday.Checked = False _
            And CBWednesday.Checked = False And CBThursday.Checked = False And CBFriday.Checked = False _
            And CBSaturday.Checked = False Then
            MsgBox("At least one day must be selected.", , Security.Title)
            Exit Sub
        End If
        ' Matches on the loaded StartTime and EndTime, not the editor values, so the old block is
        ' removed even if the times were changed.
        If HourId <> -1 Then
            Sql = "Select HourId from PractitionerHours where PractitionerCode = " _
                & PractitionerCode.ToString & " and StartHour = #" & StartTime & "# and EndHour = #" & EndTime & "#"
            ChkRS.Open(Sql, DB)
            Do While Not ChkRS.EOF()
                Sql = "Delete from PractitionerHours where PractitionerCode = " & PractitionerCode.ToString
                Sql += " and HourId = " & ChkRS.Fields("HourId").value
                DC.Execute(Sql)
                ChkRS.MoveNext()
            Loop
        End If
        ChkRS.Close()

        'Get Max HourID
        Sql = "Select Max(HourId) from PractitionerHours where PractitionerCode = " & PractitionerCode.ToString
        ChkRS.Open(Sql, DB)
        ' Max returns Null when the practitioner has no rows, so numbering starts at 1; if the max
        ' is 12, the first insert gets 13.
        If IsDBNull(ChkRS.Fields(0).Value) = True Then
            AddHour = 1
        Else
            AddHour = ChkRS.Fields(0).Value + 1
        End If
        ChkRS.Close()

        ' Packs ticked days into Days in Sunday-first order; for example, Monday and Wednesday
        ' give Days = {1, 3} and DayCount = 2.
        If CBSunday.Checked = True Then
            Days(DayCount) = 0
            DayCount = DayCount + 1
        End If
        If CBMonday.Checked = True Then
            Days(DayCount) = 1
            DayCount = DayCount + 1
        End If
        If CBTuesday.Checked = True Then
            Days(DayCount) = 2
            DayCount = DayCount + 1
        End If
        If CBWednesday.Checked = True Then
            Days(DayCount) = 3
            DayCount = DayCount + 1
        End If
        If CBThursday.Checked = True Then
            Days(DayCount) = 4
            DayCount = DayCount + 1
        End If
        If CBFriday.Checked = True Then
            Days(DayCount) = 5
            DayCount = DayCount + 1
        End If
        If CBSaturday.Checked = True Then
            Days(DayCount) = 6
            DayCount = DayCount + 1
        End If

        ' Each day gets its own HourId: with AddHour 13, Monday becomes 13 and Wednesday 14, both
        ' with the same times, so load regroups them.
        For I = 0 To DayCount - 1
            Sql = "Insert into PractitionerHours (PractitionerCode, HourId, StartHour, EndHour, "
            Sql = Sql & "WorkDay) Values (" & PractitionerCode.ToString & ", " & AddHour.ToString
            Sql += ", #" & CmStartTime.Value & "#, #" & CmEndTime.Value & "#, "
            Sql = Sql & Days(I).ToString & ")"
            DC.Execute(Sql)
            AddHour = AddHour + 1
        Next

        ' Only a successful save clears CancelFlag.
        CancelFlag = False
        Me.Close()
    End Sub
    Private Sub CmStartTime_EditorSpinButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.SpinButtonClickEventArgs) Handles CmStartTime.EditorSpinButtonClick
        Dim CurrTime As Date

        CurrTime = CmStartTime.Value
        ' PreviousItem moves the time one hour later and NextItem one hour earlier; any other
        ' button writes back the value unchanged.
        If e.ButtonType = Infragistics.Win.UltraWinEditors.SpinButtonItem.PreviousItem Then
            CurrTime = CurrTime.AddHours(1)
        ElseIf e.ButtonType = Infragistics.Win.UltraWinEditors.SpinButtonItem.NextItem Then
            CurrTime = CurrTime.AddHours(-1)
        End If
        CmStartTime.Value = CurrTime
    End Sub
    Private Sub CmEndTime_EditorSpinButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.SpinButtonClickEventArgs) Handles CmEndTime.EditorSpinButtonClick
        Dim CurrTime As Date

        CurrTime = CmEndTime.Value
        ' Same hour stepping as the start time editor.
        If e.ButtonType = Infragistics.Win.UltraWinEditors.SpinButtonItem.PreviousItem Then
            CurrTime = CurrTime.AddHours(1)
        ElseIf e.ButtonType = Infragistics.Win.UltraWinEditors.SpinButtonItem.NextItem Then
            CurrTime = CurrTime.AddHours(-1)
        End If
        CmEndTime.Value = CurrTime
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_adminsetup_staff.html")
    End Sub


End Class
