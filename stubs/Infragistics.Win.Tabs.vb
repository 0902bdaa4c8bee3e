' Stand-in for Infragistics' UltraWinTabControl and UltraWinTabs: a tab control with a painted tab strip, its tabs,
' tab pages and shared-controls page, and the tab header element its creation filter sees. Written from this
' program's calls; not the vendor's code.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTabs

Namespace Infragistics.Win.UltraWinTabControl

    ''' <summary>
    ''' Imitates a tab control whose tabs hold a back reference to it. Adding tabs or changing the
    ''' selection lays out the painted strip again and shows only the selected tab's page, moving
    ''' the shared page's controls onto that page. Each paint builds tab header elements from the
    ''' strip layout, and a creation filter may change them before they are drawn.
    ''' </summary>
    Public Class UltraTab
        Friend Owner As UltraTabControl
        Private mPage As UltraTabPageControl

        Public Property Key As String = ""
        Public Property Text As String = ""
        Public Property Tag As Object
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(key As String, text As String)
            Me.Key = key
            Me.Text = text
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                If Owner Is Nothing Then Return -1
                Return Owner.Tabs.IndexOf(Me)
            End Get
        End Property

        Public Property TabPage As UltraTabPageControl
            Get
                Return mPage
            End Get
            Set(value As UltraTabPageControl)
                mPage = value
                If value IsNot Nothing Then value.Tab = Me
                If Owner IsNot Nothing Then Owner.ShowPages()
            End Set
        End Property

        Public ReadOnly Property TabControl As UltraTabControl
            Get
                Return Owner
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class UltraTabsCollection
        Implements IEnumerable(Of UltraTab)
        Private ReadOnly mOwner As UltraTabControl
        Private ReadOnly mList As New List(Of UltraTab)

        Friend Sub New(owner As UltraTabControl)
            mOwner = owner
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As UltraTab
            Get
                Return mList(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(key As String) As UltraTab
            Get
                Return mList.FirstOrDefault(Function(t) String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Function IndexOf(tab As UltraTab) As Integer
            Return mList.IndexOf(tab)
        End Function

        Public Function Add(key As String, text As String) As UltraTab
            Dim t As New UltraTab(key, text)
            AddTab(t)
            mOwner.TabsChanged()
            Return t
        End Function

        Public Sub AddRange(tabs As UltraTab())
            For Each t In tabs
                AddTab(t)
            Next
            mOwner.TabsChanged()
        End Sub

        Private Sub AddTab(t As UltraTab)
            t.Owner = mOwner
            mList.Add(t)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of UltraTab) Implements IEnumerable(Of UltraTab).GetEnumerator
            Return mList.GetEnumerator
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator
        End Function
    End Class

    Public Class UltraTabPageControl
        Inherits Panel
        Public Property Tab As UltraTab
    End Class

    Public Class UltraTabSharedControlsPage
        Inherits Panel
    End Class

    Public Class ActiveTabChangingEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property Tab As UltraTab

        Public Sub New(tab As UltraTab)
            Me.Tab = tab
        End Sub
    End Class

    Public Class ActiveTabChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tab As UltraTab

        Public Sub New(tab As UltraTab)
            Me.Tab = tab
        End Sub
    End Class

    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Tab As UltraTab
        Public ReadOnly Property PreviousSelectedTab As UltraTab

        Public Sub New(tab As UltraTab, previous As UltraTab)
            Me.Tab = tab
            PreviousSelectedTab = previous
        End Sub
    End Class

    ' A click on a tab raises ActiveTabChanging (cancellable) and then switches; setting SelectedTab in code
    ' switches without asking. Only the selected tab's page shows, under the strip; the shared page's controls
    ' move onto whichever page is shown.
    Public Class UltraTabControl
        Inherits Control
        Implements ISupportInitialize

        Private mSelected As UltraTab
        Private mShared As UltraTabSharedControlsPage
        Private mSharedControls As New List(Of Control)
        Private mRoot As StripElement
        Private mRootTabs As New List(Of KeyValuePair(Of UltraTab, Rectangle))
        Private mStripHeight As Integer

        Public ReadOnly Property Tabs As UltraTabsCollection
        Public Property CreationFilter As IUIElementCreationFilter

        Public Event ActiveTabChanging(sender As Object, e As ActiveTabChangingEventArgs)
        Public Event ActiveTabChanged(sender As Object, e As ActiveTabChangedEventArgs)
        Public Event SelectedTabChanged(sender As Object, e As SelectedTabChangedEventArgs)

        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            mRoot = New StripElement(Me)
            mRoot.Control = Me
        End Sub

        Public Property SelectedTab As UltraTab
            Get
                Return mSelected
            End Get
            Set(value As UltraTab)
                If value Is mSelected Then Return
                Dim previous = mSelected
                mSelected = value
                ShowPages()
                Invalidate()
                RaiseEvent ActiveTabChanged(Me, New ActiveTabChangedEventArgs(value))
                RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs(value, previous))
            End Set
        End Property

        ''' <summary>
        ''' ActiveTab reads and sets the same tab as SelectedTab in this stub, whereas in the
        ''' library the active tab is the one with input focus and can differ from the selected one.
        ''' </summary>
        Public Property ActiveTab As UltraTab
            Get
                Return mSelected
            End Get
            Set(value As UltraTab)
                SelectedTab = value
            End Set
        End Property

        Public Property SharedControlsPage As UltraTabSharedControlsPage
            Get
                Return mShared
            End Get
            Set(value As UltraTabSharedControlsPage)
                mShared = value
                ShowPages()
            End Set
        End Property

        Friend Sub TabsChanged()
            If mSelected Is Nothing Then
                mSelected = Tabs.FirstOrDefault(Function(t) t.Visible)
            End If
            ShowPages()
            Invalidate()
        End Sub

        Private ReadOnly Property PageArea As Rectangle
            Get
                Return New Rectangle(1, mStripHeight + 1, Math.Max(0, Width - 2), Math.Max(0, Height - mStripHeight - 2))
            End Get
        End Property

        Friend Sub ShowPages()
            If Tabs Is Nothing Then Return
            LayoutStrip()
            Dim page = If(mSelected Is Nothing, Nothing, mSelected.TabPage)
            For Each c As Control In Controls
                If TypeOf c Is UltraTabPageControl Then
                    c.Bounds = PageArea
                    c.Visible = c Is page
                ElseIf TypeOf c Is UltraTabSharedControlsPage Then
                    c.Visible = False
                End If
            Next
            If mShared IsNot Nothing Then
                For Each c As Control In mShared.Controls
                    If Not mSharedControls.Contains(c) Then mSharedControls.Add(c)
                Next
                mShared.Controls.Clear()
                If page IsNot Nothing Then
                    For Each c In mSharedControls.Where(Function(x) x.Parent IsNot page)
                        page.Controls.Add(c)
                        c.BringToFront()
                    Next
                End If
            End If
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ShowPages()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            ShowPages()
            MyBase.OnLayout(e)
        End Sub

        ' Tabs share the width; when their texts do not fit, the strip doubles its height so wrapped text fits.
        Private Sub LayoutStrip()
            Dim shown = Tabs.Where(Function(t) t.Visible).ToList
            Dim widths = shown.Select(Function(t) TextRenderer.MeasureText(t.Text, Font).Width + 16).ToList
            Dim total = widths.Sum
            Dim avail = Math.Max(1, Width - 4)
            Dim squeezed = total > avail
            Dim h = Font.Height + 10
            mStripHeight = If(squeezed, h + Font.Height, h)
            mRoot.Rect = New Rectangle(0, 0, Width, mStripHeight)
            Dim x = 2
            mRootTabs.Clear()
            For i = 0 To shown.Count - 1
                Dim w = If(squeezed, CInt(widths(i) * avail / total), widths(i))
                mRootTabs.Add(New KeyValuePair(Of UltraTab, Rectangle)(shown(i), New Rectangle(x, 2, w, mStripHeight - 2)))
                x += w
            Next
        End Sub

        Private Class StripElement
            Inherits UIElement
            Private ReadOnly mOwner As UltraTabControl

            Public Sub New(owner As UltraTabControl)
                MyBase.New(Nothing)
                mOwner = owner
            End Sub

            Protected Overrides Sub PositionChildElements()
                For Each kv In mOwner.mRootTabs
                    Dim el As New TabItemUIElement(Me, kv.Key)
                    el.Rect = kv.Value
                    ChildElements.Add(el)
                Next
            End Sub
        End Class

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            LayoutStrip()
            mRoot.VerifyChildElements(CreationFilter)
            mRoot.Draw(e.Graphics)
            Dim area = PageArea
            ControlPaint.DrawBorder(e.Graphics, New Rectangle(area.X - 1, area.Y - 1, area.Width + 2, area.Height + 2), SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim el = TryCast(mRoot.ElementFromPoint(e.Location), TabItemUIElement)
            If el Is Nothing OrElse Not el.Tab.Enabled OrElse el.Tab Is mSelected Then Return
            PerformTabClick(el.Tab)
        End Sub

        Public Sub PerformTabClick(tab As UltraTab)
            Dim args As New ActiveTabChangingEventArgs(tab)
            RaiseEvent ActiveTabChanging(Me, args)
            If Not args.Cancel Then SelectedTab = tab
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
            ShowPages()
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinTabs

    Public Class TabItemUIElement
        Inherits UIElement

        Public Property WrapText As Boolean
        Public ReadOnly Property Tab As UltraWinTabControl.UltraTab

        Public Sub New(parent As UIElement, tab As UltraWinTabControl.UltraTab)
            MyBase.New(parent)
            Me.Tab = tab
            Context = tab
        End Sub

        Protected Overrides Sub DrawSelf(ByRef p As UIElementDrawParams)
            Dim selected = Tab.TabControl IsNot Nothing AndAlso Tab.TabControl.SelectedTab Is Tab
            Dim r = Rect
            If Not selected Then r = New Rectangle(r.X, r.Y + 2, r.Width, r.Height - 2)
            Using b As New SolidBrush(If(selected, Control.BackColor, SystemColors.ControlLight))
                p.Graphics.FillRectangle(b, r)
            End Using
            ControlPaint.DrawBorder(p.Graphics, r, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            Dim flags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
            flags = flags Or If(WrapText, TextFormatFlags.WordBreak, TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
            Dim fore = If(Tab.Enabled, SystemColors.ControlText, SystemColors.GrayText)
            TextRenderer.DrawText(p.Graphics, Tab.Text, Control.Font, r, fore, flags)
        End Sub
    End Class

End Namespace
