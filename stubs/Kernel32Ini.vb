' Stand-in for kernel32's GetPrivateProfileString / WritePrivateProfileString, which are not on
' this machine. It reads and writes a Windows ini file as Windows does: sections and keys are
' matched without case, a missing key gives the default, a Nothing value deletes the key, and
' the file and the section are created when needed.
Imports System.IO

Module Kernel32Ini

    Private Function ReadLines(ByVal lpFileName As String) As List(Of String)
        If File.Exists(lpFileName) Then Return New List(Of String)(File.ReadAllLines(lpFileName, System.Text.Encoding.Default))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' The line index of [section], or -1.
    ''' </summary>
    Private Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            If String.Equals(lines(i).Trim, "[" & section & "]", StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The line index of key= inside the section that starts at line s, or -1.
    ''' </summary>
    Private Function FindKey(ByVal lines As List(Of String), ByVal s As Integer, ByVal key As String) As Integer
        For i As Integer = s + 1 To lines.Count - 1
            Dim t As String = lines(i).Trim
            If t.StartsWith("[") Then Exit For
            Dim eq As Integer = t.IndexOf("="c)
            If eq > 0 AndAlso String.Equals(t.Substring(0, eq).Trim, key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The value of key in section (or lpDefault) goes into lpReturnedString, followed by a NUL; returns its length.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim value As String = If(lpDefault, "")
        Dim s As Integer = FindSection(lines, lpAppName)
        If s >= 0 Then
            Dim k As Integer = FindKey(lines, s, lpKeyName)
            If k >= 0 Then
                value = lines(k).Substring(lines(k).IndexOf("="c) + 1).Trim
                If value.Length >= 2 AndAlso ((value.StartsWith("""") And value.EndsWith("""")) Or (value.StartsWith("'") And value.EndsWith("'"))) Then
                    value = value.Substring(1, value.Length - 2)
                End If
            End If
        End If
        If value.Length > nSize - 1 Then value = value.Substring(0, Math.Max(nSize - 1, 0))
        lpReturnedString = value & Chr(0)
        Return value.Length
    End Function

    ''' <summary>
    ''' Sets key=lpString in section, adding the section and the file when needed; a Nothing lpString deletes the key.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim s As Integer = FindSection(lines, lpAppName)
        If s < 0 Then
            If lpString Is Nothing Then Return 1
            lines.Add("[" & lpAppName & "]")
            s = lines.Count - 1
        End If
        Dim k As Integer = FindKey(lines, s, lpKeyName)
        If lpString Is Nothing Then
            If k >= 0 Then lines.RemoveAt(k)
        ElseIf k >= 0 Then
            lines(k) = lpKeyName & "=" & lpString
        Else
            Dim last As Integer = s
            While last + 1 < lines.Count AndAlso Not lines(last + 1).Trim.StartsWith("[")
                last += 1
            End While
            While last > s AndAlso lines(last).Trim = ""
                last -= 1
            End While
            lines.Insert(last + 1, lpKeyName & "=" & lpString)
        End If
        ' Written without a byte order mark, as Windows writes an ini file.
        File.WriteAllBytes(lpFileName, System.Text.Encoding.Default.GetBytes(String.Join(vbCrLf, lines) & vbCrLf))
        Return 1
    End Function
End Module
