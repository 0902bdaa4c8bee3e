' Stand-in for Infragistics' UltraCalendarCombo (a date box with a drop-down month calendar) and its
' CalendarCombo.DateButton. Written from this program's calls; not the vendor's code.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinSchedule

    Namespace CalendarCombo
        ''' <summary>
        ''' Imitates a date box whose typed text, Value and drop-down calendar all go through the
        ''' Value setter, which keeps only the date part and raises ValueChanged when the result
        ''' differs.
        ''' </summary>
        Public Class DateButton
        End Class
    End Namespace

    ' Value is the chosen day, or DBNull.Value when the box is empty.
    Public Class UltraCalendarCombo
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly mBox As New TextBox With {.BorderStyle = BorderStyle.None, .Dock = DockStyle.Fill}
        Private ReadOnly mButton As New Button With {.Text = "v", .Dock = DockStyle.Right, .Width = 18, .FlatStyle = FlatStyle.Flat, .TabStop = False}
        Private mValue As Object = Date.Today
        Private mFormat As String = "d"
        Public Property AllowNull As Boolean = True
        Public Property AutoSelect As Boolean
        Public Property AutoSelectionUpdate As Boolean
        Public Property NonAutoSizeHeight As Integer
        Public Property CalendarInfo As UltraCalendarInfo
        Public Property CalendarLook As UltraCalendarLook
        Public ReadOnly Property DateButtons As New List(Of CalendarCombo.DateButton)
        Public Event ValueChanged As EventHandler

        Public Sub New()
            Size = New Size(120, 21)
            BackColor = SystemColors.Window
            Padding = New Padding(2, 3, 0, 0)
            Controls.Add(mBox)
            Controls.Add(mButton)
            AddHandler mBox.Leave, Sub() Text = mBox.Text
            AddHandler mBox.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then Text = mBox.Text
            AddHandler mButton.Click, AddressOf DropDownCalendar
            ShowValue()
        End Sub

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(v As Object)
                Dim nv As Object = DBNull.Value
                If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso v.ToString <> "" Then nv = CDate(v).Date
                If IsDBNull(nv) AndAlso Not AllowNull Then nv = mValue
                Dim changed = Not Object.Equals(nv, mValue)
                mValue = nv
                ShowValue()
                If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Format As String
            Get
                Return mFormat
            End Get
            Set(value As String)
                mFormat = value
                ShowValue()
            End Set
        End Property

        ' Setting the text sets the value: a date, or nothing for an empty text.
        Public Overrides Property Text As String
            Get
                Return mBox.Text
            End Get
            Set(value As String)
                Dim d As Date
                If String.IsNullOrWhiteSpace(value) Then
                    Me.Value = DBNull.Value
                ElseIf Date.TryParse(value, d) Then
                    Me.Value = d
                Else
                    ShowValue()
                End If
            End Set
        End Property

        Private Sub ShowValue()
            mBox.Text = If(IsDBNull(mValue), "", CDate(mValue).ToString(If(String.IsNullOrEmpty(mFormat), "d", mFormat)))
        End Sub

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            mBox.BackColor = BackColor
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            mBox.Enabled = Enabled
            mButton.Enabled = Enabled
        End Sub

        Private Sub DropDownCalendar(sender As Object, e As EventArgs)
            ' The drop-down here is a plain WinForms MonthCalendar, so CalendarInfo, CalendarLook
            ' and DateButtons have no effect on it, unlike the library's drop-down, which is drawn
            ' from them.
            Dim cal As New MonthCalendar With {.MaxSelectionCount = 1}
            If Not IsDBNull(mValue) Then cal.SetDate(CDate(mValue))
            Dim host As New ToolStripControlHost(cal) With {.Margin = Padding.Empty, .Padding = Padding.Empty}
            Dim drop As New ToolStripDropDown With {.Padding = Padding.Empty}
            drop.Items.Add(host)
            AddHandler cal.DateSelected, Sub(s, ev)
                                             Value = ev.Start
                                             drop.Close()
                                         End Sub
            drop.Show(Me, New Point(0, Height))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
