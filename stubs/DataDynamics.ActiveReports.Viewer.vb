' Stand-in for DataDynamics ActiveReports 3 (namespaces DataDynamics.ActiveReports.Viewer and .Toolbar): the
' control that shows a document's pages one under the other with scrolling, and its toolbar. Written from
' this program's calls; not the vendor's code.
Imports System.Collections.ObjectModel

Namespace DataDynamics.ActiveReports.Toolbar

    Public MustInherit Class Tool
        Friend ReadOnly Item As ToolStripItem
        Friend BuiltIn As Boolean
        Public Property Id As Integer

        Protected Sub New(item As ToolStripItem)
            Me.Item = item
        End Sub

        Public Property Caption As String
            Get
                Return Item.Text
            End Get
            Set(value As String)
                Item.Text = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Item.Available
            End Get
            Set(value As Boolean)
                Item.Available = value
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return Item.Enabled
            End Get
            Set(value As Boolean)
                Item.Enabled = value
            End Set
        End Property
    End Class

    Public Class Button
        Inherits Tool

        Public Sub New()
            MyBase.New(New ToolStripButton)
        End Sub
    End Class

    Public Class Separator
        Inherits Tool

        Public Sub New()
            MyBase.New(New ToolStripSeparator)
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tool As Tool

        Public Sub New(tool As Tool)
            _Tool = tool
        End Sub
    End Class

    ' Keeps the strip's items in the order of the tools.
    Public Class ToolCollection
        Inherits Collection(Of Tool)
        Private ReadOnly bar As ViewerToolbar

        Friend Sub New(bar As ViewerToolbar)
            Me.bar = bar
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Tool)
            MyBase.InsertItem(index, item)
            bar.Items.Insert(index, item.Item)
            AddHandler item.Item.Click, Sub() bar.OnToolClick(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            bar.Items.Remove(Me(index).Item)
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Tool)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub

        Protected Overrides Sub ClearItems()
            bar.Items.Clear()
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class ViewerToolbar
        Inherits ToolStrip
        Public ReadOnly Property Tools As ToolCollection
        Friend Event ToolClicked(tool As Tool)

        Public Sub New()
            MyBase.New()
            _Tools = New ToolCollection(Me)
            GripStyle = ToolStripGripStyle.Hidden
        End Sub

        Friend Sub OnToolClick(tool As Tool)
            RaiseEvent ToolClicked(tool)
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
        Multipage
    End Enum

    Public Class ReportView
        Private ReadOnly v As Viewer
        Public Property MultiplePageCols As Integer = 3
        Public Property MultiplePageRows As Integer = 2
        ''' <summary>
        ''' ViewType, MultiplePageCols and MultiplePageRows are only stored, and nothing in this
        ''' stub reads them. Pages always stack in one column, whereas the vendor's Multipage view
        ''' lays several pages out side by side in a grid.
        ''' </summary>
        Public Property ViewType As ViewType

        Friend Sub New(v As Viewer)
            Me.v = v
        End Sub

        Public Property BackColor As Color
            Get
                Return v.Pane.BackColor
            End Get
            Set(value As Color)
                v.Pane.BackColor = value
            End Set
        End Property

        ' Index of the page at the top of the view.
        Public Property CurrentPage As Integer
            Get
                Return v.Pane.PageAt(-v.Pane.AutoScrollPosition.Y)
            End Get
            Set(value As Integer)
                v.Pane.AutoScrollPosition = New Point(-v.Pane.AutoScrollPosition.X, v.Pane.PageTop(value))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' This pane only holds Text and Width, and the viewer never shows it. The vendor's viewer
    ''' shows a contents pane beside the pages.
    ''' </summary>
    Public Class TableOfContentsPane
        Public Property Text As String = ""
        Public Property Width As Integer
    End Class

    Friend Class PagePane
        Inherits Panel
        Private Const Gap As Integer = 12
        Private ReadOnly v As Viewer
        Friend Zoom As Single = 1

        Public Sub New(v As Viewer)
            Me.v = v
            AutoScroll = True
            DoubleBuffered = True
            ResizeRedraw = True
            SetStyle(ControlStyles.Selectable, True)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            MyBase.OnMouseDown(e)
        End Sub

        Private ReadOnly Property Pages As IList(Of Global.DataDynamics.ActiveReports.Document.Page)
            Get
                If v.Document Is Nothing Then Return New List(Of Global.DataDynamics.ActiveReports.Document.Page)
                Return v.Document.Pages
            End Get
        End Property

        Private Shadows ReadOnly Property Scale As Single
            Get
                Return 96 * Zoom
            End Get
        End Property

        Friend Function PageTop(index As Integer) As Integer
            Dim y As Integer = Gap
            For i As Integer = 0 To Math.Min(index, Pages.Count) - 1
                y += CInt(Pages(i).Height * Scale) + Gap
            Next
            Return y - Gap
        End Function

        Friend Function PageAt(y As Integer) As Integer
            For i As Integer = 0 To Pages.Count - 1
                If PageTop(i + 1) > y + Gap Then Return i
            Next
            Return Math.Max(Pages.Count - 1, 0)
        End Function

        Friend Sub UpdateSize()
            Dim w As Integer = 0
            For Each p As Global.DataDynamics.ActiveReports.Document.Page In Pages
                w = Math.Max(w, CInt(p.Width * Scale))
            Next
            AutoScrollMinSize = New Size(w + 2 * Gap, PageTop(Pages.Count) + Gap)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim y As Integer = Gap + AutoScrollPosition.Y
            For Each p As Global.DataDynamics.ActiveReports.Document.Page In Pages
                Dim r As New Rectangle(0, y, CInt(p.Width * Scale), CInt(p.Height * Scale))
                r.X = Math.Max(Gap, (ClientSize.Width - r.Width) \ 2) + AutoScrollPosition.X
                If r.IntersectsWith(e.ClipRectangle) Then
                    g.FillRectangle(Brushes.DimGray, r.X + 3, r.Y + 3, r.Width, r.Height)
                    g.FillRectangle(Brushes.White, r)
                    Dim state As Drawing2D.GraphicsState = g.Save
                    g.SetClip(r)
                    g.TranslateTransform(r.X, r.Y)
                    p.Draw(g, Scale)
                    g.Restore(state)
                End If
                y += r.Height + Gap
            Next
        End Sub
    End Class

    Public Class Viewer
        Inherits Control
        Private _document As Global.DataDynamics.ActiveReports.Document.Document
        Friend ReadOnly Pane As PagePane

        Public Event ToolClick(sender As Object, e As Global.DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs)

        Public ReadOnly Property Toolbar As New Global.DataDynamics.ActiveReports.Toolbar.ViewerToolbar
        Public ReadOnly Property ReportViewer As ReportView
        Public ReadOnly Property TableOfContents As New TableOfContentsPane
        Public Property TabTitleLength As Integer

        Public Sub New()
            Pane = New PagePane(Me) With {.Dock = DockStyle.Fill, .BackColor = SystemColors.ControlDark}
            _ReportViewer = New ReportView(Me)
            Toolbar.Dock = DockStyle.Top
            Controls.Add(Pane)
            Controls.Add(Toolbar)
            Dim captions() As String = {"Zoom Out", "Zoom In", "Print...", "", "Copy", "", "Previous Page", "Next Page"}
            For i As Integer = 0 To captions.Length - 1
                Dim t As Global.DataDynamics.ActiveReports.Toolbar.Tool
                If captions(i) = "" Then
                    t = New Global.DataDynamics.ActiveReports.Toolbar.Separator
                Else
                    t = New Global.DataDynamics.ActiveReports.Toolbar.Button With {.Caption = captions(i)}
                End If
                t.Id = i
                t.BuiltIn = True
                Toolbar.Tools.Add(t)
            Next
            AddHandler Toolbar.ToolClicked, AddressOf OnToolClicked
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return _document
            End Get
            Set(value As Global.DataDynamics.ActiveReports.Document.Document)
                _document = value
                Pane.AutoScrollPosition = Point.Empty
                Pane.UpdateSize()
            End Set
        End Property

        Private Sub OnToolClicked(tool As Global.DataDynamics.ActiveReports.Toolbar.Tool)
            If tool.BuiltIn AndAlso tool.Enabled Then
                Select Case tool.Id
                    Case 0, 1
                        Pane.Zoom = CSng(Math.Max(0.25, Math.Min(4, Pane.Zoom * If(tool.Id = 0, 0.8, 1.25))))
                        Pane.UpdateSize()
                    Case 2
                        If _document IsNot Nothing Then _document.Print(True, True)
                    Case 4
                        CopyPage()
                    Case 6, 7
                        ReportViewer.CurrentPage = Math.Max(ReportViewer.CurrentPage + If(tool.Id = 6, -1, 1), 0)
                End Select
            End If
            RaiseEvent ToolClick(Me, New Global.DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs(tool))
        End Sub

        ' The page at the top of the view goes to the clipboard as a picture.
        Private Sub CopyPage()
            If _document Is Nothing OrElse _document.Pages.Count = 0 Then Return
            Dim p As Global.DataDynamics.ActiveReports.Document.Page = _document.Pages(ReportViewer.CurrentPage)
            Using bm As New Bitmap(CInt(p.Width * 96), CInt(p.Height * 96))
                bm.SetResolution(96, 96)
                Using g As Graphics = Graphics.FromImage(bm)
                    g.Clear(Color.White)
                    p.Draw(g, 96)
                End Using
                Clipboard.SetImage(bm)
            End Using
        End Sub
    End Class

End Namespace
