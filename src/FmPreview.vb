' Shows the report built by the CReport in RptSettings in the VR viewer, and in save-and-print
' mode lets the user confirm or abandon an invoice. The caller must set RptSettings and Owner
' before showing the form, since Load reads both. CancelFlag starts True and is cleared only by
' the save buttons or a No answer when closing, so the caller can read it after the form closes.
' In demo mode, clicks on tool ids 2 and 4 show a notice instead.
Partial Public Class FmPreview

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Public RptSettings As CReport
	Public CancelFlag As Boolean = True

	Private Sub FmPreview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		' The question appears only while CancelFlag is still True, so closes started by the save
		' buttons, which clear it first, skip it.
		If RptSettings.SaveAndPrint And CancelFlag Then 'This being an invoice about to be saved and printed

			Dim i As MsgBoxResult = MsgBox("Do you want to cancel the generation of the invoice?", MsgBoxStyle.YesNoCancel, Security.Title)		'Get user input
			If i = MsgBoxResult.Cancel Then
				' Cancel keeps the preview open, while Yes leaves CancelFlag True so the close
				' counts as a cancel.
				e.Cancel = True
			ElseIf i = MsgBoxResult.No Then
				'The invoice is not canceled so pass back a number and allow the initiating call to know what to do.
				CancelFlag = False
			Else
			End If
		End If
	End Sub

	Private Sub FmPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		If Not IsNothing(Owner.Icon) Then
			Icon = Owner.Icon
		End If

		Dim rpt As DataDynamics.ActiveReports.ActiveReport3 = RptSettings.GetReport

		VR.Document = rpt.Document

		If Security.Demo Then
			VR.Toolbar.Tools(2).Visible = False
			VR.Toolbar.Tools(4).Visible = False
			VR.Toolbar.Tools(2).Enabled = False
			VR.Toolbar.Tools(4).Enabled = False
		End If

		If RptSettings.SaveAndPrint Then
			VR.Toolbar.Tools(2).Caption = "Save and Print"
			Dim sep As New DataDynamics.ActiveReports.Toolbar.Separator
			sep.Id = 1003
			Dim btn As New DataDynamics.ActiveReports.Toolbar.Button
			btn.Caption = "Save Without Printing"
			btn.Id = 1004
			' Inserting at 3 and 4 places the separator and new button just after tool 2, and id
			' 1004 is what VR_ToolClick matches.
			VR.Toolbar.Tools.Insert(3, sep)
			VR.Toolbar.Tools.Insert(4, btn)
			Me.Text = "Preview Invoice"
		End If

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub


	Private Sub VR_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles VR.ToolClick

		' Demo checks run first, so in demo mode id 2 never reaches the save-and-print branch.
		If Security.Demo And e.Tool.Id = 2 Then
			MsgBox("Handouts may not be printed while running the demo. Please call " & GetReg("Supplier", "ElteTo Systems, Inc.") & " at " & GetReg("SupplierPhone", "1-800-555-0100") & " to order to program.", MsgBoxStyle.OkOnly, Security.Title)
		ElseIf Security.Demo And e.Tool.Id = 4 Then
			MsgBox("Handouts may not be copied while running the demo. Please call " & GetReg("Supplier", "ElteTo Systems, Inc.") & " at " & GetReg("SupplierPhone", "1-800-555-0100") & " to order to program.", MsgBoxStyle.OkOnly, Security.Title)
		ElseIf RptSettings.SaveAndPrint And e.Tool.Id = 2 Then

			CancelFlag = False		'Clicking the Save and Print button indicates to save and continue

			Me.Close()

		ElseIf RptSettings.SaveAndPrint And e.Tool.Id = 1004 Then

			Dim i As MsgBoxResult = MsgBox("Are you sure you want to generate this invoice without printing?", MsgBoxStyle.YesNo, Security.Title)
			' Answering No returns with CancelFlag unchanged and the preview still open.
			If i = MsgBoxResult.No Then Exit Sub
			CancelFlag = False
			Me.Close()
		End If
	End Sub

End Class
