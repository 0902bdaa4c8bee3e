''' <summary>
''' The visible items with each of their quantity prices and the price per unit. The item's name and
''' type head its first price line.
''' </summary>
Public Class RPPriceList

    Public RptSettings As CReport
    Private DsItems As CADORecordset
    ''' <summary>
    ''' LastItem holds the ItemId of the previous row. It starts at Long.MinValue, so the first row
    ''' always opens a new item.
    ''' </summary>
    Private LastItem As Long
    Private Count As Integer

    Private Sub RPPriceList_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        DsItems = Nothing
        LastItem = Long.MinValue
        Count = 0
        RptSettings.GetMargins(Document.Printer.PrinterSettings, PageSettings, 0.25)
        Try
            ImLogo.Image = Image.FromFile(PicPath & RptSettings.Logo)
        Catch x As Exception
        End Try
        LFacilityName.Text = GetReg("Facility", "")
        LSubTitle.Text = "As of " & Format(Date.Now, "short date")
    End Sub

    Private Sub RPPriceList_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim SQL As String
        If DsItems Is Nothing Then
            DsItems = New CADORecordset
            SQL = "Select Items.ItemId, Items.[Name], ItemCode, ItemPrices.Quantity, ItemPrices.Price "
            ' The join means an item with no ItemPrices row does not appear.
            SQL &= "from Items, ItemPrices where Items.ItemId = ItemPrices.ItemId and VisibleFlag = True "
            ' Sorting by ItemId after Name keeps each item's rows together even when two items
            ' share a name. Within an item, prices run from the smallest quantity up.
            SQL &= "order by Items.[Name], Items.ItemId, ItemPrices.Quantity"
            DsItems.Open(SQL, DB)
        Else
            DsItems.MoveNext()
        End If
        eArgs.EOF = DsItems.EOF
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        LDate.Text = "Date: " & Format(Date.Now, "short date")
        LPage.Text = "Page " & Me.PageNumber.ToString
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim Price As Double = IIf(IsDBNull(DsItems.Fields("Price").Value), 0, DsItems.Fields("Price").Value)
        Dim Qty As Long = IIf(IsDBNull(DsItems.Fields("Quantity").Value), 0, DsItems.Fields("Quantity").Value)
        ' A change of ItemId starts a new item: its name and type print once, and Count goes up by
        ' one.
        If DsItems.Fields("ItemId").Value <> LastItem Then
            LastItem = DsItems.Fields("ItemId").Value
            ' Count counts items, not price lines.
            Count = Count + 1
            EnItem.Text = DsItems.Fields("Name").Value.ToString
            ' ItemCode as FmItems sets it: S session, C class, I item.
            Select Case DsItems.Fields("ItemCode").Value.ToString
                Case "S" : EnType.Text = "Session"
                Case "C" : EnType.Text = "Class"
                Case Else : EnType.Text = "Item"
            End Select
        Else
            ' Later price lines of the same item leave these columns blank.
            EnItem.Text = ""
            EnType.Text = ""
        End If
        EnQuantity.Text = Qty.ToString
        EnPrice.Text = Format(Price, "currency")
        ' Example: Price 100 for Qty 12 gives 8.33 per unit. A zero or null quantity leaves the
        ' column blank rather than dividing by zero.
        If Qty > 0 Then EnUnit.Text = Format(Math.Round(Price / Qty, 2), "currency") Else EnUnit.Text = ""
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        EnCount.Text = "Items: " & Count.ToString
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        LFacility.Text = GetReg("FacilityInfo", "")
    End Sub

End Class
