''' <summary>
''' Represents one row of the Items table. The constructor builds an item from a recordset row and
''' fills defaults for null columns. Save rewrites the row by deleting and then inserting it under
''' ItemId. IsInUse looks for references in AppointmentData and then in Purchases. GetSinglePrice
''' reads the quantity-one price from ItemPrices.
''' </summary>
Public Class CItem
    Public ItemId As Long
    Public Name As String
    Public CalendarColor As System.Drawing.Color
    Public ItemCode As String
    Public AttendanceCode As String
    Public SalesTax As Double
    Public SalesTaxType As String
    Public NotTaxable As Boolean
    Public Duration As Long
    Public MinSize As Int16
    Public MaxSize As Int16
    Public CancelFee As Double
    Public VisibleFlag As Boolean

    Public Overrides Function ToString() As String
        ToString = Me.Name
    End Function

    ''' <summary>
    ''' True only when ItemCode is exactly "C".
    ''' </summary>
    Public Function IsClass() As Boolean
        If ItemCode = "C" Then
            Return True
        Else
            Return False
        End If
    End Function

    Sub New(ByVal Id As Long)
        ItemId = Id
    End Sub

    Public Sub GetItemFromDB()

    End Sub

    Public Function GetSinglePrice() As Double
        Dim DS As New CADORecordset
        Dim SQL As String

        SQL = "Select Price from ItemPrices where Quantity =1 and ItemId = " & ItemId
        DS.Open(SQL, DB)
        ' If several quantity-one price rows exist, the first row's price is returned.
        GetSinglePrice = DS.Fields(0).Value
        DS.Close()
    End Function

    Sub New(ByRef Ds As CADORecordset)

        Name = Ds.Fields("Name").Value
        ItemId = Ds.Fields("ItemId").Value
        ' The colour is stored as a packed ARGB integer, the same form CColors compares against.
        CalendarColor = System.Drawing.Color.FromArgb(Ds.Fields("CalendarColor").Value)
        ItemCode = Ds.Fields("ItemCode").value

        AttendanceCode = IIf(IsDBNull(Ds.Fields("AttendanceCode").value), "", Ds.Fields("AttendanceCode").value)

        ' A null SalesTax takes the registry default rate, so a loaded item shows that default
        ' instead of zero.
        If IsDBNull(Ds.Fields("SalesTax").value) Then
            SalesTax = GetReg("SalesTax", "0")
        Else
            SalesTax = Ds.Fields("SalesTax").value
        End If

        Duration = IIf(IsDBNull(Ds.Fields("Duration").value), 0, Ds.Fields("Duration").value)
        MinSize = IIf(IsDBNull(Ds.Fields("MinSize").value), 0, Ds.Fields("MinSize").value)
        MaxSize = IIf(IsDBNull(Ds.Fields("MaxSize").value), 0, Ds.Fields("MaxSize").value)
        CancelFee = IIf(IsDBNull(Ds.Fields("CancelFee").value), 0, Ds.Fields("CancelFee").value)
        ' A missing tax type defaults to "D"; only "N" marks the item as not taxable.
        SalesTaxType = IIf(IsDBNull(Ds.Fields("SalesTaxType").value), "D", Ds.Fields("SalesTaxType").value)
        If SalesTaxType = "N" Then
            NotTaxable = True
        Else
            NotTaxable = False
        End If

        VisibleFlag = Ds.Fields("VisibleFlag").value
    End Sub

    Public Sub Save()
        Dim Ds As New CADORecordset
        Dim StrSQL As String

        ' Deleting and then inserting lets Save both create a new item and overwrite an existing
        ' one with the same ItemId.
        DC.Execute("Delete From Items where ItemId = " & ItemId)

        StrSQL = "Insert into Items (ItemId, Name, CancelFee, CalendarColor, ItemCode, AttendanceCode, "
        StrSQL = StrSQL & "SalesTax, Duration, MaxSize, MinSize, SalesTaxType, VisibleFlag) Values ("
        StrSQL = StrSQL & ItemId & ", '" & Replace(Name, "'", "''") & "', " & CancelFee & ", "
        StrSQL = StrSQL & CalendarColor.ToArgb & ", '" & Replace(ItemCode, "'", "''") & "', '" & Replace(AttendanceCode, "'", "''") & "', "
        ' The tax column is written as 0 when the item is not taxable, as null when the rate is 0,
        ' and otherwise as the rate. For example, a taxable item with SalesTax 0 is written as
        ' null, and a reload then substitutes the registry default.
        StrSQL = StrSQL & IIf(NotTaxable, "0", IIf(SalesTax = 0, "null", CStr(SalesTax))) & ", "
        StrSQL = StrSQL & Duration & ", " & MaxSize & ", " & MinSize & ",'"
        StrSQL = StrSQL & Replace(SalesTaxType, "'", "''") & "', " & IIf(VisibleFlag, "True", "False") & ")"
        DC.Execute(StrSQL)
        ' This repeats the constructor's null handling, so the item in memory holds the same rate
        ' that a reload would give.
        If NotTaxable = False And SalesTax = 0 Then
            SalesTax = GetReg("SalesTax", "0")
        End If

    End Sub

    ''' <summary>
    ''' Returns True as soon as any appointment or purchase refers to this ItemId; appointments are
    ''' checked first.
    ''' </summary>
    Public Function IsInUse() As Boolean
        Dim DS As New CADORecordset
        Dim SQL As String

        SQL = "Select ItemId from AppointmentData where ItemId = " & ItemId.ToString
        DS.Open(SQL, DB)
        If Not DS.EOF Then
            Return True
        End If
        DS.Close()

        SQL = "Select ItemId from Purchases where ItemId = " & ItemId.ToString
        DS.Open(SQL, DB)
        If Not DS.EOF Then
            Return True
        Else
            DS.Close()
            Return False
        End If
    End Function
End Class
