' Records a client's purchase of a priced item through a dialog. On load, it fills the item combo
' box with CComboItem entries built from visible items joined to their prices. Choosing an item,
' or editing the price or quantity, refreshes the total label. OK validates the input and takes
' the next purchase number for the client. It then inserts one Purchases row built from the
' selected entry and the editor values, and closes the form.
Imports System.Math
Public Class FmPurchase
    Public ClientId As Long
    ''' <summary>
    ''' -1 makes Load reset the quantity to 1 and the price to 0.
    ''' </summary>
    Public PurchaseId As Long = -1
    ''' <summary>
    ''' -1 lists every visible item; any other value limits the list to that item.
    ''' </summary>
    Public ItemId As Long = -1

    Private Sub FmPurchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RS As New CADORecordset
        Dim Query As String
        Dim Item As CComboItem
        Dim S As String
        Dim Tax As Double

        Query = "Select Items.ItemId, PriceId, Name, ItemCode, SalesTax, Quantity, Price, SalesTaxType from "
        Query = Query + "Items, ItemPrices where Items.ItemId = ItemPrices.ItemId and VisibleFlag = True "
        If ItemId > -1 Then
            Query = Query + "and Items.ItemId = " + ItemId.ToString + " "
        End If
        Query = Query + "order by Name "
        RS.Open(Query, DB)
        While Not RS.EOF()
            ' The label is "Name (Quantity unit)": "Yoga", 1, "C" gives "Yoga (1 Class)"; 5 with
            ' "S" gives "Yoga (5 Sessions)". Codes other than C and S, and "I" with a quantity
            ' other than 1, give "Items".
            S = RS.Fields("Name").value & " (" & RS.Fields("Quantity").value & " "
            If RS.Fields("ItemCode").value = "C" And RS.Fields("Quantity").value = 1 Then
                S = S + "Class)"
            ElseIf RS.Fields("ItemCode").value = "C" Then
                S = S + "Classes)"
            ElseIf RS.Fields("ItemCode").value = "S" And RS.Fields("Quantity").value = 1 Then
                S = S + "Session)"
            ElseIf RS.Fields("ItemCode").value = "S" Then
                S = S + "Sessions)"
            ElseIf RS.Fields("ItemCode").value = "I" And RS.Fields("Quantity").value = 1 Then
                S = S + "Item)"
            Else
                S = S + "Items)"
            End If

            ' Type "D" with a null SalesTax takes GetReg("SalesTax", "0"). Type "C" with a
            ' non-null SalesTax takes the row's rate. Every other combination, such as "D" with a
            ' value or "C" with null, gives 0.
            If RS.Fields("SalesTaxType").value = "D" AndAlso IsDBNull(RS.Fields("SalesTax").value) Then
                Tax = GetReg("SalesTax", "0")
            ElseIf RS.Fields("SalesTaxType").value = "C" AndAlso Not IsDBNull(RS.Fields("SalesTax").value) Then
                Tax = RS.Fields("SalesTax").value
            Else
                Tax = 0
            End If

            ' The constructor takes the quantity before the price, unlike the field order.
            Item = New CComboItem(RS.Fields("ItemId").value, RS.Fields("PriceId").value, S, RS.Fields("Quantity").value, RS.Fields("Price").value, Tax)
            CmItems.Items.Add(Item)
            RS.MoveNext()

        End While
        RS.Close()
        If PurchaseId = -1 Then
            EnQuantity.Value = 1
            EnPrice.Value = 0

        End If
    End Sub

    Private Function Valid() As Boolean
        ' Quantity is checked before the selection, so only the first failure is reported.
        If EnQuantity.Value < 1 Then
            MsgBox("A valid quantity must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Return (False)
        End If
        If CmItems.SelectedIndex = -1 Then
            MsgBox("A Product must be selected.", MsgBoxStyle.OkOnly, Security.Title)
            Return (False)
        End If
        Return (True)
    End Function

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        Dim RS As New CADORecordset
        Dim Item As CComboItem
        Dim Id As Long
        Dim Query As String
        Dim V() As String


        If Not Valid() Then Exit Sub
        ' Ids are numbered per client: with a highest PurchaseId of 7 the new one is 8, and a
        ' client with no rows starts at 1.
        Query = "Select Max(PurchaseId) from Purchases where ClientId = " + ClientId.ToString
        RS.Open(Query, DB)
        If IsDBNull(RS.Fields(0).Value) Then
            Id = 1
        Else
            Id = RS.Fields(0).Value + 1
        End If
        RS.Close()
        Item = CmItems.SelectedItem
        Query = "Insert into Purchases (PurchaseId, ClientId, ItemId, PriceId, InvoiceId, [DateTime], "
        Query = Query + "Description, Price, Quantity, Tax) Values (" + Id.ToString + ", "
        ReDim V(5)
        V(0) = Query
        V(1) = ClientId.ToString
        V(2) = ", "
        V(3) = Item.ItemId.ToString
        V(4) = ", "
        V(5) = Item.PriceId.ToString
        Query = Join(V, "")
        ReDim V(6)
        V(0) = Query
        ' InvoiceId is stored as null.
        V(1) = ", null, "
        ' The timestamp is wrapped in # characters as a date literal.
        V(2) = Format(DateTime.Now, "\#MM\/dd\/yyyy hh\:mm\:ss tt\#")
        V(3) = ", '"
        ' Doubling single quotes keeps the combo label inside its quoted string literal.
        V(4) = Replace(Item.Name, "'", "''")
        V(5) = "', "
        ' Price and quantity come from the editors, so user edits override the item's list price;
        ' tax comes from the selected item.
        V(6) = EnPrice.Value.ToString
        Query = Join(V, "")
        ReDim V(5)
        V(0) = Query
        V(1) = ", "
        V(2) = EnQuantity.Value.ToString
        V(3) = ", "
        V(4) = Item.Tax.ToString
        V(5) = ")"
        Query = Join(V, "")
        DC.Execute(Query)
        Close()
    End Sub

    Private Sub PBCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBCancel.Click
        Me.Close()
    End Sub

    Private Sub CmItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmItems.SelectedIndexChanged
        Dim Item As CComboItem

        Item = CmItems.SelectedItem
        ' Setting EnPrice can also raise EnPrice_ValueChanged, which recomputes the total again.
        EnPrice.Value = Item.Price
        PopulateTotal()
    End Sub

    Private Sub PBHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBHelp.Click
        Help.ShowHelp(Me, HelpPath, "html\managementMakerhelp copy\admin_cashregister.html#purchase")
    End Sub

    Private Sub EnPrice_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnPrice.ValueChanged
        PopulateTotal()
    End Sub

    Private Sub EnQuantity_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnQuantity.ValueChanged
        PopulateTotal()
    End Sub
    Private Sub PopulateTotal()
        If IsNumber(EnQuantity.Value) And IsNumber(EnPrice.Value) Then
            ' The product is rounded to 2 decimals before formatting, so 3 × 4.333 = 12.999 shows
            ' as 13.00 in currency form.
            LTotal.Text = Format(Round(EnQuantity.Value * EnPrice.Value, 2), "currency")
        Else
            LTotal.Text = Format(0, "currency")
        End If
    End Sub
End Class

Public Class CComboItem
    Public ItemId As Long
    Public PriceId As Long
    Public Name As String
    Public Price As Double
    Public Quantity As Long
    Public Tax As Double

    Public Sub New(ByVal I As Long, ByVal P As Long, ByVal N As String, ByVal Q As Long, ByVal P2 As Double, ByVal T As Double)
        ItemId = I
        PriceId = P
        Name = N
        Quantity = Q
        Price = P2
        Tax = T

    End Sub

    ''' <summary>
    ''' The combo box displays each entry through ToString, so the built label is what the user
    ''' sees.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return (Name)
    End Function
End Class
