Imports System.IO
Imports System.Drawing.Printing

''' <summary>
''' Ini files, opening documents, and printer margins, done in managed code.
''' </summary>
Module Pic
    Private Printers As New Dictionary(Of IntPtr, PrinterSettings)
    Private LastDC As Integer

    ''' <summary>
    ''' Index of Key's line in Section, or -1. SectionEnd is the section's last line, or -1 when
    ''' there is no such section. Names are matched without regard to case.
    ''' </summary>
    Private Function FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String, ByRef SectionEnd As Integer) As Integer
        Dim I, P As Integer, L As String, InSection As Boolean = False
        SectionEnd = -1
        For I = 0 To Lines.Count - 1
            L = Lines(I).Trim
            If L.StartsWith("[") And L.EndsWith("]") Then
                InSection = String.Compare(L.Substring(1, L.Length - 2).Trim, Section, True) = 0
                If InSection Then SectionEnd = I
            ElseIf InSection Then
                If L.Length > 0 Then SectionEnd = I
                P = L.IndexOf("=")
                If P > 0 AndAlso String.Compare(L.Substring(0, P).Trim, Key, True) = 0 Then Return I
            End If
        Next
        Return -1
    End Function

    Private Function ReadIni(ByVal IniFile As String) As List(Of String)
        If File.Exists(IniFile) Then Return New List(Of String)(File.ReadAllLines(IniFile))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' "" when the file, section or key is missing.
    ''' </summary>
    Public Function GetIni(ByVal Section As String, ByVal Key As String, ByVal IniFile As String) As String
        Dim Lines As List(Of String) = ReadIni(IniFile)
        Dim I As Integer = FindKey(Lines, Section, Key, 0)
        If I = -1 Then Return ""
        Return Lines(I).Substring(Lines(I).IndexOf("=") + 1).Trim
    End Function

    ''' <summary>
    ''' Creates the file, section or key as needed.
    ''' </summary>
    Public Sub SetIni(ByVal Section As String, ByVal Key As String, ByVal IniFile As String, ByVal Value As String)
        Dim Lines As List(Of String) = ReadIni(IniFile)
        Dim SectionEnd As Integer
        Dim I As Integer = FindKey(Lines, Section, Key, SectionEnd)
        If I <> -1 Then
            Lines(I) = Lines(I).Substring(0, Lines(I).IndexOf("=") + 1) & Value
        ElseIf SectionEnd <> -1 Then
            Lines.Insert(SectionEnd + 1, Key & "=" & Value)
        Else
            Lines.Add("[" & Section & "]")
            Lines.Add(Key & "=" & Value)
        End If
        File.WriteAllLines(IniFile, Lines.ToArray)
    End Sub

    ''' <summary>
    ''' The desktop's handle, 0 (HWND_DESKTOP).
    ''' </summary>
    Public Function GetDesktopWindow() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Opens FileName with the system's handler. Above 32 is success; 2 means the file was not
    ''' found and 31 that nothing could open it.
    ''' </summary>
    Public Function ShellExecute(ByVal hWnd As Integer, ByVal Operation As String, ByVal FileName As String, ByVal Parameters As String, ByVal Dir As String, ByVal ShowCmd As Integer) As Integer
        Dim P As New ProcessStartInfo(FileName, Parameters & "")
        If Not File.Exists(FileName) And Not Directory.Exists(FileName) And InStr(FileName, "://") = 0 Then Return 2
        P.UseShellExecute = True
        If Len(Operation) > 0 Then P.Verb = Operation
        If Len(Dir) > 0 AndAlso Directory.Exists(Dir) Then P.WorkingDirectory = Dir
        If ShowCmd = 0 Then P.WindowStyle = ProcessWindowStyle.Hidden
        Try
            Process.Start(P)
            Return 33
        Catch ex As Exception
            Return 31
        End Try
    End Function

    ''' <summary>
    ''' A handle for the named printer's settings, or IntPtr.Zero when there is no such printer.
    ''' </summary>
    Public Function CreateDC(ByVal Driver As String, ByVal Device As String, ByVal Output As String, ByVal InitData As Object) As IntPtr
        Dim P As New PrinterSettings
        Try
            P.PrinterName = Device
        Catch ex As Exception
            Return IntPtr.Zero
        End Try
        If Not P.IsValid Then Return IntPtr.Zero
        SyncLock Printers
            LastDC = LastDC + 1
            Printers.Add(New IntPtr(LastDC), P)
            Return New IntPtr(LastDC)
        End SyncLock
    End Function

    Public Function DeleteDC(ByVal hDC As IntPtr) As Boolean
        SyncLock Printers
            Return Printers.Remove(hDC)
        End SyncLock
    End Function

    ''' <summary>
    ''' The printable area in inches: Left and Top are its offsets from the paper's edges, Right and
    ''' Bottom its far edges, all measured from the left and top. An unknown handle throws.
    ''' </summary>
    Public Sub GetHardMargins(ByVal hDC As IntPtr, ByRef Left As Single, ByRef Top As Single, ByRef Right As Single, ByRef Bottom As Single)
        Dim A As RectangleF
        SyncLock Printers
            A = Printers(hDC).DefaultPageSettings.PrintableArea
        End SyncLock
        Left = A.Left / 100
        Top = A.Top / 100
        Right = A.Right / 100
        Bottom = A.Bottom / 100
    End Sub
End Module
