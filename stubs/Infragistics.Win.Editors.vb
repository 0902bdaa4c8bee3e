' Stand-in for Infragistics' Misc (UltraLabel), UltraWinEditors (text, combo, currency, date/time, check, option set
' and colour editors, spin buttons) and UltraWinMaskedEdit (MaskMode), on plain Windows Forms controls. Written from
' this program's calls; not the vendor's code.
Imports System.ComponentModel
Imports System.Globalization

Namespace Infragistics.Win.Misc

    Public Class UltraLabel
        Inherits Label
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinMaskedEdit

    Public Enum MaskMode
        Raw = 0
        IncludeLiterals = 1
    End Enum

End Namespace

Namespace Infragistics.Win.UltraWinEditors

    Public Enum SpinButtonItem
        NextItem = 0
        PreviousItem = 1
    End Enum

    Public Class SpinEditorButton
    End Class

    Public Class SpinButtonClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property ButtonType As SpinButtonItem

        Public Sub New(buttonType As SpinButtonItem)
            Me.ButtonType = buttonType
        End Sub
    End Class

    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Public Event ValueChanged As EventHandler

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", CStr(value))
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
    End Class

    Public Class UltraComboEditor
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mBox As New ComboBox With {.Dock = DockStyle.Fill, .DropDownStyle = ComboBoxStyle.DropDownList}
        Public ReadOnly Property Items As New ValueListItemsCollection
        ''' <summary>
        ''' DropDownStyle is stored but never read. The inner ComboBox is always a drop-down list,
        ''' so nothing can be typed into it, and setting Text to a non-empty string that matches no
        ''' item is ignored. In Infragistics, the DropDown style lets the user type free text.
        ''' </summary>
        Public Property DropDownStyle As DropDownStyle = DropDownStyle.DropDown
        Public Event ValueChanged As EventHandler

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(120, 21)
            End Get
        End Property

        Public Sub New()
            Controls.Add(mBox)
            AddHandler Items.Changed, AddressOf ItemsChanged
            AddHandler mBox.SelectedIndexChanged, Sub() RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ItemsChanged(sender As Object, e As EventArgs)
            Dim i = mBox.SelectedIndex
            mBox.Items.Clear()
            mBox.Items.AddRange(Items.ToArray)
            If i < Items.Count Then mBox.SelectedIndex = i
        End Sub

        Public Property Value As Object
            Get
                If mBox.SelectedIndex < 0 Then Return Nothing
                Return Items(mBox.SelectedIndex).DataValue
            End Get
            Set(value As Object)
                mBox.SelectedIndex = Items.IndexOfValue(value)
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return mBox.SelectedIndex
            End Get
            Set(value As Integer)
                mBox.SelectedIndex = value
            End Set
        End Property

        Public Property MaxDropDownItems As Integer
            Get
                Return mBox.MaxDropDownItems
            End Get
            Set(value As Integer)
                mBox.MaxDropDownItems = value
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return mBox.Text
            End Get
            Set(value As String)
                Dim i = Items.ToList.FindIndex(Function(it) it.ToString = value)
                If i >= 0 OrElse value = "" Then mBox.SelectedIndex = i
            End Set
        End Property

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            mBox.BackColor = BackColor
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Radio buttons, one per item, stacked top down; Value is the checked item's DataValue.
    Public Class UltraOptionSet
        Inherits Control
        Implements ISupportInitialize

        Private mChecked As Integer = -1
        Private mSpacing As Integer
        Public ReadOnly Property Items As New ValueListItemsCollection
        ''' <summary>
        ''' ItemAppearance and BorderStyle are stored but never applied to the radio buttons or the
        ''' border. In Infragistics, these settings change how the items and the control look.
        ''' </summary>
        Public Property ItemAppearance As Appearance
        Public Property BorderStyle As UIElementBorderStyle
        Public Event ValueChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            AddHandler Items.Changed, Sub() BuildButtons()
        End Sub

        Public Property ItemSpacingVertical As Integer
            Get
                Return mSpacing
            End Get
            Set(value As Integer)
                mSpacing = value
                BuildButtons()
            End Set
        End Property

        Private Sub BuildButtons()
            Controls.Clear()
            Dim y = 0
            For i = 0 To Items.Count - 1
                Dim rb As New RadioButton With {.Text = Items(i).ToString, .AutoSize = True, .Location = New Point(0, y),
                    .Checked = (i = mChecked), .Tag = i, .AutoCheck = False}
                AddHandler rb.Click, Sub(s, e) CheckedIndex = CInt(CType(s, Control).Tag)
                Controls.Add(rb)
                y += rb.PreferredSize.Height + mSpacing
            Next
        End Sub

        Public Property CheckedIndex As Integer
            Get
                Return mChecked
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= Items.Count Then value = -1
                If value = mChecked Then Return
                mChecked = value
                For Each rb As RadioButton In Controls
                    rb.Checked = (CInt(rb.Tag) = value)
                Next
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Value As Object
            Get
                If mChecked < 0 Then Return Nothing
                Return Items(mChecked).DataValue
            End Get
            Set(value As Object)
                CheckedIndex = Items.IndexOfValue(value)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Holds a Decimal; typed text sets Value at once, leaving the box shows it formatted.
    Public Class UltraCurrencyEditor
        Inherits TextBox
        Implements ISupportInitialize

        Private mValue As Decimal
        Private mFormatting As Boolean
        ''' <summary>
        ''' MaskInput is read only to check for a "$", which adds a "$ " prefix to the shown value.
        ''' MaskDisplayMode and PromptChar are never read, and typed characters are not restricted.
        ''' In Infragistics, the input mask limits what can be entered.
        ''' </summary>
        Public Property MaskInput As String = ""
        Public Property MaskDisplayMode As UltraWinMaskedEdit.MaskMode
        Public Property PromptChar As Char = "_"c
        Public Property MinValue As Decimal = Decimal.MinValue
        Public Property MaxValue As Decimal = Decimal.MaxValue
        ''' <summary>
        ''' SpinButtonDisplayStyle is stored, but no spin buttons are ever shown. In Infragistics,
        ''' this setting decides whether spin buttons appear.
        ''' </summary>
        Public Property SpinButtonDisplayStyle As ButtonDisplayStyle
        Public Event ValueChanged As EventHandler

        Public Sub New()
            TextAlign = HorizontalAlignment.Right
            ShowValue()
        End Sub

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                Dim d As Decimal = 0
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then d = ParseAmount(CStr(value))
                SetValue(Math.Min(Math.Max(d, MinValue), MaxValue))
                ShowValue()
            End Set
        End Property

        Private Sub SetValue(d As Decimal)
            If d = mValue Then Return
            mValue = d
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Shared Function ParseAmount(s As String) As Decimal
            Dim d As Decimal
            s = s.Replace(CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol, "").Replace("$", "").Trim
            If Decimal.TryParse(s, NumberStyles.Number, CultureInfo.CurrentCulture, d) Then Return d
            Return 0
        End Function

        Private Sub ShowValue()
            mFormatting = True
            Text = If(MaskInput.Contains("$"), "$ ", "") & mValue.ToString("#,##0.00")
            mFormatting = False
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            ' Typed text sets the value without clamping, and text that does not parse gives 0.
            ' MinValue and MaxValue apply only when Value is set in code. Infragistics keeps
            ' entered values within MinValue and MaxValue.
            If Not mFormatting Then SetValue(ParseAmount(Text))
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            MyBase.OnLeave(e)
            ShowValue()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ShowValue()
        End Sub
    End Class

    ' A text box for a Date (or Nothing) shown after MaskInput ({date}, {time}); spin buttons in ButtonsRight only
    ' raise EditorSpinButtonClick (up = PreviousItem, down = NextItem); the drop-down button opens a month calendar.
    Public Class UltraDateTimeEditor
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly mBox As New TextBox With {.Dock = DockStyle.Fill}
        Private ReadOnly mButtons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .AutoSize = True, .WrapContents = False, .Margin = Padding.Empty}
        Private mValue As Object
        Private mMask As String = ""
        Private mDropStyle As ButtonDisplayStyle = ButtonDisplayStyle.Always
        Public ReadOnly Property ButtonsRight As New List(Of Object)
        Public Property Nullable As Boolean = True
        Public Property SpinWrap As Boolean
        Public Event ValueChanged As EventHandler
        Public Event EditorSpinButtonClick(sender As Object, e As SpinButtonClickEventArgs)

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(120, 21)
            End Get
        End Property

        Public Sub New()
            Controls.Add(mBox)
            Controls.Add(mButtons)
            AddHandler mBox.Leave, Sub() ReadText()
            AddHandler mBox.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then ReadText()
        End Sub

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                If IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then value = Nothing
                If value IsNot Nothing Then value = CDate(value)
                Dim changed = Not Object.Equals(value, mValue)
                mValue = value
                ShowValue()
                If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property DateTime As Date
            Get
                Return If(mValue Is Nothing, Date.MinValue, CDate(mValue))
            End Get
            Set(value As Date)
                Me.Value = value
            End Set
        End Property

        Public Property MaskInput As String
            Get
                Return mMask
            End Get
            Set(value As String)
                mMask = If(value, "")
                ShowValue()
            End Set
        End Property

        Public Property DropDownButtonDisplayStyle As ButtonDisplayStyle
            Get
                Return mDropStyle
            End Get
            Set(value As ButtonDisplayStyle)
                mDropStyle = value
                BuildButtons()
            End Set
        End Property

        Private ReadOnly Property TimeOnly As Boolean
            Get
                Return mMask.Contains("{time}") AndAlso Not mMask.Contains("{date}")
            End Get
        End Property

        Private Sub ShowValue()
            If mValue Is Nothing Then
                mBox.Text = ""
            Else
                Dim d = CDate(mValue)
                mBox.Text = If(TimeOnly, d.ToShortTimeString, If(mMask.Contains("{time}") OrElse mMask = "", d.ToString("g"), d.ToShortDateString))
            End If
        End Sub

        Private Sub ReadText()
            Dim t = mBox.Text.Trim
            Dim d As Date
            If t = "" AndAlso Nullable Then
                Value = Nothing
            ElseIf Date.TryParse(t, d) Then
                If TimeOnly Then d = If(mValue Is Nothing, Date.Today, CDate(mValue)).Date.Add(d.TimeOfDay)
                Value = d
            Else
                ShowValue()
            End If
        End Sub

        Private Sub BuildButtons()
            mButtons.Controls.Clear()
            If ButtonsRight.OfType(Of SpinEditorButton).Any Then mButtons.Controls.Add(New EditorButton(Me, True))
            If mDropStyle <> ButtonDisplayStyle.Never Then mButtons.Controls.Add(New EditorButton(Me, False))
        End Sub

        ' A painted spin pair (upper half PreviousItem, lower half NextItem) or drop-down button.
        Private Class EditorButton
            Inherits Control
            Private ReadOnly mOwner As UltraDateTimeEditor
            Private ReadOnly mSpin As Boolean

            Public Sub New(owner As UltraDateTimeEditor, spin As Boolean)
                mOwner = owner
                mSpin = spin
                Size = New Size(16, owner.Height)
                Margin = Padding.Empty
            End Sub

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                If mSpin Then
                    ControlPaint.DrawScrollButton(e.Graphics, 0, 0, Width, Height \ 2, ScrollButton.Up, ButtonState.Normal)
                    ControlPaint.DrawScrollButton(e.Graphics, 0, Height \ 2, Width, Height - Height \ 2, ScrollButton.Down, ButtonState.Normal)
                Else
                    ControlPaint.DrawComboButton(e.Graphics, ClientRectangle, ButtonState.Normal)
                End If
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                MyBase.OnMouseDown(e)
                mOwner.ReadText()
                If Not mSpin Then
                    mOwner.DropDownCalendar()
                Else
                    Dim item = If(e.Y < Height \ 2, SpinButtonItem.PreviousItem, SpinButtonItem.NextItem)
                    mOwner.OnSpin(item)
                End If
            End Sub
        End Class

        Private Sub OnSpin(item As SpinButtonItem)
            RaiseEvent EditorSpinButtonClick(Me, New SpinButtonClickEventArgs(item))
        End Sub

        Private Sub DropDownCalendar()
            Dim cal As New MonthCalendar With {.MaxSelectionCount = 1}
            If mValue IsNot Nothing Then cal.SetDate(CDate(mValue))
            Dim drop As New ToolStripDropDown
            drop.Items.Add(New ToolStripControlHost(cal))
            AddHandler cal.DateSelected, Sub(s, e)
                                             Dim keep = If(mValue Is Nothing, TimeSpan.Zero, CDate(mValue).TimeOfDay)
                                             Value = e.Start.Date.Add(keep)
                                             drop.Close()
                                         End Sub
            drop.Show(Me, New Point(0, Height))
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            BuildButtons()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            BuildButtons()
            ShowValue()
        End Sub
    End Class

    ' Shows its colour as a swatch and name; a click chooses another through the colour dialog.
    Public Class UltraColorPicker
        Inherits Control
        Implements ISupportInitialize

        Private mValue As Color = Color.Empty
        Public Property DefaultColor As Color = Color.Empty
        Public Event ValueChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Public Property Value As Object
            Get
                Return If(mValue.IsEmpty, DefaultColor, mValue)
            End Get
            Set(value As Object)
                Dim c As Color = Color.Empty
                If TypeOf value Is Color Then
                    c = CType(value, Color)
                ElseIf TypeOf value Is String Then
                    c = Color.FromName(CStr(value))
                ElseIf value IsNot Nothing AndAlso Not IsDBNull(value) Then
                    c = Color.FromArgb(CInt(value))
                End If
                If c = mValue Then Return
                mValue = c
                MyBase.Text = If(c.IsEmpty, "", If(c.IsNamedColor, c.Name, "#" & (c.ToArgb And &HFFFFFF).ToString("X6")))
                Invalidate()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                Me.Value = value
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(SystemColors.Window)
            Dim sw As New Rectangle(2, 2, Math.Max(1, Height - 5), Height - 5)
            Using b As New SolidBrush(CType(Value, Color))
                e.Graphics.FillRectangle(b, sw)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, sw)
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(sw.Right + 4, 0, Width - sw.Right - 4, Height), ForeColor, TextFormatFlags.VerticalCenter)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog With {.Color = CType(Value, Color)}
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then Value = dlg.Color
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
