' Stand-in for Infragistics' root namespace Infragistics.Win: appearances, value lists, the UI element tree
' with its draw and creation filters, and the enums designer code sets. Written from this program's calls;
' not the vendor's code.
Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum DropDownStyle
        DropDown = 0
        DropDownList = 1
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        None = 1
        Solid = 2
    End Enum

    Public Enum ButtonDisplayStyle
        Never = 0
        Always = 1
    End Enum

    Public Enum BackHatchStyle
        None = 0
        BackwardDiagonal = 1
    End Enum

    <Flags()> Public Enum DrawPhase
        None = 0
        BeforeDrawElement = 1
    End Enum

    Public Class Appearance
        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BackHatchStyle As BackHatchStyle = BackHatchStyle.None
    End Class

    Public Structure AppearanceData
        Public BackColor As Color
        Public BackColor2 As Color
        Public ForeColor As Color
        Public BorderColor As Color
        Public BackHatchStyle As BackHatchStyle
    End Structure

    Public Structure UIElementDrawParams
        Public Element As UIElement
        Public Graphics As Graphics
        Public AppearanceData As AppearanceData
    End Structure

    Public Class ValueListItem
        Public Property DataValue As Object
        Public Property DisplayText As String

        Public Sub New()
        End Sub

        Public Sub New(dataValue As Object, displayText As String)
            Me.DataValue = dataValue
            Me.DisplayText = displayText
        End Sub

        Public Overrides Function ToString() As String
            If DisplayText <> "" OrElse DataValue Is Nothing Then Return DisplayText
            Return DataValue.ToString
        End Function
    End Class

    Public Class ValueListItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ValueListItem)

        Public Event Changed As EventHandler

        Public Overloads Function Add(dataValue As Object, displayText As String) As ValueListItem
            Dim it As New ValueListItem(dataValue, displayText)
            Add(it)
            Return it
        End Function

        Public Overloads Function Add(dataValue As Object) As ValueListItem
            Return Add(dataValue, If(dataValue Is Nothing, "", dataValue.ToString))
        End Function

        Public Function IndexOfValue(value As Object) As Integer
            For i = 0 To Count - 1
                If Object.Equals(Me(i).DataValue, value) Then Return i
                Dim d = Me(i).DataValue
                If value Is Nothing OrElse d Is Nothing Then Continue For
                If (TypeOf d Is [Enum] OrElse IsNumeric(d)) AndAlso (TypeOf value Is [Enum] OrElse IsNumeric(value)) Then
                    If Convert.ToDecimal(d) = Convert.ToDecimal(value) Then Return i
                ElseIf d.ToString = value.ToString Then
                    Return i
                End If
            Next
            Return -1
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As ValueListItem)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As ValueListItem)
            MyBase.SetItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Interface ISelectableItem
        ReadOnly Property IsSelected As Boolean
    End Interface

    Public Interface IUIElementDrawFilter
        Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase
        Function DrawElement(drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean
    End Interface

    Public Interface IUIElementCreationFilter
        Sub AfterCreateChildElements(parent As UIElement)
        Function BeforeCreateChildElements(parent As UIElement) As Boolean
    End Interface

    Public Class UIElementEventArgs
        Inherits EventArgs
        Public ReadOnly Property Element As UIElement

        Public Sub New(element As UIElement)
            Me.Element = element
        End Sub
    End Class

    ' An element of a control's drawn surface. A root element (parent Nothing) is given its Control; the
    ' others take it from their parent. Context answers GetContext for the types it is an instance of.
    Public Class UIElement
        Private mControl As Control
        Private mChildren As New List(Of UIElement)

        Public Sub New(parent As UIElement)
            Me.Parent = parent
        End Sub

        Public Overridable Property Parent As UIElement
        Public Overridable Property Rect As Rectangle
        Public Overridable Property Context As Object
        Public Overridable Property SelectableItem As ISelectableItem

        Public ReadOnly Property ChildElements As List(Of UIElement)
            Get
                Return mChildren
            End Get
        End Property

        Public Overridable Property Control As Control
            Get
                If mControl Is Nothing AndAlso Parent IsNot Nothing Then Return Parent.Control
                Return mControl
            End Get
            Set(value As Control)
                mControl = value
            End Set
        End Property

        Public Overridable Function GetContext(type As Type, Optional checkParentElementContexts As Boolean = True) As Object
            If Context IsNot Nothing AndAlso type.IsInstanceOfType(Context) Then Return Context
            If checkParentElementContexts AndAlso Parent IsNot Nothing Then Return Parent.GetContext(type, True)
            Return Nothing
        End Function

        Public Function GetAncestor(type As Type) As UIElement
            Dim e = Parent
            While e IsNot Nothing
                If type.IsInstanceOfType(e) Then Return e
                e = e.Parent
            End While
            Return Nothing
        End Function

        Public Function GetDescendant(type As Type) As UIElement
            For Each c In mChildren
                If type.IsInstanceOfType(c) Then Return c
                Dim d = c.GetDescendant(type)
                If d IsNot Nothing Then Return d
            Next
            Return Nothing
        End Function

        Public Overridable Sub Invalidate()
            If Control IsNot Nothing Then Control.Invalidate(Rect)
        End Sub

        ' Rebuilds the children (PositionChildElements) unless the filter's BeforeCreateChildElements takes over,
        ' tells the filter afterwards, then does the same for every child.
        Public Sub VerifyChildElements(filter As IUIElementCreationFilter)
            If filter Is Nothing OrElse Not filter.BeforeCreateChildElements(Me) Then
                mChildren.Clear()
                PositionChildElements()
            End If
            If filter IsNot Nothing Then filter.AfterCreateChildElements(Me)
            For Each c In mChildren.ToArray
                c.VerifyChildElements(filter)
            Next
        End Sub

        Protected Overridable Sub PositionChildElements()
        End Sub

        Protected Overridable Sub InitAppearance(ByRef appearance As AppearanceData)
        End Sub

        Public Sub Draw(g As Graphics, Optional filter As IUIElementDrawFilter = Nothing)
            Dim p As New UIElementDrawParams
            p.Element = Me
            p.Graphics = g
            InitAppearance(p.AppearanceData)
            Dim done = False
            ' Only the BeforeDrawElement phase is offered to the filter. Infragistics also calls
            ' draw filters for later phases, such as drawing the back color, borders and text, and
            ' after the element is drawn.
            If filter IsNot Nothing AndAlso (filter.GetPhasesToFilter(p) And DrawPhase.BeforeDrawElement) <> 0 Then
                done = filter.DrawElement(DrawPhase.BeforeDrawElement, p)
            End If
            If Not done Then DrawSelf(p)
            For Each c In mChildren.ToArray
                c.Draw(g, filter)
            Next
        End Sub

        ''' <summary>
        ''' Paints only the back color, a backward-diagonal hatch and a one-pixel border. Gradients,
        ''' images and the other appearance settings Infragistics draws have no effect here.
        ''' </summary>
        Protected Overridable Sub DrawSelf(ByRef p As UIElementDrawParams)
            Dim a = p.AppearanceData
            If Rect.Width <= 0 OrElse Rect.Height <= 0 Then Return
            If a.BackHatchStyle = BackHatchStyle.BackwardDiagonal Then
                Dim back = If(a.BackColor2.IsEmpty, Color.White, a.BackColor2)
                Using b As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, If(a.BackColor.IsEmpty, Color.Gray, a.BackColor), back)
                    p.Graphics.FillRectangle(b, Rect)
                End Using
            ElseIf Not a.BackColor.IsEmpty Then
                Using b As New SolidBrush(a.BackColor)
                    p.Graphics.FillRectangle(b, Rect)
                End Using
            End If
            If Not a.BorderColor.IsEmpty Then
                Using pen As New Pen(a.BorderColor)
                    p.Graphics.DrawRectangle(pen, Rect.X, Rect.Y, Rect.Width - 1, Rect.Height - 1)
                End Using
            End If
        End Sub

        Public Function ElementFromPoint(pt As Point) As UIElement
            If Not Rect.Contains(pt) AndAlso Parent IsNot Nothing Then Return Nothing
            For i = mChildren.Count - 1 To 0 Step -1
                Dim hit = mChildren(i).ElementFromPoint(pt)
                If hit IsNot Nothing Then Return hit
            Next
            Return If(Rect.Contains(pt), Me, Nothing)
        End Function

        ' Offers a click at pt to the deepest element under it and then its ancestors; True once one handles it.
        Public Function ClickAt(pt As Point) As Boolean
            Dim e = ElementFromPoint(pt)
            While e IsNot Nothing
                If e.OnClick() Then Return True
                e = e.Parent
            End While
            Return False
        End Function

        Protected Overridable Function OnClick() As Boolean
            Return False
        End Function
    End Class

    Public Class TextUIElement
        Inherits UIElement

        Public Overridable Property Text As String = ""

        Public Sub New(parent As UIElement, Optional text As String = "")
            MyBase.New(parent)
            Me.Text = text
        End Sub

        Protected Overrides Sub DrawSelf(ByRef p As UIElementDrawParams)
            MyBase.DrawSelf(p)
            Dim flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
            Dim font = If(Control Is Nothing, SystemFonts.DefaultFont, Control.Font)
            TextRenderer.DrawText(p.Graphics, Text, font, Rect, If(p.AppearanceData.ForeColor.IsEmpty, SystemColors.ControlText, p.AppearanceData.ForeColor), flags)
        End Sub
    End Class

    Public Class ButtonUIElement
        Inherits UIElement

        Public Property Text As String = ""
        Public Event ElementClick(sender As Object, e As UIElementEventArgs)

        Public Sub New(parent As UIElement)
            MyBase.New(parent)
        End Sub

        Protected Overrides Sub DrawSelf(ByRef p As UIElementDrawParams)
            If Rect.Width <= 0 OrElse Rect.Height <= 0 Then Return
            ControlPaint.DrawButton(p.Graphics, Rect, ButtonState.Normal)
            Dim font = If(Control Is Nothing, SystemFonts.DefaultFont, Control.Font)
            TextRenderer.DrawText(p.Graphics, Text, font, Rect, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

        ' The sender is the owning control, so handlers can reach its members (the day view's CalendarInfo).
        Protected Overrides Function OnClick() As Boolean
            RaiseEvent ElementClick(If(Control, CObj(Me)), New UIElementEventArgs(Me))
            Return True
        End Function

        Public Sub PerformClick()
            OnClick()
        End Sub
    End Class

End Namespace
