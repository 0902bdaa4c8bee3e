' Stand-in for DataDynamics ActiveReports 3 (namespace DataDynamics.ActiveReports.Document): the document a
' report run fills, its pages and what is drawn on them, and printing through .NET printing. Written from this
' program's calls; not the vendor's code.
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace DataDynamics.ActiveReports.Document

    Public Enum PageOrientation
        [Default]
        Portrait
        Landscape
    End Enum

    ' Something drawn on a page; Bounds are inches from the page's top left.
    Public MustInherit Class PageItem
        Public Property Bounds As RectangleF

        Public Overridable Sub Offset(dx As Single, dy As Single)
            Bounds = New RectangleF(Bounds.X + dx, Bounds.Y + dy, Bounds.Width, Bounds.Height)
        End Sub

        ' scale: g's units per inch.
        Public MustOverride Sub Draw(g As Graphics, scale As Single)

        Protected Function Scaled(scale As Single) As RectangleF
            Return New RectangleF(Bounds.X * scale, Bounds.Y * scale, Bounds.Width * scale, Bounds.Height * scale)
        End Function
    End Class

    Public Class TextItem
        Inherits PageItem
        Private Shared measurer As Graphics

        Public Property Text As String
        Public Property Font As Font
        Public Property ForeColor As Color
        Public Property Alignment As TextAlignment
        Public Property WordWrap As Boolean

        Public Sub New(text As String, bounds As RectangleF, font As Font, foreColor As Color, alignment As TextAlignment, wordWrap As Boolean)
            Me.Text = text : Me.Bounds = bounds : Me.Font = font : Me.ForeColor = foreColor
            Me.Alignment = alignment : Me.WordWrap = wordWrap
        End Sub

        Private Shared Function MakeFormat(alignment As TextAlignment, wordWrap As Boolean) As StringFormat
            Dim sf As New StringFormat
            sf.Alignment = If(alignment = TextAlignment.Center, StringAlignment.Center, If(alignment = TextAlignment.Right, StringAlignment.Far, StringAlignment.Near))
            sf.FormatFlags = StringFormatFlags.NoClip Or If(wordWrap, 0, StringFormatFlags.NoWrap)
            Return sf
        End Function

        Friend Shared Function MeasureHeight(text As String, font As Font, width As Single, wordWrap As Boolean) As Single
            If String.IsNullOrEmpty(text) Then Return 0
            If measurer Is Nothing Then measurer = Graphics.FromImage(New Bitmap(1, 1))
            Dim dpi As Single = measurer.DpiY
            Using sf As StringFormat = MakeFormat(TextAlignment.Left, wordWrap)
                Return measurer.MeasureString(text, font, New SizeF(If(wordWrap, width, 1000) * dpi, 100000), sf).Height / dpi
            End Using
        End Function

        Public Overrides Sub Draw(g As Graphics, scale As Single)
            If String.IsNullOrEmpty(Text) Then Return
            Using b As New SolidBrush(ForeColor), sf As StringFormat = MakeFormat(Alignment, WordWrap),
                  f As New Font(Font.FontFamily, Font.SizeInPoints / 72 * scale, Font.Style, GraphicsUnit.World)
                g.DrawString(Text, f, b, Scaled(scale), sf)
            End Using
        End Sub
    End Class

    Public Class LineItem
        Inherits PageItem

        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Public Property Color As Color
        Public Property Weight As Single
        Public Property Style As LineStyle

        ' weight in points
        Public Sub New(x1 As Single, y1 As Single, x2 As Single, y2 As Single, color As Color, weight As Single, style As LineStyle)
            Me.X1 = x1 : Me.Y1 = y1 : Me.X2 = x2 : Me.Y2 = y2 : Me.Color = color : Me.Weight = weight : Me.Style = style
            Bounds = RectangleF.FromLTRB(Math.Min(x1, x2), Math.Min(y1, y2), Math.Max(x1, x2), Math.Max(y1, y2))
        End Sub

        Public Overrides Sub Offset(dx As Single, dy As Single)
            MyBase.Offset(dx, dy)
            X1 += dx : X2 += dx : Y1 += dy : Y2 += dy
        End Sub

        Public Overrides Sub Draw(g As Graphics, scale As Single)
            Using p As New Pen(Color, Math.Max(Weight, 0.5F) / 72.0F * scale)
                If Style = LineStyle.Dash Then p.DashStyle = DashStyle.Dash
                If Style = LineStyle.Dot Then p.DashStyle = DashStyle.Dot
                g.DrawLine(p, X1 * scale, Y1 * scale, X2 * scale, Y2 * scale)
            End Using
        End Sub
    End Class

    ' A filled and/or outlined rectangle or ellipse; Color.Empty leaves out the fill or the outline.
    Public Class BoxItem
        Inherits PageItem

        Public Property FillColor As Color
        Public Property LineColor As Color
        Public Property Weight As Single
        Public Property Ellipse As Boolean

        Public Sub New(bounds As RectangleF, fillColor As Color, lineColor As Color, weight As Single, ellipse As Boolean)
            Me.Bounds = bounds : Me.FillColor = fillColor : Me.LineColor = lineColor : Me.Weight = weight : Me.Ellipse = ellipse
        End Sub

        Public Overrides Sub Draw(g As Graphics, scale As Single)
            Dim r As RectangleF = Scaled(scale)
            If FillColor.A > 0 Then
                Using b As New SolidBrush(FillColor)
                    If Ellipse Then g.FillEllipse(b, r) Else g.FillRectangle(b, r)
                End Using
            End If
            If LineColor.A > 0 AndAlso Weight > 0 Then
                Using p As New Pen(LineColor, Weight / 72.0F * scale)
                    If Ellipse Then g.DrawEllipse(p, r) Else g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                End Using
            End If
        End Sub
    End Class

    Public Class ImageItem
        Inherits PageItem
        Public Property Image As Image

        Public Sub New(image As Image, bounds As RectangleF)
            Me.Image = image : Me.Bounds = bounds
        End Sub

        Public Overrides Sub Draw(g As Graphics, scale As Single)
            g.DrawImage(Image, Scaled(scale))
        End Sub
    End Class

    ' Width and Height in inches, as the page is seen (a landscape page is the wider).
    Public Class Page
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        Public ReadOnly Property Orientation As PageOrientation
        Public ReadOnly Property Items As New List(Of PageItem)

        Public Sub New(width As Single, height As Single, orientation As PageOrientation)
            _Width = width : _Height = height : _Orientation = orientation
        End Sub

        Public Sub DrawImage(image As Image, x As Single, y As Single, width As Single, height As Single)
            Items.Add(New ImageItem(image, New RectangleF(x, y, width, height)))
        End Sub

        Public Sub Draw(g As Graphics, scale As Single)
            For Each it As PageItem In Items
                it.Draw(g, scale)
            Next
        End Sub
    End Class

    Public Class PageCollection
        Inherits Collection(Of Page)

        Public Sub AddRange(pages As IEnumerable(Of Page))
            For Each p As Page In pages.ToList
                Add(p)
            Next
        End Sub
    End Class

    Public Class DocumentPrinter
        Friend PaperKindSet As Boolean
        Private _kind As PaperKind = PaperKind.Custom

        Public ReadOnly Property PrinterSettings As New PrinterSettings

        Public Property PaperKind As PaperKind
            Get
                Return _kind
            End Get
            Set(value As PaperKind)
                _kind = value
                PaperKindSet = True
            End Set
        End Property
    End Class

    Public Class Document
        Public Property Name As String = ""
        Public ReadOnly Property Pages As New PageCollection
        Public ReadOnly Property Printer As New DocumentPrinter
        ' The settings of the report that owns the document (paper source on printing).
        Friend Property Settings As PageSettings

        Public Sub New()
        End Sub

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Function Print(showPrintDialog As Boolean, showProgress As Boolean) As Boolean
            If Pages.Count = 0 Then Return False
            Using pd As New PrintDocument
                pd.DocumentName = Name
                pd.PrinterSettings = Printer.PrinterSettings
                Dim first As Integer = 0, last As Integer = Pages.Count - 1
                If showPrintDialog Then
                    Using dlg As New PrintDialog
                        dlg.Document = pd
                        dlg.AllowSomePages = True
                        pd.PrinterSettings.MinimumPage = 1 : pd.PrinterSettings.MaximumPage = Pages.Count
                        pd.PrinterSettings.FromPage = 1 : pd.PrinterSettings.ToPage = Pages.Count
                        If dlg.ShowDialog <> DialogResult.OK Then Return False
                    End Using
                    If pd.PrinterSettings.PrintRange = PrintRange.SomePages Then
                        first = Math.Max(pd.PrinterSettings.FromPage - 1, 0)
                        last = Math.Min(pd.PrinterSettings.ToPage - 1, last)
                    End If
                End If
                Dim index As Integer = first
                If showProgress Then
                    pd.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController)
                Else
                    pd.PrintController = New StandardPrintController
                End If
                AddHandler pd.QueryPageSettings, Sub(s, e) SetUpPage(Pages(index), e.PageSettings)
                AddHandler pd.PrintPage,
                    Sub(s, e)
                        Dim g As Graphics = e.Graphics
                        g.PageUnit = GraphicsUnit.Display
                        g.TranslateTransform(-e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY)
                        Pages(index).Draw(g, 100)
                        index += 1
                        e.HasMorePages = index <= last
                    End Sub
                SetUpPage(Pages(first), pd.DefaultPageSettings)
                pd.Print()
            End Using
            Return True
        End Function

        ' Paper: the kind Printer.PaperKind names, else the printer's paper of the page's size, else a custom size.
        Private Sub SetUpPage(p As Page, ps As System.Drawing.Printing.PageSettings)
            ps.Landscape = p.Orientation = PageOrientation.Landscape
            Dim w As Integer = CInt(Math.Min(p.Width, p.Height) * 100), h As Integer = CInt(Math.Max(p.Width, p.Height) * 100)
            Dim sizes As IEnumerable(Of PaperSize) = ps.PrinterSettings.PaperSizes.Cast(Of PaperSize)()
            Dim size As PaperSize
            If Printer.PaperKindSet Then
                size = sizes.FirstOrDefault(Function(z) z.Kind = Printer.PaperKind)
            Else
                size = sizes.FirstOrDefault(Function(z) Math.Abs(Math.Min(z.Width, z.Height) - w) < 10 AndAlso Math.Abs(Math.Max(z.Width, z.Height) - h) < 10)
            End If
            ps.PaperSize = If(size, New PaperSize("Custom", w, h))
            If Settings IsNot Nothing AndAlso Not Settings.DefaultPaperSource Then
                Dim src As PaperSource = ps.PrinterSettings.PaperSources.Cast(Of PaperSource)().FirstOrDefault(
                    Function(z) z.Kind = Settings.PaperSource AndAlso (Settings.PaperSource <> PaperSourceKind.Custom OrElse z.SourceName = Settings.PaperSourceName))
                If src IsNot Nothing Then ps.PaperSource = src
            End If
        End Sub
    End Class

End Namespace
