' Registration dialog: it shows the current serial number and a status prompt, then takes a
' registration code. On OK, the dashes are removed and the code goes to Security.Register. On
' success, it counts staff logins and forces FmAddStaff when there are none or no open database.
' It then sets Register, calls LinkPrograms and closes. AddModule and Upgrade must be set before
' the form loads to change the prompt. Cancel ends the whole program for a lapsed non-demo copy.
Imports System.Windows.Forms
Friend Class FmSerial
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Checked before Upgrade in the Load prompt, so it wins when both are True; both False gives
	''' the demo text.
	''' </summary>
	Public AddModule As Boolean = False
	Public Upgrade As Boolean = False
	''' <summary>
	''' Becomes True only after a successful registration, just before LinkPrograms and Close.
	''' </summary>
	Public Register As Boolean = False
	
	Private Sub FmSerial_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = "Register " & Security.Title

        If Security.SerialNumber = vbNullString Then
            LSerial.Text = "(None)"
        Else
            ' A serial beginning with "AAAA" is shown as "(None)", the same as having no serial.
            If Security.SerialNumber.Substring(0, 4) = "AAAA" Then
                LSerial.Text = "(None)"
            Else
                LSerial.Text = Security.SerialNumber
            End If
        End If

        If AddModule Then
            Label1.Text = "Enter your registration code to activate your additional module(s)."
        ElseIf Upgrade Then
            Label1.Text = "Enter your registration code to upgrade your version of " & Security.Title & "."
        Else
            ' Demo copies get the plain purchase text. A non-demo copy whose ExpireDate is not
            ' 1/1/1900 also sees the date; 1/1/1900 is the no-expiry value here and in
            ' PBCancel_Click.
            If Security.Demo Then
                Label1.Text = "This is a demonstration copy of " & Security.Title & ". Visit " & GetReg("SupplierWeb", "www.supplier.example") & " or call " _
                    & GetReg("Supplier", "Sample Supplier, Inc.") & " at " & GetReg("SupplierPhone", "(800)555-0100") & " to purchase " & Security.Title _
                    & ". When you purchase on the internet you will immediately receive the registration code to unlock the full version of " _
                    & Security.Title & "."
            ElseIf Security.ExpireDate <> CDate("1/1/1900") Then
                Label1.Text = "This is a demonstration copy of " & Security.Title & ". The current expiration date on your copy is " _
                     & Format(Security.ExpireDate, "short date") & ". Visit " _
                     & GetReg("SupplierWeb", "www.supplier.example") & " or call " _
                     & GetReg("Supplier", "Sample Supplier, Inc.") & " at " & GetReg("SupplierPhone", "(800)555-0100") & " to purchase " & Security.Title _
                     & ". When you purchase on the internet you will immediately receive the registration code to unlock the full version of " _
                     & Security.Title & "."
            Else
                Label1.Text = "This is a demonstration copy of " & Security.Title & ". Visit " _
                    & GetReg("SupplierWeb", "www.supplier.example") & " or call " _
                    & GetReg("Supplier", "Sample Supplier, Inc.") & " at " & GetReg("SupplierPhone", "(800)555-0100") & " to purchase " & Security.Title _
                    & ". When you purchase on the internet you will immediately receive the registration code to unlock the full version of " _
                    & Security.Title & "."
            End If
        End If
    End Sub

	Private Sub PBCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PBCancel.Click
		' End stops the application at once rather than closing the form. For example, with Demo
		' False and ExpireDate yesterday, Cancel quits; with Demo True, it only closes.
		If Security.ExpireDate < Now And Security.ExpireDate <> DateValue("01/01/1900") And Not Security.Demo Then
			End
		End If
		Me.Close()
	End Sub
	
	Private Sub PBOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PBOk.Click
		Dim Temp As String
		Dim I As Short
		Dim RS As New CADORecordset
		Dim SQL As String

        ' Whitespace-only input is rejected here, but a code of only dashes passes and reaches
        ' Register as an empty string.
        If Len(Trim(EnCode.Text)) = 0 Then
            MsgBox("A registration code must be entered.", MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End If

		' Dashes are stripped so grouped entry is accepted: "ABCD-1234-EF" is validated as
		' "ABCD1234EF".
		Temp = ""
		For I = 1 To Len(EnCode.Text)
			If Mid(EnCode.Text, I, 1) <> "-" Then
				Temp = Temp & Mid(EnCode.Text, I, 1)
			End If
		Next I
        If Security.Register(Temp) Then
			MsgBox("Thank you for purchasing.", MsgBoxStyle.OkOnly, Security.Title)
	        If Not DB Is Nothing AndAlso DB.State = ConnectionState.Open Then
	            ' Counts practitioners that have a login, are not deleted and have a code above 1.
	            SQL = "Select Count(*) from Practitioner where not PractitionerLogin is null and "
	            SQL = SQL & "DeleteFlag = False and Practitioner_Code > 1 "
	            RS.Open(SQL, DB)
	        End If
            ' The DB test is repeated so RS is read only when the query actually ran. Without an
            ' open database, the staff form is always forced.
            If Not DB Is Nothing AndAlso DB.State = ConnectionState.Open Then
                If RS.Fields(0).Value = 0 Then
                    Dim F As New FmAddStaff
                    F.MustAdd = True
                    F.ShowDialog(Me)
                    F.Dispose()
                End If
                RS.Close()
			Else
				Dim F As New FmAddStaff
				F.MustAdd = True
				F.ShowDialog(Me)
				F.Dispose()
			End If
			' Set after the staff dialog, so Register is True even if no staff was added there.
			Register = True
			LinkPrograms()
            Me.Close()
        Else
            MsgBox("Invalid Code.  Please contact a " & GetReg("Supplier", "Sample Supplier, Inc.") _
               & " representative at " & GetReg("SupplierPhone", "(800)555-0100") & ".", _
               MsgBoxStyle.OkOnly, Security.Title)

        End If
    End Sub
End Class
