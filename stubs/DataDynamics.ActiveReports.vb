' Stand-in for DataDynamics ActiveReports 3 (namespace DataDynamics.ActiveReports): the report class, its
' sections and controls, page settings, and the run that raises the report's events over its data and lays
' the sections out on pages. Written from this program's calls; not the vendor's code.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Drawing.Printing
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    Public Enum BorderLineStyle
        None
        Solid
        Dash
        Dot
        ThickSolid
    End Enum

    Public Enum TextAlignment
        Left
        Right
        Center
        Justify
    End Enum

    Public Enum SizeModes
        Clip
        Stretch
        Zoom
    End Enum

    Public Enum PictureAlignment
        TopLeft
        TopRight
        Center
        BottomLeft
        BottomRight
    End Enum

    Public Enum RichTextType
        Text
        RTFText
    End Enum

    Public Enum LineStyle
        Solid
        Dash
        Dot
        Transparent
    End Enum

    Public Enum ShapeType
        Rectangle
        Ellipse
    End Enum

    <Flags()> Public Enum NewPage
        None = 0
        Before = 1
        After = 2
        BeforeAfter = 3
    End Enum

    Public Class PageMargins
        Public Property Top As Single = 1
        Public Property Bottom As Single = 1
        Public Property Left As Single = 1
        Public Property Right As Single = 1
    End Class

    ' Sizes in inches. PaperWidth/PaperHeight describe the sheet upright; Landscape turns it.
    Public Class PageSettings
        Public ReadOnly Property Margins As New PageMargins
        Public Property PaperWidth As Single = 8.5
        Public Property PaperHeight As Single = 11
        Public Property Orientation As PageOrientation = PageOrientation.Default
        Public Property PaperKind As PaperKind = PaperKind.Letter
        Public Property DefaultPaperSize As Boolean = True
        Public Property DefaultPaperSource As Boolean = True
        Public Property PaperSource As PaperSourceKind = PaperSourceKind.AutomaticFeed
        Public Property PaperSourceName As String = ""

        Friend ReadOnly Property PageWidth As Single
            Get
                Return If(Orientation = PageOrientation.Landscape, PaperHeight, PaperWidth)
            End Get
        End Property

        Friend ReadOnly Property PageHeight As Single
            Get
                Return If(Orientation = PageOrientation.Landscape, PaperWidth, PaperHeight)
            End Get
        End Property
    End Class

    Public Class Border
        Public Property TopStyle As BorderLineStyle
        Public Property BottomStyle As BorderLineStyle
        Public Property LeftStyle As BorderLineStyle
        Public Property RightStyle As BorderLineStyle
        Public Property TopColor As Color = Color.Black
        Public Property BottomColor As Color = Color.Black
        Public Property LeftColor As Color = Color.Black
        Public Property RightColor As Color = Color.Black

        Friend Sub Render(items As List(Of PageItem), r As RectangleF)
            Side(items, TopStyle, TopColor, r.Left, r.Top, r.Right, r.Top)
            Side(items, BottomStyle, BottomColor, r.Left, r.Bottom, r.Right, r.Bottom)
            Side(items, LeftStyle, LeftColor, r.Left, r.Top, r.Left, r.Bottom)
            Side(items, RightStyle, RightColor, r.Right, r.Top, r.Right, r.Bottom)
        End Sub

        Private Shared Sub Side(items As List(Of PageItem), s As BorderLineStyle, c As Color, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            If s = BorderLineStyle.None Then Return
            Dim ls As LineStyle = If(s = BorderLineStyle.Dash, LineStyle.Dash, If(s = BorderLineStyle.Dot, LineStyle.Dot, LineStyle.Solid))
            items.Add(New LineItem(x1, y1, x2, y2, c, If(s = BorderLineStyle.ThickSolid, 2, 1), ls))
        End Sub
    End Class

    ' Positions and sizes are inches from the top left of the control's section.
    Public MustInherit Class ARControl
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property Tag As Object
        Public Property DataField As String = ""
        Public ReadOnly Property Border As New Border

        Public Property Location As PointF
            Get
                Return New PointF(Left, Top)
            End Get
            Set(value As PointF)
                Left = value.X
                Top = value.Y
            End Set
        End Property

        Public Property Size As SizeF
            Get
                Return New SizeF(Width, Height)
            End Get
            Set(value As SizeF)
                Width = value.Width
                Height = value.Height
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Overridable Sub Bind(value As Object)
        End Sub

        ' Adds what the control shows to items (section coordinates); returns the bottom it reaches.
        Friend MustOverride Function Render(items As List(Of PageItem), report As ActiveReport3) As Single
    End Class

    Public MustInherit Class ARTextBase
        Inherits ARControl

        Public Property Text As String = ""
        Public Property Font As Font = New Font("Arial", 10)
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Transparent
        Public Property Alignment As TextAlignment
        ''' <summary>
        ''' Render never reads Style, so the string changes neither font, colours nor alignment
        ''' here. The vendor's controls apply the style settings written in this string when they
        ''' draw.
        ''' </summary>
        Public Property Style As String = ""
        Public Property WordWrap As Boolean = True
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property OutputFormat As String

        Friend Overrides Sub Bind(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                Text = ""
            ElseIf Not String.IsNullOrEmpty(OutputFormat) AndAlso TypeOf value Is IFormattable Then
                Text = Strings.Format(value, OutputFormat)
            Else
                Text = value.ToString
            End If
        End Sub

        Friend Overridable Function ShownText(report As ActiveReport3) As String
            Return If(Text, "")
        End Function

        Friend Overrides Function Render(items As List(Of PageItem), report As ActiveReport3) As Single
            Dim s As String = ShownText(report)
            Dim h As Single = Height
            If CanGrow OrElse CanShrink Then
                Dim need As Single = TextItem.MeasureHeight(s, Font, Width, WordWrap)
                If (CanGrow AndAlso need > h) OrElse (CanShrink AndAlso need < h) Then h = need
            End If
            Dim r As New RectangleF(Left, Top, Width, h)
            If BackColor.A > 0 Then items.Add(New BoxItem(r, BackColor, Color.Empty, 0, False))
            items.Add(New TextItem(s, r, Font, ForeColor, Alignment, WordWrap))
            Border.Render(items, r)
            Return Top + h
        End Function
    End Class

    Public Class TextBox
        Inherits ARTextBase
        Public Property DistinctField As String
    End Class

    Public Class Label
        Inherits ARTextBase
        ''' <summary>
        ''' HyperLink is only stored here. Nothing draws or reacts to it, unlike the vendor's Label,
        ''' whose hyperlink can be followed from the viewer.
        ''' </summary>
        Public Property HyperLink As String

        Public Sub New()
            CanGrow = False
        End Sub
    End Class

    Public Class RichTextBox
        Inherits ARTextBase
        Private _rtf As String = ""

        Public Property AutoReplaceFields As Boolean

        ''' <summary>
        ''' Only the plain text pulled out of the RTF is kept for drawing, so fonts, colours and
        ''' other rich formatting are lost. The vendor's RichTextBox renders that formatting.
        ''' </summary>
        Public Property RTF As String
            Get
                Return _rtf
            End Get
            Set(value As String)
                _rtf = If(value, "")
                Using box As New System.Windows.Forms.RichTextBox
                    box.Rtf = _rtf
                    Text = box.Text
                End Using
            End Set
        End Property

        Public Sub Load(stream As IO.Stream, type As RichTextType)
            Dim s As String = New IO.StreamReader(stream).ReadToEnd
            If type = RichTextType.RTFText Then
                RTF = s
            Else
                Text = s
            End If
        End Sub

        ' [Name] in the text shows the report field of that name.
        Friend Overrides Function ShownText(report As ActiveReport3) As String
            Dim s As String = If(Text, "")
            If AutoReplaceFields Then
                For Each f As Field In report.Fields
                    s = s.Replace("[" & f.Name & "]", If(f.Value Is Nothing OrElse IsDBNull(f.Value), "", f.Value.ToString))
                Next
            End If
            Return s
        End Function
    End Class

    Public Class Picture
        Inherits ARControl

        Public Property Image As Image
        Public Property LineWeight As Single
        Public Property LineColor As Color = Color.Black
        Public Property BackColor As Color = Color.Transparent
        Public Property PictureAlignment As PictureAlignment
        Public Property SizeMode As SizeModes = SizeModes.Clip
        Private _data As IO.Stream

        Public Property ImageData As IO.Stream
            Get
                Return _data
            End Get
            Set(value As IO.Stream)
                _data = value
                If value IsNot Nothing Then Image = System.Drawing.Image.FromStream(value)
            End Set
        End Property

        Friend Overrides Function Render(items As List(Of PageItem), report As ActiveReport3) As Single
            Dim r As New RectangleF(Left, Top, Width, Height)
            If BackColor.A > 0 Then items.Add(New BoxItem(r, BackColor, Color.Empty, 0, False))
            If Image IsNot Nothing AndAlso Image.Width > 0 AndAlso Image.Height > 0 Then
                Dim img As Image = Image
                Dim dpiX As Single = If(img.HorizontalResolution > 0, img.HorizontalResolution, 96), dpiY As Single = If(img.VerticalResolution > 0, img.VerticalResolution, 96)
                Dim w As Single = img.Width / dpiX, h As Single = img.Height / dpiY
                If SizeMode = SizeModes.Stretch Then
                    w = Width : h = Height
                ElseIf SizeMode = SizeModes.Zoom Then
                    Dim k As Single = Math.Min(Width / w, Height / h)
                    w *= k : h *= k
                ElseIf w > Width OrElse h > Height Then
                    Dim cw As Integer = CInt(Math.Min(w, Width) * dpiX), ch As Integer = CInt(Math.Min(h, Height) * dpiY)
                    Dim bm As New Bitmap(Math.Max(cw, 1), Math.Max(ch, 1))
                    Using g As Graphics = Graphics.FromImage(bm)
                        g.DrawImage(img, New Rectangle(0, 0, bm.Width, bm.Height), New Rectangle(0, 0, bm.Width, bm.Height), GraphicsUnit.Pixel)
                    End Using
                    img = bm : w = Math.Min(w, Width) : h = Math.Min(h, Height)
                End If
                Dim x As Single = Left, y As Single = Top
                Select Case PictureAlignment
                    Case PictureAlignment.TopRight : x += Width - w
                    Case PictureAlignment.Center : x += (Width - w) / 2 : y += (Height - h) / 2
                    Case PictureAlignment.BottomLeft : y += Height - h
                    Case PictureAlignment.BottomRight : x += Width - w : y += Height - h
                End Select
                items.Add(New ImageItem(img, New RectangleF(x, y, w, h)))
            End If
            If LineWeight > 0 Then items.Add(New BoxItem(r, Color.Empty, LineColor, LineWeight, False))
            Border.Render(items, r)
            Return Top + Height
        End Function
    End Class

    Public Class Line
        Inherits ARControl
        Private _x1, _y1, _x2, _y2 As Single
        Private _set As Boolean

        Public Property LineWeight As Single = 1
        Public Property LineColor As Color = Color.Black
        Public Property LineStyle As LineStyle

        Public Property X1 As Single
            Get
                Return _x1
            End Get
            Set(value As Single)
                _x1 = value : Fit()
            End Set
        End Property

        Public Property Y1 As Single
            Get
                Return _y1
            End Get
            Set(value As Single)
                _y1 = value : Fit()
            End Set
        End Property

        Public Property X2 As Single
            Get
                Return _x2
            End Get
            Set(value As Single)
                _x2 = value : Fit()
            End Set
        End Property

        Public Property Y2 As Single
            Get
                Return _y2
            End Get
            Set(value As Single)
                _y2 = value : Fit()
            End Set
        End Property

        Private Sub Fit()
            _set = True
            Left = Math.Min(_x1, _x2) : Top = Math.Min(_y1, _y2)
            Width = Math.Abs(_x2 - _x1) : Height = Math.Abs(_y2 - _y1)
        End Sub

        Friend Overrides Function Render(items As List(Of PageItem), report As ActiveReport3) As Single
            If LineStyle <> LineStyle.Transparent Then
                If _set Then
                    items.Add(New LineItem(_x1, _y1, _x2, _y2, LineColor, LineWeight, LineStyle))
                Else
                    items.Add(New LineItem(Left, Top, Left + Width, Top + Height, LineColor, LineWeight, LineStyle))
                End If
            End If
            Return Top + Height
        End Function
    End Class

    Public Class Shape
        Inherits ARControl
        Public Property Style As ShapeType
        Public Property LineWeight As Single = 1
        Public Property LineColor As Color = Color.Black
        Public Property BackColor As Color = Color.Transparent

        Friend Overrides Function Render(items As List(Of PageItem), report As ActiveReport3) As Single
            items.Add(New BoxItem(New RectangleF(Left, Top, Width, Height), BackColor, LineColor, LineWeight, Style = ShapeType.Ellipse))
            Return Top + Height
        End Function
    End Class

    ' Runs its report's body (no page header/footer) inside the parent section each time that section prints.
    Public Class SubReport
        Inherits ARControl
        Public Property Report As ActiveReport3
        Public Property CanGrow As Boolean = True

        Friend Overrides Function Render(items As List(Of PageItem), report As ActiveReport3) As Single
            Dim h As Single = Height
            If Me.Report IsNot Nothing Then
                Dim used As Single = Me.Report.RenderBody(items, Left, Top)
                If CanGrow AndAlso used > h Then h = used
            End If
            Border.Render(items, New RectangleF(Left, Top, Width, h))
            Return Top + h
        End Function
    End Class

    Public Class ARControlCollection
        Inherits Collection(Of ARControl)

        Public Sub AddRange(controls As ARControl())
            For Each c As ARControl In controls
                Add(c)
            Next
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As ARControl
            Get
                Return Me.FirstOrDefault(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public MustInherit Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property BackColor As Color = Color.Transparent
        Public Property NewPage As NewPage
        Public ReadOnly Property Controls As New ARControlCollection

        Public Event Format As EventHandler

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        ' Adds the section's controls to items (section coordinates) and returns the section's height.
        Friend Function Layout(report As ActiveReport3, items As List(Of PageItem)) As Single
            Dim back As BoxItem = Nothing
            If BackColor.A > 0 Then
                back = New BoxItem(RectangleF.Empty, BackColor, Color.Empty, 0, False)
                items.Add(back)
            End If
            Dim h As Single = Height, reach As Single = 0
            For Each c As ARControl In Controls
                If c.Visible Then reach = Math.Max(reach, c.Render(items, report))
            Next
            If (CanGrow AndAlso reach > h) OrElse (CanShrink AndAlso reach < h) Then h = reach
            If back IsNot Nothing Then back.Bounds = New RectangleF(0, 0, report.PrintWidth, h)
            Return h
        End Function
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    ' A new group starts whenever the value of the field named by DataField changes.
    Public Class GroupHeader
        Inherits Section
        Public Property DataField As String = ""
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        ''' <summary>
        ''' ColumnSpacing is only stored. This stub always lays the detail out in a single column,
        ''' while the vendor's Detail section can print records across several columns.
        ''' </summary>
        Public Property ColumnSpacing As Single
    End Class

    Public Class SectionCollection
        Inherits Collection(Of Section)

        Default Public Overloads ReadOnly Property Item(name As String) As Section
            Get
                Return Me.FirstOrDefault(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    ' The current record's values: filled from DataSource rows, or set by the report's own FetchData.
    Public Class FieldCollection
        Inherits KeyedCollection(Of String, Field)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Protected Overrides Function GetKeyForItem(item As Field) As String
            Return item.Name
        End Function

        Public Overloads Function Add(name As String) As Field
            If Contains(name) Then Return Me(name)
            Dim f As New Field(name)
            Add(f)
            Return f
        End Function
    End Class

    Public Class ActiveReport3
        Inherits Component
        Implements ISupportInitialize

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class

        Public Event ReportStart As EventHandler
        Public Event DataInitialize As EventHandler
        Public Event FetchData(sender As Object, eArgs As FetchEventArgs)
        Public Event ReportEnd As EventHandler
        Public Event PageStart As EventHandler
        Public Event PageEnd As EventHandler

        Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document
        Public ReadOnly Property PageSettings As New PageSettings
        Public ReadOnly Property Sections As New SectionCollection
        ''' <summary>
        ''' Nothing in this stub reads StyleSheet, so its rules leave every control's look
        ''' unchanged. The vendor's report applies its named styles to controls.
        ''' </summary>
        Public ReadOnly Property StyleSheet As New List(Of Global.DDCssLib.StyleSheetRule)
        Public ReadOnly Property Fields As New FieldCollection
        Public Property PrintWidth As Single = 6.5
        Public Property MasterReport As Boolean = True
        Public Property DataSource As Object
        Public ReadOnly Property PageNumber As Integer

        Private page As Page
        Private y, bottom As Single
        Private bodyUsed, breakPending As Boolean
        Private stack As List(Of PageItem)
        Private stackX, stackY As Single

        Public Sub New()
            Document.Settings = PageSettings
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub Run()
            Run(False)
        End Sub

        ' Runs synchronously whatever syncDocument says; Document.Pages holds the result.
        Public Sub Run(syncDocument As Boolean)
            Document.Pages.Clear()
            _PageNumber = 0
            page = Nothing
            breakPending = False
            RaiseEvent ReportStart(Me, EventArgs.Empty)
            RunBody()
            If page Is Nothing AndAlso Document.Pages.Count = 0 Then StartPage()
            FinishPage()
            RaiseEvent ReportEnd(Me, EventArgs.Empty)
        End Sub

        ' As a subreport: the body is stacked into items from (x, y); returns the height used.
        Friend Function RenderBody(items As List(Of PageItem), x As Single, top As Single) As Single
            stack = items : stackX = x : stackY = top
            Try
                RaiseEvent ReportStart(Me, EventArgs.Empty)
                RunBody()
                RaiseEvent ReportEnd(Me, EventArgs.Empty)
                Return stackY - top
            Finally
                stack = Nothing
            End Try
        End Function

        Private Sub RunBody()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim rows As IList = BoundRows()
            Dim groups As List(Of GroupHeader) = Sections.OfType(Of GroupHeader).ToList
            Dim footers As List(Of GroupFooter) = Sections.OfType(Of GroupFooter).Reverse.ToList
            Dim keys(groups.Count) As Object
            Dim n As Integer = 0, first As Boolean = True
            For Each s As Section In Sections.OfType(Of ReportHeader)
                Emit(s)
            Next
            Do
                Dim e As New FetchEventArgs
                If rows IsNot Nothing Then
                    e.EOF = n >= rows.Count
                    If Not e.EOF Then LoadRow(CType(rows(n), DataRowView))
                ElseIf FetchDataEvent Is Nothing Then
                    e.EOF = n > 0
                End If
                n += 1
                If FetchDataEvent IsNot Nothing AndAlso Not (rows IsNot Nothing AndAlso e.EOF) Then RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                Dim brk As Integer = -1
                For i As Integer = 0 To groups.Count - 1
                    Dim f As String = groups(i).DataField
                    Dim k As Object = If(f <> "" AndAlso Fields.Contains(f), Fields(f).Value, Nothing)
                    If brk < 0 AndAlso (first OrElse Not Object.Equals(k, keys(i))) Then brk = i
                    keys(i) = k
                Next
                If brk >= 0 Then
                    If Not first Then CloseGroups(footers, groups.Count, brk)
                    For i As Integer = brk To groups.Count - 1
                        Emit(groups(i))
                    Next
                End If
                first = False
                For Each s As Section In Sections.OfType(Of Detail)
                    Emit(s)
                Next
            Loop
            If Not first Then CloseGroups(footers, groups.Count, 0)
            For Each s As Section In Sections.OfType(Of ReportFooter)
                Emit(s)
            Next
        End Sub

        Private Sub CloseGroups(footers As List(Of GroupFooter), count As Integer, brk As Integer)
            For i As Integer = count - 1 To brk Step -1
                If i < footers.Count Then Emit(footers(i))
            Next
        End Sub

        ''' <summary>
        ''' Only a DataTable or a DataView is bound here. Any other DataSource, such as a DataSet,
        ''' yields Nothing, which leaves the run to the FetchData event or to a single record. The
        ''' vendor's report binds further kinds of data source.
        ''' </summary>
        Private Function BoundRows() As IList
            Dim v As DataView = Nothing
            If TypeOf DataSource Is DataTable Then v = CType(DataSource, DataTable).DefaultView
            If TypeOf DataSource Is DataView Then v = CType(DataSource, DataView)
            If v Is Nothing Then Return Nothing
            For Each c As DataColumn In v.Table.Columns
                Fields.Add(c.ColumnName)
            Next
            Return v.Cast(Of DataRowView).ToList
        End Function

        Private Sub LoadRow(r As DataRowView)
            For Each c As DataColumn In r.Row.Table.Columns
                Fields(c.ColumnName).Value = r(c.ColumnName)
            Next
        End Sub

        ' Binds, formats and lays out a section; returns its height, or -1 when it is hidden.
        Private Function Prepare(s As Section, items As List(Of PageItem)) As Single
            For Each c As ARControl In s.Controls
                If c.DataField <> "" AndAlso Fields.Contains(c.DataField) Then c.Bind(Fields(c.DataField).Value)
            Next
            s.RaiseFormat()
            If Not s.Visible Then Return -1
            Return s.Layout(Me, items)
        End Function

        Private Sub Emit(s As Section)
            Dim items As New List(Of PageItem)
            If stack IsNot Nothing Then
                Dim sh As Single = Prepare(s, items)
                If sh < 0 Then Return
                Place(items, stack, stackX, stackY)
                stackY += sh
                Return
            End If
            If page Is Nothing OrElse (breakPending AndAlso bodyUsed) OrElse ((s.NewPage And NewPage.Before) <> 0 AndAlso bodyUsed) Then StartPage()
            Dim h As Single = Prepare(s, items)
            If h < 0 Then Return
            If bodyUsed AndAlso y + h > bottom Then StartPage()
            Place(items, page.Items, PageSettings.Margins.Left, y)
            y += h
            bodyUsed = True
            If (s.NewPage And NewPage.After) <> 0 Then breakPending = True
        End Sub

        Private Shared Sub Place(items As List(Of PageItem), target As List(Of PageItem), dx As Single, dy As Single)
            For Each it As PageItem In items
                it.Offset(dx, dy)
                target.Add(it)
            Next
        End Sub

        Private Sub StartPage()
            FinishPage()
            _PageNumber += 1
            Dim ps As PageSettings = PageSettings
            page = New Page(ps.PageWidth, ps.PageHeight, If(ps.Orientation = PageOrientation.Landscape, PageOrientation.Landscape, PageOrientation.Portrait))
            bodyUsed = False
            breakPending = False
            RaiseEvent PageStart(Me, EventArgs.Empty)
            y = ps.Margins.Top
            bottom = page.Height - ps.Margins.Bottom
            For Each s As Section In Sections.OfType(Of PageFooter)
                If s.Visible Then bottom -= s.Height
            Next
            For Each s As Section In Sections.OfType(Of PageHeader)
                Dim items As New List(Of PageItem)
                Dim h As Single = Prepare(s, items)
                If h >= 0 Then
                    Place(items, page.Items, ps.Margins.Left, y)
                    y += h
                End If
            Next
        End Sub

        Private Sub FinishPage()
            If page Is Nothing Then Return
            For Each s As Section In Sections.OfType(Of PageFooter)
                Dim items As New List(Of PageItem)
                Dim h As Single = Prepare(s, items)
                If h >= 0 Then Place(items, page.Items, PageSettings.Margins.Left, page.Height - PageSettings.Margins.Bottom - h)
            Next
            RaiseEvent PageEnd(Me, EventArgs.Empty)
            Document.Pages.Add(page)
            page = Nothing
        End Sub
    End Class

End Namespace
