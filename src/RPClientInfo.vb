''' <summary>
''' One client's details (RptSettings.Client, read again from the database), then the client's
''' phones, e-mails and doctors, each listed by an RPSubList.
''' </summary>
Public Class RPClientInfo

    Public RptSettings As CReport
    ''' <summary>
    ''' The client shown throughout the report, fixed in ReportStart and read by the header and by
    ''' each sublist.
    ''' </summary>
    Private C As CClient
    ''' <summary>
    ''' Position in ListTypes and ListTitles for the current detail pass. It is -1 before the first
    ''' FetchData.
    ''' </summary>
    Private List As Integer

    ''' <summary>
    ''' ListTypes and ListTitles are matched by index, so adding a list means adding an entry to
    ''' both at the same place.
    ''' </summary>
    Private Shared ReadOnly ListTypes() As String = {"P", "E", "D"}
    Private Shared ReadOnly ListTitles() As String = {"Phone Numbers", "E-mail Addresses", "Doctors"}

    Private Sub RPClientInfo_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        ' The reset lets a rerun of the same object begin again with phones.
        List = -1
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        C = New CClient(RptSettings.Client.ClientId)
        ' A client not (or no longer) in the database is shown as it was given.
        If C.ClientId = -1 Then C = RptSettings.Client
    End Sub

    Private Sub RPClientInfo_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        ' One detail pass for each kind of list.
        List = List + 1
        ' List goes 0, 1, 2, and then 3 is past the last index, so there are exactly three detail
        ' passes.
        eArgs.EOF = List > ListTypes.Length - 1
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub ReportHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportHeader1.Format
        With C
            EnName.Text = .Name
            EnClientId.Text = .ClientPTId
            ' 1/1/1900 is the empty date of birth.
            EnDOB.Text = IIf(.DOB <= #1/1/1900#, "", Format(.DOB, "short date"))
            ' Codes other than M and F are shown as stored.
            EnGender.Text = IIf(.Gender = "M", "Male", IIf(.Gender = "F", "Female", .Gender))
            ' A height of "" or "0" prints blank instead of going through GetHeight.
            EnHeight.Text = IIf(.Height = "" Or .Height = "0", "", .GetHeight())
            EnOccupation.Text = .Occupation
            EnSince.Text = IIf(.Since <= #1/1/1900#, "", Format(.Since, "short date"))
            EnTrainer.Text = .TrainerName
            EnNoMail.Text = IIf(.NoMail, "Yes", "No")
            EnStatus.Text = IIf(.IsActive, "Active", "Inactive")
            EnAddress.Text = RPMailingList.AddressLines(.Address1, .Address2, .City, .State, .Zip, .Country)
            EnContact.Text = .Contact
            EnContactPhone.Text = .ContactPhone
            EnReferred.Text = .Referred
            EnNotes.Text = .Notes
        End With
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' A new subreport each pass keeps each list's Type and ClientId separate.
        Dim Sub1 As New RPSubList
        LList.Text = ListTitles(List)
        Sub1.Type = ListTypes(List)
        Sub1.ClientId = C.ClientId
        SubList.Report = Sub1
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
