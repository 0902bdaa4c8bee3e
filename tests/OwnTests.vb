' The program's own classes where its jobs rest on them: the recordset every page reads through, the password
' FmStart saves for the automatic login, and the ini file that holds the paths.
Public Class OwnTests

    <Fact>
    Public Sub RecordsetHoldsOneResultAndGoesBackToItsStart()
        Using H As New Harness
            ' Start runs FmStart's start-up on this test's database, so DB can be read without
            ' logging in.
            H.Start()
            Dim R As New CADORecordset
            R.Open("Select Practitioner_Code, Practitioner_Name from Practitioner order by Practitioner_Code", DB)
            ' The new database holds two practitioners, with codes -1 and 1 in that order; field
            ' names match regardless of case.
            Assert.Equal(2L, R.RecordCount)
            R.MoveNext()
            Assert.Equal(1, R("practitioner_code").Value)
            R.MoveFirst()
            Assert.Equal(-1, R.Fields(0).Value)
            ' Reopening the same recordset replaces its result. An empty table gives EOF with a
            ' count of 0, and a second Close does not throw.
            R.Open("Select Name from Items", DB)
            Assert.True(R.EOF())
            Assert.Equal(0L, R.RecordCount)
            R.Close()
            R.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SavedPasswordComesBackFromTheRegistry()
        Using H As New Harness
            ' The encrypted password is stored inside parentheses, and DecryptPassword takes that
            ' stored form.
            SetReg("Password", "(" & Security.CryptPassword("SECRET PASSWORD 123") & ")")
            Assert.Equal("SECRET PASSWORD 123", Security.DecryptPassword(GetReg("Password", "")))
        End Using
    End Sub

    <Fact>
    Public Sub IniValuesAreReadAndRewritten()
        Using H As New Harness
            Dim Ini As String = H.Folder & "ElteTo.ini"
            ' Setting a key twice keeps the last value; lookups ignore case, and a missing key
            ' reads as "".
            Pic.SetIni("ElteTo", "DBMPath", Ini, "/data/one/")
            Pic.SetIni("ElteTo", "PicPath", Ini, "/pics/")
            Pic.SetIni("ElteTo", "DBMPath", Ini, "/data/two/")
            Assert.Equal("/data/two/", Pic.GetIni("ElteTo", "DBMPath", Ini))
            Assert.Equal("/pics/", Pic.GetIni("elteto", "picpath", Ini))
            Assert.Equal("", Pic.GetIni("ElteTo", "SQLServer", Ini))
        End Using
    End Sub
End Class
