' Stand-in for Infragistics' Printing (a print document with header and footer sections, the preview dialog)
' and for UltraWinSchedule's UltraSchedulePrintDocument, which prints a calendar's weeks through .NET printing.
' Written from this program's calls; not the vendor's code.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Infragistics.Win.Printing

    ''' <summary>
    ''' Imitates print documents that draw header and footer texts around each page's body, plus a
    ''' preview form. OnPrintPage works out the header, footer and body rectangles, then asks the
    ''' overridable PrintBody whether more pages follow. PreviewPages runs the same begin, page and
    ''' end calls onto bitmaps, and the preview form shows those bitmaps.
    ''' </summary>
    Public Class PageSection
        Public ReadOnly Property Margins As New System.Drawing.Printing.Margins(0, 0, 0, 0)
        Public Property Height As Integer = 30
        Public Property TextLeft As String = ""
        Public Property TextCenter As String = ""
        Public Property TextRight As String = ""
    End Class

    Public Class PageSectionPrintEventArgs
        Inherits EventArgs
        Public ReadOnly Property Document As UltraPrintDocument

        Friend Sub New(document As UltraPrintDocument)
            Me.Document = document
        End Sub
    End Class

    Public Class HeaderFooterPrintingEventArgs
        Inherits PageSectionPrintEventArgs
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property PageSettings As PageSettings
        Public ReadOnly Property RectInsidePadding As Rectangle
        Public ReadOnly Property Section As PageSection

        Friend Sub New(document As UltraPrintDocument, e As PrintPageEventArgs, r As Rectangle, section As PageSection)
            MyBase.New(document)
            Graphics = e.Graphics
            PageSettings = e.PageSettings
            RectInsidePadding = r
            Me.Section = section
        End Sub
    End Class

    Public Class PrintingEventArgs
        Inherits CancelEventArgs
    End Class

    ' Each page: the header (after PageHeaderPrinting, its remaining texts), the footer, then the body.
    Public Class UltraPrintDocument
        Inherits PrintDocument
        Private mPage As Integer
        Private mPrinting As Boolean
        Public ReadOnly Property Header As New PageSection With {.Height = 50}
        Public ReadOnly Property Footer As New PageSection
        Public Event PageHeaderPrinting As EventHandler(Of HeaderFooterPrintingEventArgs)

        Public ReadOnly Property PageNumber As Integer
            Get
                Return mPage
            End Get
        End Property

        Public ReadOnly Property IsPrinting As Boolean
            Get
                Return mPrinting
            End Get
        End Property

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            mPage = 0
            mPrinting = True
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnEndPrint(e As PrintEventArgs)
            mPrinting = False
            MyBase.OnEndPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            mPage += 1
            Dim b = e.MarginBounds
            Dim head As New Rectangle(b.X, b.Y + Header.Margins.Top, b.Width, Header.Height)
            Try
                RaiseEvent PageHeaderPrinting(Me, New HeaderFooterPrintingEventArgs(Me, e, head, Header))
            Catch ex As Exception
            End Try
            DrawTexts(e.Graphics, Header, head)
            Dim foot As New Rectangle(b.X, b.Bottom - Footer.Height - Footer.Margins.Bottom, b.Width, Footer.Height)
            DrawTexts(e.Graphics, Footer, foot)
            Dim body = Rectangle.FromLTRB(b.X, head.Bottom + Header.Margins.Bottom + 4, b.Right, foot.Top - 4)
            e.HasMorePages = PrintBody(e.Graphics, body, mPage)
        End Sub

        ' The pages as images (a letter page at 100 dots an inch), drawn as for printing but without a printer.
        Friend Function PreviewPages() As List(Of Bitmap)
            Dim pages As New List(Of Bitmap)
            Dim bounds As New Rectangle(0, 0, 850, 1100)
            OnBeginPrint(New PrintEventArgs)
            Try
                Dim more = True
                Do While more AndAlso pages.Count < 200
                    Dim bmp As New Bitmap(bounds.Width, bounds.Height)
                    pages.Add(bmp)
                    Using g = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        Dim e As New PrintPageEventArgs(g, Rectangle.Inflate(bounds, -75, -75), bounds, DefaultPageSettings)
                        OnPrintPage(e)
                        more = e.HasMorePages
                    End Using
                Loop
            Finally
                OnEndPrint(New PrintEventArgs)
            End Try
            Return pages
        End Function

        ' Draws page page's body in r; True when more pages follow.
        Protected Overridable Function PrintBody(g As Graphics, r As Rectangle, page As Integer) As Boolean
            Return False
        End Function

        Private Shared Sub DrawTexts(g As Graphics, s As PageSection, r As Rectangle)
            Using f As New Font("Arial", 9)
                For Each t In {Tuple.Create(s.TextLeft, StringAlignment.Near), Tuple.Create(s.TextCenter, StringAlignment.Center), Tuple.Create(s.TextRight, StringAlignment.Far)}
                    If String.IsNullOrEmpty(t.Item1) Then Continue For
                    Using sf As New StringFormat With {.Alignment = t.Item2, .LineAlignment = StringAlignment.Center}
                        g.DrawString(t.Item1, f, Brushes.Black, r, sf)
                    End Using
                Next
            End Using
        End Sub
    End Class

    ' Shows a document's pages; Print raises Printing first, which may cancel it.
    Public Class UltraPrintPreviewDialog
        Inherits Form
        Private ReadOnly mPages As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = SystemColors.AppWorkspace}
        Public Property Document As PrintDocument
        Public Event Printing As EventHandler(Of PrintingEventArgs)

        Public Sub New()
            Text = "Print Preview"
            Size = New Size(700, 750)
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
            Dim bar As New ToolStrip
            bar.Items.Add("Print", Nothing, AddressOf PrintClick)
            bar.Items.Add("Close", Nothing, Sub() Close())
            Controls.Add(mPages)
            Controls.Add(bar)
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mPages.Controls.Clear()
            ' A document that is not an UltraPrintDocument shows no pages in this stub, unlike the
            ' library's preview dialog, which previews any PrintDocument.
            Dim doc = TryCast(Document, UltraPrintDocument)
            If doc Is Nothing Then Return
            For Each page In doc.PreviewPages
                mPages.Controls.Add(New PictureBox With {.Image = page, .SizeMode = PictureBoxSizeMode.Zoom, .Size = New Size(612, 792), .Margin = New Padding(10)})
            Next
        End Sub

        Private Sub PrintClick(sender As Object, e As EventArgs)
            Dim args As New PrintingEventArgs
            RaiseEvent Printing(Me, args)
            If args.Cancel OrElse Document Is Nothing Then Return
            Try
                Document.Print()
            Catch ex As Exception
                MessageBox.Show(Me, "Unable to print: " & ex.Message, Text)
            End Try
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinSchedule

    Public Enum SchedulePrintRange
        Everything
    End Enum

    Public Enum SchedulePrintStyle
        WeekView
    End Enum

    Public Enum WeeklyLayoutStyle
        OneRowPerDay
    End Enum

    ' Prints the calendar's appointments from StartDate to EndDate, a week per page, a row per day, listing
    ' those that fall between StartTime and EndTime.
    Public Class UltraSchedulePrintDocument
        Inherits Infragistics.Win.Printing.UltraPrintDocument
        Public Property CalendarInfo As UltraCalendarInfo
        ''' <summary>
        ''' PrintRange, CompressWeekends, DrawFilter, PrintStyle and WeeklyLayoutStyle are stored
        ''' but never read by this stub, which always prints a row per day and a week per page,
        ''' whereas the library lays out and draws its pages by these settings.
        ''' </summary>
        Public Property PrintRange As SchedulePrintRange
        Public Property StartDate As Date = Date.Today
        Public Property EndDate As Date = Date.Today
        Public Property StartTime As TimeSpan = TimeSpan.Zero
        Public Property EndTime As TimeSpan = TimeSpan.FromHours(24)
        Public Property CompressWeekends As DefaultableBoolean
        Public Property DrawFilter As IUIElementDrawFilter
        Public Property PrintStyle As SchedulePrintStyle
        Public Property WeeklyLayoutStyle As WeeklyLayoutStyle

        Protected Overrides Function PrintBody(g As Graphics, r As Rectangle, page As Integer) As Boolean
            Dim first = StartDate.Date.AddDays(7 * (page - 1))
            Dim rowH = r.Height \ 7, labelW = Math.Min(130, r.Width \ 5)
            Using bold As New Font("Arial", 9, FontStyle.Bold), f As New Font("Arial", 8)
                For i = 0 To 6
                    Dim d = first.AddDays(i)
                    If d > EndDate.Date Then Exit For
                    Dim row As New Rectangle(r.X, r.Y + i * rowH, r.Width, rowH)
                    g.DrawRectangle(Pens.Gray, row)
                    g.FillRectangle(Brushes.Gainsboro, row.X, row.Y, labelW, row.Height)
                    g.DrawString(d.ToString("dddd") & vbCrLf & d.ToString("d"), bold, Brushes.Black, New RectangleF(row.X + 3, row.Y + 3, labelW - 6, row.Height - 6))
                    If CalendarInfo Is Nothing Then Continue For
                    Dim y = row.Y + 3
                    For Each a In CalendarInfo.GetAppointmentsInRange(d.Add(StartTime), d.Add(EndTime)).mList
                        If y + f.Height > row.Bottom Then Exit For
                        g.DrawString(a.StartDateTime.ToString("t") & " - " & a.EndDateTime.ToString("t") & "   " & a.Subject, f, Brushes.Black,
                                     New RectangleF(row.X + labelW + 4, y, row.Width - labelW - 8, f.Height))
                        y += f.Height + 2
                    Next
                Next
            End Using
            Return first.AddDays(7) <= EndDate.Date
        End Function
    End Class

End Namespace
