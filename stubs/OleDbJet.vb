' Stand-in for System.Data.OleDb over the Jet engine, part two: turns the Jet SQL this program sends
' into SQLite's, gives values back typed as Jet would, and supplies Jet's functions (DateValue, CInt,
' UCase, Len, First, Round) to SQLite. Written from this program's calls; not the vendor's code.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace OleDb

    Friend Module JetSql
        ' Every date is stored as this text (fractions of a second only when there are any), so that = < >
        ' and the adapter's matching on original values work.
        Friend Const Canonical As String = "yyyy-MM-dd HH:mm:ss.FFFFFFF"
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private ReadOnly CanonicalForm As New Regex("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$")
        Friend ReadOnly AlterColumnForm As New Regex("^\s*ALTER\s+TABLE\s+(\[[^\]]+\]|\w+)\s+ALTER\s+COLUMN\s+(\[[^\]]+\]|\w+)\s+(.+?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Friend ReadOnly DdlForm As New Regex("^\s*(CREATE|ALTER|DROP)\b", RegexOptions.IgnoreCase)
        Private ReadOnly TextType As New Regex("(?<=[\w\]]\s+)(varchar|nvarchar|char|nchar|text|memo|longtext|string)\b(\s*\(\s*\d+\s*\))?(?!\s+COLLATE)", RegexOptions.IgnoreCase)
        Private ReadOnly InsertForm As New Regex("^\s*INSERT\s+INTO\s+(\[[^\]]+\]|\w+)\s*\(([^)]*)\)\s*VALUES\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private ReadOnly JetDateFormats As String() = {"M/d/yyyy", "M/d/yyyy h:mm:ss tt", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm tt", "M/d/yyyy H:mm",
            "yyyy-MM-dd", Canonical, "h:mm:ss tt", "H:mm:ss", "h:mm tt", "H:mm"}

        Friend Function DateText(ByVal D As Date) As String
            Return D.ToString(Canonical, Inv)
        End Function

        ' A #date# literal: US month/day order first as Jet reads it, then the current culture's form
        ' (the program also writes #" & Now & "#). A time alone falls on Jet's day zero, 30 Dec 1899.
        Friend Function ParseJetDate(ByVal S As String) As Date
            Dim D As Date
            S = S.Trim
            If Not Date.TryParseExact(S, JetDateFormats, Inv, DateTimeStyles.NoCurrentDateDefault Or DateTimeStyles.AllowWhiteSpaces, D) Then
                D = Date.Parse(S, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault)
            End If
            If D.Date = Date.MinValue Then D = New Date(1899, 12, 30).Add(D.TimeOfDay)
            Return D
        End Function

        ' Jet SQL to SQLite: #dates# become canonical text, True/False become -1/0 (Jet's values),
        ' @@IDENTITY the connection's last row id, the reserved word Default a bracketed name, and text
        ' columns made in DDL compare without regard to case as in Jet. String literals and [names]
        ' pass through untouched.
        Friend Function Translate(ByVal Sql As String, ByVal Conn As OleDbConnection) As String
            Dim Ddl As Boolean = DdlForm.IsMatch(Sql)
            Dim Sb As New Text.StringBuilder(Sql.Length + 16)
            Dim I As Integer = 0, N As Integer = Sql.Length
            While I < N
                Dim C As Char = Sql(I), J As Integer = I + 1
                Select Case C
                    Case "'"c, """"c, "["c
                        Dim Close As Char = If(C = "["c, "]"c, C)
                        Do While J < N
                            If Sql(J) = Close Then
                                If C <> "["c AndAlso J + 1 < N AndAlso Sql(J + 1) = Close Then J += 1 Else Exit Do
                            End If
                            J += 1
                        Loop
                        J = Math.Min(J + 1, N)
                        Sb.Append(Sql, I, J - I)
                    Case "#"c
                        J = Sql.IndexOf("#"c, I + 1)
                        ' An unclosed # ends the statement with an InvalidOperationException in
                        ' this stub, whereas OleDb reports the provider's syntax errors as an
                        ' OleDbException, so a Catch for that type will not see it.
                        If J < 0 Then Throw New InvalidOperationException("Syntax error in date in query expression '" & Sql.Substring(I) & "'.")
                        Sb.Append("'").Append(DateText(ParseJetDate(Sql.Substring(I + 1, J - I - 1)))).Append("'")
                        J += 1
                    Case Else
                        If Char.IsLetter(C) OrElse C = "_"c OrElse C = "@"c Then
                            Do While J < N AndAlso (Char.IsLetterOrDigit(Sql(J)) OrElse Sql(J) = "_"c OrElse Sql(J) = "@"c)
                                J += 1
                            Loop
                            Dim Word As String = Sql.Substring(I, J - I)
                            Select Case Word.ToUpperInvariant
                                Case "TRUE" : Word = "-1"
                                Case "FALSE" : Word = "0"
                                Case "@@IDENTITY" : Word = "last_insert_rowid()"
                                Case "DEFAULT" : If Not Ddl Then Word = "[" & Word & "]"
                            End Select
                            Sb.Append(Word)
                        ElseIf Char.IsDigit(C) Then
                            Do While J < N AndAlso (Char.IsLetterOrDigit(Sql(J)) OrElse Sql(J) = "."c)
                                J += 1
                            Loop
                            Sb.Append(Sql, I, J - I)
                        Else
                            Sb.Append(C)
                        End If
                End Select
                I = J
            End While
            Dim Result As String = Sb.ToString
            If Ddl Then Return TextType.Replace(Result, "$0 COLLATE NOCASE")
            Return DateStrings(Result, Conn)
        End Function

        ' Jet turns a quoted date string put into a date column into a date (read in the current
        ' culture); SQLite would keep the text, so it is made canonical here.
        Private Function DateStrings(ByVal Sql As String, ByVal Conn As OleDbConnection) As String
            Dim M = InsertForm.Match(Sql)
            ' Only an INSERT with one VALUES list is rewritten here; a quoted date string set into
            ' a date column by UPDATE stays text in this stub, while Jet converts it there as
            ' well.
            If Not M.Success Then Return Sql
            Dim Types = Conn.ColumnTypes(M.Groups(1).Value.Trim("["c, "]"c))
            Dim Cols = M.Groups(2).Value.Split(","c).Select(Function(X) X.Trim.Trim("["c, "]"c)).ToArray
            Dim Vals = SplitList(M.Groups(3).Value)
            If Cols.Length <> Vals.Count Then Return Sql
            Dim Changed As Boolean = False
            For K As Integer = 0 To Cols.Length - 1
                Dim T As String = Nothing, V As String = Vals(K).Trim
                If Types.TryGetValue(Cols(K), T) AndAlso DeclaredType(T) Is GetType(Date) AndAlso V.Length > 1 AndAlso V.StartsWith("'") AndAlso V.EndsWith("'") Then
                    Dim S As String = V.Substring(1, V.Length - 2).Replace("''", "'"), D As Date
                    If Not CanonicalForm.IsMatch(S) AndAlso Date.TryParse(S, CultureInfo.CurrentCulture, DateTimeStyles.None, D) Then
                        Vals(K) = "'" & DateText(D) & "'"
                        Changed = True
                    End If
                End If
            Next
            If Not Changed Then Return Sql
            Return Sql.Substring(0, M.Groups(3).Index) & String.Join(", ", Vals) & Sql.Substring(M.Groups(3).Index + M.Groups(3).Length)
        End Function

        ' Splits a value list at the commas outside quotes and parentheses.
        Private Function SplitList(ByVal S As String) As List(Of String)
            Dim L As New List(Of String), Depth As Integer = 0, Quoted As Boolean = False, Start As Integer = 0
            For K As Integer = 0 To S.Length - 1
                Select Case S(K)
                    Case "'"c : Quoted = Not Quoted
                    Case "("c : If Not Quoted Then Depth += 1
                    Case ")"c : If Not Quoted Then Depth -= 1
                    Case ","c
                        If Not Quoted AndAlso Depth = 0 Then
                            L.Add(S.Substring(Start, K - Start))
                            Start = K + 1
                        End If
                End Select
            Next
            L.Add(S.Substring(Start))
            Return L
        End Function

        ' The .NET type Jet gives for a column declared with this type name (Nothing for an expression).
        Friend Function DeclaredType(ByVal Decl As String) As Type
            Dim T As String = If(Decl, "").Trim.ToUpperInvariant
            T = T.Split(" "c, "("c)(0)
            Select Case T
                Case "" : Return Nothing
                Case "BIT", "BOOLEAN", "BOOL", "YESNO", "LOGICAL" : Return GetType(Boolean)
                Case "DATETIME", "DATE", "TIME", "TIMESTAMP", "SMALLDATETIME" : Return GetType(Date)
                Case "CURRENCY", "MONEY", "DECIMAL", "NUMERIC" : Return GetType(Decimal)
                Case "COUNTER", "AUTOINCREMENT", "IDENTITY", "INTEGER", "INT", "LONG" : Return GetType(Integer)
                Case "SMALLINT", "SHORT" : Return GetType(Short)
                Case "BYTE", "TINYINT" : Return GetType(Byte)
                Case "DOUBLE", "FLOAT", "REAL" : Return GetType(Double)
                Case "SINGLE" : Return GetType(Single)
                Case "GUID", "UNIQUEIDENTIFIER" : Return GetType(Guid)
                Case "BLOB", "BINARY", "VARBINARY", "IMAGE", "OLEOBJECT", "LONGBINARY" : Return GetType(Byte())
                Case Else : Return GetType(String)
            End Select
        End Function

        ' A value read from SQLite, in the type Jet gives for the column's declared type. Expressions
        ' give Long integers as Integer, and canonical date text as a date.
        Friend Function JetValue(ByVal Raw As Object, ByVal T As Type) As Object
            If Raw Is Nothing OrElse IsDBNull(Raw) Then Return DBNull.Value
            If T Is Nothing Then
                If TypeOf Raw Is Long AndAlso CLng(Raw) >= Integer.MinValue AndAlso CLng(Raw) <= Integer.MaxValue Then Return CInt(Raw)
                If TypeOf Raw Is String AndAlso CanonicalForm.IsMatch(CStr(Raw)) Then Return Date.ParseExact(CStr(Raw), Canonical, Inv)
                Return Raw
            End If
            If T.IsInstanceOfType(Raw) Then Return Raw
            Select Case True
                Case T Is GetType(Boolean)
                    If TypeOf Raw Is String Then Return Not (CStr(Raw) = "0" OrElse String.Equals(CStr(Raw), "False", StringComparison.OrdinalIgnoreCase))
                    Return Convert.ToDouble(Raw, Inv) <> 0
                Case T Is GetType(Date)
                    If TypeOf Raw Is String Then Return ParseJetDate(CStr(Raw))
                    Return Date.FromOADate(Convert.ToDouble(Raw, Inv))
                Case T Is GetType(Guid)
                    If TypeOf Raw Is Byte() Then Return New Guid(DirectCast(Raw, Byte()))
                    Return New Guid(CStr(Raw))
                Case T Is GetType(String)
                    If TypeOf Raw Is Byte() Then Return Text.Encoding.UTF8.GetString(DirectCast(Raw, Byte()))
                    Return Convert.ToString(Raw, Inv)
                Case T Is GetType(Byte())
                    If TypeOf Raw Is String Then Return Text.Encoding.UTF8.GetBytes(CStr(Raw))
                    Return Raw
                Case TypeOf Raw Is String
                    Return Convert.ChangeType(Double.Parse(CStr(Raw), Inv), T, Inv)
                Case Else
                    Return Convert.ChangeType(Raw, T, Inv)
            End Select
        End Function

        ' Column types of a result: the declared ones, else the type of the values (Double where
        ' whole and fractional numbers mix).
        Friend Function ResultTypes(ByVal Decl As Type(), ByVal Rows As List(Of Object())) As Type()
            Dim Types(Decl.Length - 1) As Type
            For I As Integer = 0 To Decl.Length - 1
                Types(I) = Decl(I)
                If Types(I) IsNot Nothing Then Continue For
                For Each R As Object() In Rows
                    If IsDBNull(R(I)) Then Continue For
                    Dim T As Type = R(I).GetType
                    If Types(I) Is Nothing OrElse Types(I) Is T Then
                        Types(I) = T
                    ElseIf {Types(I), T}.All(Function(X) X Is GetType(Integer) OrElse X Is GetType(Long) OrElse X Is GetType(Double)) Then
                        Types(I) = GetType(Double)
                    Else
                        Types(I) = GetType(Object)
                    End If
                Next
                If Types(I) Is Nothing Then Types(I) = GetType(Object)
                If Types(I) Is GetType(Double) Then
                    For Each R As Object() In Rows
                        If Not IsDBNull(R(I)) Then R(I) = Convert.ToDouble(R(I), Inv)
                    Next
                End If
            Next
            Return Types
        End Function
    End Module

    <SqliteFunction(Name:="DateValue", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnDateValue
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return DateText(JetValue(args(0), GetType(Date)).Date)
        End Function
    End Class

    <SqliteFunction(Name:="CInt", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnCInt
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return CInt(Math.Round(Convert.ToDouble(args(0), CultureInfo.InvariantCulture), MidpointRounding.ToEven))
        End Function
    End Class

    <SqliteFunction(Name:="UCase", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnUCase
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Convert.ToString(args(0), CultureInfo.InvariantCulture).ToUpper
        End Function
    End Class

    <SqliteFunction(Name:="Len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class FnLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Convert.ToString(args(0), CultureInfo.InvariantCulture).Length
        End Function
    End Class

    ' Jet's First(): the value from the first row of each group.
    <SqliteFunction(Name:="First", Arguments:=1, FuncType:=FunctionType.Aggregate)>
    Friend Class FnFirst
        Inherits SqliteFunction
        Public Overrides Sub [Step](ByVal args() As Object, ByVal stepNumber As Integer, ByRef contextData As Object)
            If stepNumber = 1 Then contextData = If(args(0), DBNull.Value)
        End Sub
        Public Overrides Function Final(ByVal contextData As Object) As Object
            Return If(contextData, DBNull.Value)
        End Function
    End Class

    ' Jet's Round() rounds a half to the even digit.
    <SqliteFunction(Name:="Round", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class FnRound
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Dim Places As Integer = If(args.Length > 1 AndAlso Not IsDBNull(args(1)), Convert.ToInt32(args(1)), 0)
            Return Math.Round(Convert.ToDouble(args(0), CultureInfo.InvariantCulture), Places, MidpointRounding.ToEven)
        End Function
    End Class

End Namespace
