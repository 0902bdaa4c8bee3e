''' <summary>
''' Asks for the second date range of the sales comparison report. Rpt comes in with the first
''' range set; OK writes StartDate2 and EndDate2 into it and clears CancelFlag, any other close
''' leaves CancelFlag True and the report is not made.
''' </summary>
Public Class FmReportCompare
    Public Rpt As CReport
    Public CancelFlag As Boolean = True

    Private Sub FmReportCompare_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CancelFlag = True
        LRange1.Text = Format(Rpt.StartDate, "short date") & " - " & Format(Rpt.EndDate, "short date")
        ' The second range is offered as the same span one year earlier.
        CmStart2.Value = YearBefore(Rpt.StartDate)
        CmEnd2.Value = YearBefore(Rpt.EndDate)
    End Sub

    ' A date the picker cannot show (an unset one) gives today instead.
    Private Function YearBefore(ByVal D As Date) As Date
        If D.Year <= DateTimePicker.MinimumDateTime.Year Then Return Date.Today
        Return D.Date.AddYears(-1)
    End Function

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        If CmStart2.Value.Date > CmEnd2.Value.Date Then
            MsgBox("The start date must not be after the end date.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If
        ' Both ends are whole days, as the first range's pickers give them.
        Rpt.StartDate2 = CmStart2.Value.Date
        Rpt.EndDate2 = CmEnd2.Value.Date
        CancelFlag = False
        Me.Close()
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        CancelFlag = True
        Me.Close()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_reports.html")
    End Sub
End Class
