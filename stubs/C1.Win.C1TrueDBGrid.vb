' Stand-in for ComponentOne's C1TrueDBGrid (C1.Win.C1TrueDBGrid): a read-only grid on Windows Forms'
' DataGridView that shows a DataTable in its DefaultView order; written from this program's calls; not the
' vendor's code.
Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Win.C1TrueDBGrid

    Public Enum AlignHorzEnum
        General
        Center
    End Enum

    Public Enum SortDirEnum
        None
        Ascending
        Descending
    End Enum

    Public Enum ScrollBarStyleEnum
        None
        Automatic
    End Enum

    Public Enum MarqueeEnum
        DottedCellBorder
    End Enum

    Public Enum LineStyleEnum
        [Single]
    End Enum

    ' Written through to the DataGridView style it was made for (a column's, a header's or a painted cell's).
    Public Class Style
        Private ReadOnly Cell As DataGridViewCellStyle
        Private mFore As Color
        Private mAlign As AlignHorzEnum

        Public Sub New()
        End Sub

        Friend Sub New(cs As DataGridViewCellStyle)
            Cell = cs
            mFore = cs.ForeColor
        End Sub

        Public Property ForeColor As Color
            Get
                Return mFore
            End Get
            Set(value As Color)
                mFore = value
                If Cell IsNot Nothing Then Cell.ForeColor = value
            End Set
        End Property

        Public Property HorizontalAlignment As AlignHorzEnum
            Get
                Return mAlign
            End Get
            Set(value As AlignHorzEnum)
                mAlign = value
                If Cell IsNot Nothing Then Cell.Alignment = If(value = AlignHorzEnum.Center, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.NotSet)
            End Set
        End Property
    End Class

    Public Class FetchCellStyleEventArgs
        Inherits EventArgs
        Public ReadOnly Property Col As Integer
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property CellStyle As Style

        Friend Sub New(col As Integer, row As Integer, cellStyle As Style)
            Me.Col = col
            Me.Row = row
            Me.CellStyle = cellStyle
        End Sub
    End Class

    ' One bound column: its data (Value, CellText, NumberFormat) and its display (Width, Visible, styles).
    Public Class GridColumn
        Private ReadOnly Grid As C1TrueDBGrid
        Friend ReadOnly Shown As DataGridViewTextBoxColumn
        Friend ReadOnly Field As String
        Public Property NumberFormat As String = ""
        Public Property FetchStyle As Boolean
        Public ReadOnly Property HeadingStyle As Style
        Public ReadOnly Property Style As Style

        Friend Sub New(owner As C1TrueDBGrid, shown As DataGridViewTextBoxColumn, field As String)
            Grid = owner
            Me.Shown = shown
            Me.Field = field
            HeadingStyle = New Style(shown.HeaderCell.Style)
            Style = New Style(shown.DefaultCellStyle)
        End Sub

        Public ReadOnly Property Caption As String
            Get
                Return Shown.HeaderText
            End Get
        End Property

        ' The cell of the grid's current row.
        Public Property Value As Object
            Get
                If Grid.Row < 0 Then Return Nothing
                Return Grid.View(Grid.Row)(Field)
            End Get
            Set(value As Object)
                Grid.View(Grid.Row).Row(Field) = value
            End Set
        End Property

        Public Function CellText(row As Integer) As String
            Dim v As Object = Grid.View(row)(Field)
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If NumberFormat = "Currency" AndAlso IsNumeric(v) Then Return CDec(v).ToString("C", CurrencyFormat)
            Return v.ToString
        End Function

        ' "Currency" shows negatives in parentheses, whatever the culture's own pattern.
        Private Shared Function CurrencyFormat() As NumberFormatInfo
            Dim nf As NumberFormatInfo = CType(CultureInfo.CurrentCulture.NumberFormat.Clone, NumberFormatInfo)
            nf.CurrencyNegativePattern = 0
            Return nf
        End Function

        Public WriteOnly Property SortDirection As SortDirEnum
            Set(value As SortDirEnum)
                Shown.HeaderCell.SortGlyphDirection = CType(value, SortOrder)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Shown.Visible
            End Get
            Set(value As Boolean)
                Shown.Visible = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return Shown.Width
            End Get
            Set(value As Integer)
                Shown.Width = value
            End Set
        End Property

        ' Fits the width to the caption and to every cell's text.
        Public Sub AutoSize()
            Dim w As Integer = TextRenderer.MeasureText(Caption, Grid.Font).Width
            For r As Integer = 0 To Grid.View.Count - 1
                w = Math.Max(w, TextRenderer.MeasureText(CellText(r), Grid.Font).Width)
            Next
            Width = w + 10
        End Sub
    End Class

    Public Class GridColumnCollection
        Friend ReadOnly List As New List(Of GridColumn)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As GridColumn
            Get
                Return List(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As GridColumn
            Get
                For Each c As GridColumn In List
                    If String.Compare(c.Field, name, True) = 0 Then Return c
                Next
                Throw New ArgumentException("No column named " & name)
            End Get
        End Property
    End Class

    Public Class GridRows
        Private ReadOnly Grid As C1TrueDBGrid

        Friend Sub New(owner As C1TrueDBGrid)
            Grid = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(Grid.View Is Nothing, 0, Grid.View.Count)
            End Get
        End Property
    End Class

    ' The grid's one split: its caption bar, column header height and display columns.
    Public Class GridSplit
        Private ReadOnly Grid As C1TrueDBGrid
        Public ReadOnly Property Rows As GridRows

        Friend Sub New(owner As C1TrueDBGrid)
            Grid = owner
            Rows = New GridRows(owner)
        End Sub

        Public ReadOnly Property DisplayColumns As GridColumnCollection
            Get
                Return Grid.Columns
            End Get
        End Property

        Public Property Caption As String
            Get
                Return Grid.CaptionBar.Text
            End Get
            Set(value As String)
                Grid.CaptionBar.Text = value
                Grid.CaptionBar.Visible = value <> ""
            End Set
        End Property

        Public Property ColumnCaptionHeight As Integer
            Get
                Return Grid.Table.ColumnHeadersHeight
            End Get
            Set(value As Integer)
                Grid.Table.ColumnHeadersHeight = value
            End Set
        End Property
    End Class

    ' Rows picked with the record selectors, as row indexes in ascending order.
    Public Class GridSelectedRows
        Private ReadOnly Grid As C1TrueDBGrid

        Friend Sub New(owner As C1TrueDBGrid)
            Grid = owner
        End Sub

        Friend Function Indexes() As List(Of Integer)
            Dim l As New List(Of Integer)
            For Each r As DataGridViewRow In Grid.Table.SelectedRows
                l.Add(r.Index)
            Next
            l.Sort()
            Return l
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Grid.Table.SelectedRows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Integer
            Get
                Return Indexes()(index)
            End Get
        End Property

        Public Sub Clear()
            Grid.Table.ClearSelection()
        End Sub
    End Class

    Public Class GridScrollBar
        Private ReadOnly Grid As C1TrueDBGrid

        Friend Sub New(owner As C1TrueDBGrid)
            Grid = owner
        End Sub

        Public Property Style As ScrollBarStyleEnum
            Get
                Return If((Grid.Table.ScrollBars And ScrollBars.Horizontal) = 0, ScrollBarStyleEnum.None, ScrollBarStyleEnum.Automatic)
            End Get
            Set(value As ScrollBarStyleEnum)
                Grid.Table.ScrollBars = If(value = ScrollBarStyleEnum.None, ScrollBars.Vertical, ScrollBars.Both)
            End Set
        End Property
    End Class

    Public Class GridDivider
        Private ReadOnly Grid As C1TrueDBGrid
        Public Property Style As LineStyleEnum

        Friend Sub New(owner As C1TrueDBGrid)
            Grid = owner
        End Sub

        Public Property Color As Color
            Get
                Return Grid.Table.GridColor
            End Get
            Set(value As Color)
                Grid.Table.GridColor = value
            End Set
        End Property
    End Class

    Public Class GridPreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class GridPrintInfo
        Public Property PageSettings As System.Drawing.Printing.PageSettings
    End Class

    Public Class C1TrueDBGrid
        Inherits Control
        Implements ISupportInitialize

        Friend WithEvents Table As New DataGridView
        Friend ReadOnly CaptionBar As New Label
        Private mSource As Object
        Private WithEvents mView As DataView
        Private mRow As Integer
        Private ReadOnly mSplit As GridSplit

        Public ReadOnly Property Columns As New GridColumnCollection
        Public ReadOnly Property SelectedRows As GridSelectedRows
        Public ReadOnly Property HScrollBar As GridScrollBar
        Public Property AllowSort As Boolean = True

        Public Event FetchCellStyle As EventHandler(Of FetchCellStyleEventArgs)

        ' Set by designer code; kept.
        Public Property AllowColSelect As Boolean = True
        ''' <summary>
        ''' This stub only stores AllowUpdate; its grid is always read-only (Table.ReadOnly).
        ''' C1TrueDBGrid lets cells be edited when AllowUpdate is True.
        ''' </summary>
        Public Property AllowUpdate As Boolean
        ''' <summary>
        ''' These styles, like the colours and captions below, are only held in this stub and never
        ''' used in drawing, whereas C1TrueDBGrid paints with them. Only each column's Style and
        ''' HeadingStyle, and FetchCellStyle, reach the cells here.
        ''' </summary>
        Public Property CaptionStyle As Style
        Public Property EditorStyle As Style
        Public Property EvenRowStyle As Style
        Public Property FilterBarStyle As Style
        Public Property FooterStyle As Style
        Public Property GroupStyle As Style
        Public Property HeadingStyle As Style
        Public Property HighLightRowStyle As Style
        Public Property InactiveStyle As Style
        Public Property OddRowStyle As Style
        Public Property RecordSelectorStyle As Style
        Public Property SelectedStyle As Style
        Public Property Style As Style
        Public Property CollapseColor As Color
        Public Property ExpandColor As Color
        Public Property RowSubDividerColor As Color
        Public Property GroupByCaption As String
        Public Property PropBag As String
        Public Property MarqueeStyle As MarqueeEnum
        Public ReadOnly Property Images As New List(Of Image)
        ''' <summary>
        ''' PreviewInfo and PrintInfo only hold values in this stub, which has no printing or
        ''' preview, unlike C1TrueDBGrid.
        ''' </summary>
        Public ReadOnly Property PreviewInfo As New GridPreviewInfo
        Public ReadOnly Property PrintInfo As New GridPrintInfo
        Public ReadOnly Property RowDivider As GridDivider

        Public Sub New()
            With Table
                .Dock = DockStyle.Fill
                .VirtualMode = True
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AutoGenerateColumns = False
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                .MultiSelect = True
                .RowHeadersWidth = 17
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            End With
            CaptionBar.Dock = DockStyle.Top
            CaptionBar.Height = 17
            CaptionBar.TextAlign = ContentAlignment.MiddleCenter
            CaptionBar.BackColor = SystemColors.ActiveCaption
            CaptionBar.ForeColor = SystemColors.ActiveCaptionText
            CaptionBar.Visible = False
            Controls.Add(Table)
            Controls.Add(CaptionBar)
            mSplit = New GridSplit(Me)
            SelectedRows = New GridSelectedRows(Me)
            HScrollBar = New GridScrollBar(Me)
            RowDivider = New GridDivider(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

        Friend ReadOnly Property View As DataView
            Get
                Return mView
            End Get
        End Property

        Public Property DataSource As Object
            Get
                Return mSource
            End Get
            Set(value As Object)
                SetDataBinding(value, "", False)
            End Set
        End Property

        ' Binds to a DataTable; without holdFields the columns are made anew from the table's columns.
        Public Sub SetDataBinding(dataSource As Object, dataMember As String, Optional holdFields As Boolean = False)
            mSource = dataSource
            ' This stub binds only a DataTable: any other source fails this cast, and dataMember
            ' is ignored. C1TrueDBGrid also binds views and lists and uses dataMember to pick a
            ' table within a DataSet.
            mView = If(dataSource Is Nothing, Nothing, CType(dataSource, DataTable).DefaultView)
            If Not holdFields OrElse Columns.Count = 0 Then MakeColumns()
            mRow = 0
            ShowRows()
        End Sub

        Public Sub Rebind(holdFields As Boolean)
            SetDataBinding(mSource, "", holdFields)
        End Sub

        Private Sub MakeColumns()
            Table.Columns.Clear()
            Columns.List.Clear()
            If mView Is Nothing Then Return
            For Each dc As DataColumn In mView.Table.Columns
                Dim c As New DataGridViewTextBoxColumn With {.Name = dc.ColumnName, .HeaderText = dc.Caption, .SortMode = DataGridViewColumnSortMode.Programmatic}
                Table.Columns.Add(c)
                Columns.List.Add(New GridColumn(Me, c, dc.ColumnName))
            Next
        End Sub

        Private Sub ShowRows()
            If Table.ColumnCount > 0 Then Table.RowCount = If(mView Is Nothing, 0, mView.Count)
            Table.Invalidate()
        End Sub

        Private Sub mView_ListChanged(sender As Object, e As ListChangedEventArgs) Handles mView.ListChanged
            If e.ListChangedType = ListChangedType.Reset Then mRow = 0
            ShowRows()
        End Sub

        ''' <summary>
        ''' This stub ignores the index and always returns its single split, whereas C1TrueDBGrid
        ''' can hold several splits, each picked by its index.
        ''' </summary>
        Public ReadOnly Property Splits(index As Integer) As GridSplit
            Get
                Return mSplit
            End Get
        End Property

        ' The current row as an index into the rows shown; -1 when there is none.
        Public Property Row As Integer
            Get
                Dim n As Integer = mSplit.Rows.Count
                If n = 0 Then Return -1
                Return Math.Min(mRow, n - 1)
            End Get
            Set(value As Integer)
                mRow = value
                Dim c As DataGridViewColumn = Table.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                If c Is Nothing OrElse value < 0 OrElse value >= Table.RowCount Then Return
                Dim keep As List(Of Integer) = SelectedRows.Indexes
                Table.CurrentCell = Table(c.Index, value)
                For Each i As Integer In keep
                    Table.Rows(i).Selected = True
                Next
            End Set
        End Property

        Public Property ColumnHeaders As Boolean
            Get
                Return Table.ColumnHeadersVisible
            End Get
            Set(value As Boolean)
                Table.ColumnHeadersVisible = value
            End Set
        End Property

        Public Property RecordSelectorWidth As Integer
            Get
                Return Table.RowHeadersWidth
            End Get
            Set(value As Integer)
                Table.RowHeadersWidth = value
            End Set
        End Property

        Public Property CaptionHeight As Integer
            Get
                Return CaptionBar.Height
            End Get
            Set(value As Integer)
                CaptionBar.Height = value
            End Set
        End Property

        Public Property RowHeight As Integer
            Get
                Return Table.RowTemplate.Height
            End Get
            Set(value As Integer)
                ' Never lower than the font needs: a shorter cell draws no text at all.
                Table.RowTemplate.Height = Math.Max(value, Font.Height + 6)
            End Set
        End Property

        Private Sub Table_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles Table.CellValueNeeded
            If mView IsNot Nothing AndAlso e.RowIndex < mView.Count Then e.Value = Columns(e.ColumnIndex).CellText(e.RowIndex)
        End Sub

        Private Sub Table_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles Table.CellFormatting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse mView Is Nothing OrElse e.RowIndex >= mView.Count OrElse Not Columns(e.ColumnIndex).FetchStyle Then Return
            RaiseEvent FetchCellStyle(Me, New FetchCellStyleEventArgs(e.ColumnIndex, e.RowIndex, New Style(e.CellStyle)))
        End Sub

        Private Sub Table_CurrentCellChanged(sender As Object, e As EventArgs) Handles Table.CurrentCellChanged
            If Table.CurrentCell IsNot Nothing Then mRow = Table.CurrentCell.RowIndex
        End Sub

        ' A row picked with its record selector becomes the current row too.
        Private Sub Table_SelectionChanged(sender As Object, e As EventArgs) Handles Table.SelectionChanged
            If Table.SelectedRows.Count > 0 AndAlso Not (mRow >= 0 AndAlso mRow < Table.RowCount AndAlso Table.Rows(mRow).Selected) Then mRow = Table.SelectedRows(0).Index
        End Sub

        Private Sub Table_DoubleClick(sender As Object, e As EventArgs) Handles Table.DoubleClick
            OnDoubleClick(e)
        End Sub

        ' A header click sorts the data source's view by that column, flipping the order on a second click.
        Private Sub Table_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Table.ColumnHeaderMouseClick
            If Not AllowSort OrElse mView Is Nothing Then Return
            Dim col As GridColumn = Columns(e.ColumnIndex)
            Dim dir As SortDirEnum = If(col.Shown.HeaderCell.SortGlyphDirection = SortOrder.Ascending, SortDirEnum.Descending, SortDirEnum.Ascending)
            For Each c As GridColumn In Columns.List
                c.SortDirection = SortDirEnum.None
            Next
            col.SortDirection = dir
            mView.Sort = "[" & col.Field & "]" & If(dir = SortDirEnum.Descending, " DESC", "")
        End Sub
    End Class
End Namespace
