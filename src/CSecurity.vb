''' <summary>
''' Title and registry names of the program, and its licence. No rule for valid registration codes
''' exists, so this copy is the demonstration copy: Register refuses every code and Demo stays True.
''' </summary>
Public Class CSecurity
    Public Title As String
    Public OldTitle As String
    Public Section As String
    Public SerialNumber As String = ""
    Public ExpireDate As Date = #1/1/1900#
    Public Licenses As Integer

    Private Const Key As String = "CRSTEYSYTVRRREWQ"

    Public ReadOnly Property Demo() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' GetReg and SetReg keep their values under OldTitle, Section.
    ''' </summary>
    Public Sub Init(ByVal S As String, ByVal T As String)
        Section = S
        Title = T
        OldTitle = T
    End Sub

    ''' <summary>
    ''' The demonstration copy is licensed for one staff member.
    ''' </summary>
    Public Sub GetLicenses()
        Licenses = 1
    End Sub

    Public Function Register(ByVal Code As String) As Boolean
        Return False
    End Function

    Public Function DecryptPassword(ByVal S As String) As String
        Return Decrypt(S)
    End Function

    ''' <summary>
    ''' The inverse of Module1.Decrypt.
    ''' </summary>
    Public Function CryptPassword(ByVal S As String) As String
        Dim B(255), C, D, F, I, K, J As Integer, R As String = ""

        J = 29
        C = 1
        F = Len(Key)
        For K = 1 To F : B(K) = Asc(Mid(Key, K, 1)) : Next
        For K = 1 To Len(S)
            D = Asc(Mid(S, K, 1))
            I = D Xor B(C) Xor J Xor ((K / 7) Mod 255)
            R = R & Chr(I)
            J = D
            C = C + 1
            If C > F Then C = 1
        Next
        Return R
    End Function

    ''' <summary>
    ''' Each pair of hex digits becomes one character: "6E52" gives "nR".
    ''' </summary>
    Public Function HexBin(ByVal S As String) As String
        Dim I As Integer, R As String = ""
        For I = 1 To Len(S) - 1 Step 2
            R = R & Chr(CInt("&H" & Mid(S, I, 2)))
        Next
        Return R
    End Function
End Class
