' Stand-in for Turbo HAMLOG's Hamlog50.dll and THW2VBNET.dll, which are Windows DLLs and not on
' this machine. Same names and signatures as the Declares it replaces (only the members the
' program calls). Its log file is a plain stand-in for the .hdb: a text file, one QSO a line,
' 16 fields separated by tabs (1 call, 2 date yy/mm/dd, 3 time hh:mm + J or U, 4 His, 5 My,
' 6 freq, 7 mode, 8 code, 9 GL, 10 QSL mark, 11 name, 12 QTH, 13 Rmks1, 14 Rmks2, 15 (unused),
' 16 DX). Inside a field, \t \r \n and \\ stand for a tab, CR, LF and a backslash. The callsign
' index (.dx0) beside it holds "CALL6<tab>record" lines in call order.
Imports System.IO
Imports System.Text

Module Hamlog
    Private Const FieldCount As Integer = 16
    Private log_path As String = ""
    Private records As New List(Of String())
    ''' <summary>
    ''' Record buffers by handle (Th1 = 0, Th2 = 1).
    ''' </summary>
    Private buffers As New Dictionary(Of Integer, String())
    Private index_entries As New List(Of KeyValuePair(Of String, Integer))
    Private index_pos As Integer

    Private Function Decode(ByVal s As String) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        While i < s.Length
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                Select Case s(i + 1)
                    Case "t"c : sb.Append(vbTab)
                    Case "r"c : sb.Append(vbCr)
                    Case "n"c : sb.Append(vbLf)
                    Case Else : sb.Append(s(i + 1))
                End Select
                i += 2
            Else
                sb.Append(s(i))
                i += 1
            End If
        End While
        Return sb.ToString
    End Function

    Private Function Encode(ByVal s As String) As String
        Return s.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Private Function ReadLog(ByVal path As String) As List(Of String())
        Dim list As New List(Of String())
        For Each line As String In File.ReadAllLines(path, Encoding.Default)
            If line.Trim = "" Then Continue For
            Dim fields(FieldCount - 1) As String
            Dim parts() As String = line.Split(ControlChars.Tab)
            For k As Integer = 0 To FieldCount - 1
                fields(k) = If(k < parts.Length, Decode(parts(k)), "")
            Next
            list.Add(fields)
        Next
        Return list
    End Function

    Private Sub WriteLog()
        Dim lines As New List(Of String)
        For Each r As String() In records
            lines.Add(String.Join(vbTab, r.Select(AddressOf Encode)))
        Next
        File.WriteAllBytes(log_path, Encoding.Default.GetBytes(String.Join(vbCrLf, lines) & vbCrLf))
    End Sub

    '' ==== Hamlog50.dll ====
    Public Function dbf_open(ByVal s As String, ByRef d As TDBFh) As Integer
        If Not File.Exists(s) Then Return -1
        d.Rcount = ReadLog(s).Count
        Return 0
    End Function

    Public Function dbf_rcount(ByRef d As TDBFh) As Integer
        Return d.Rcount
    End Function

    Public Sub dbf_close(ByRef d As TDBFh)
    End Sub

    Public Function SetDbsShare(ByVal i As Integer) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Writes the callsign index i of the log s: one entry a record, the call cut or space-padded
    ''' to 6 characters, in call order and then record order. 0 on success.
    ''' </summary>
    Public Function MakeIndex(ByVal s As String, ByVal k As String, ByVal i As String) As Integer
        If Not File.Exists(s) Then Return 1
        Dim recs As List(Of String()) = ReadLog(s)
        Dim entries As New List(Of KeyValuePair(Of String, Integer))
        For n As Integer = 0 To recs.Count - 1
            entries.Add(New KeyValuePair(Of String, Integer)(Strings.Left(recs(n)(0) & "      ", 6), n + 1))
        Next
        Dim lines = entries.OrderBy(Function(e) e.Key, StringComparer.Ordinal).ThenBy(Function(e) e.Value).Select(Function(e) e.Key & vbTab & e.Value.ToString)
        File.WriteAllLines(i, lines.ToArray)
        Return 0
    End Function

    Public Function idx_open(ByVal s As String, ByRef p As TIDXh) As Integer
        index_entries.Clear()
        index_pos = -1
        If Not File.Exists(s) Then Return -1
        For Each line As String In File.ReadAllLines(s)
            Dim parts() As String = line.Split(ControlChars.Tab)
            If parts.Length = 2 Then index_entries.Add(New KeyValuePair(Of String, Integer)(parts(0), CInt(parts(1))))
        Next
        Return 0
    End Function

    Public Sub idx_close(ByRef p As TIDXh)
        index_entries.Clear()
    End Sub

    ''' <summary>
    ''' The record of the first index entry whose call is s (6 characters); 0 when none.
    ''' </summary>
    Public Function idx_search(ByRef p As TIDXh, ByVal s As String, ByVal l As Integer) As Integer
        Dim key As String = Strings.Left(s & "      ", 6)
        index_pos = index_entries.FindIndex(Function(e) e.Key = key)
        If index_pos < 0 Then Return 0
        Return index_entries(index_pos).Value
    End Function

    ''' <summary>
    ''' The record of the next index entry; 0 after the last.
    ''' </summary>
    Public Function idx_next(ByRef p As TIDXh) As Integer
        If index_pos < 0 OrElse index_pos + 1 >= index_entries.Count Then Return 0
        index_pos += 1
        Return index_entries(index_pos).Value
    End Function

    '' ==== THW2VBNET.dll ====
    Public Function InitHamlogDLL() As Integer
        Return 1
    End Function

    Public Sub DoneHamlogDLL()
        buffers.Clear()
    End Sub

    Public Function HamlogOpen(ByVal handle As Integer, ByVal f As String, ByVal v As Integer) As Integer
        If Not File.Exists(f) Then Return 0
        log_path = f
        records = ReadLog(f)
        Return 1
    End Function

    Public Sub HamlogClose(ByVal handle As Integer, ByVal i As Integer)
        records = New List(Of String())
    End Sub

    ''' <summary>
    ''' Loads record n (1-based) into the buffer handle; returns n, or 0 when there is no such record.
    ''' </summary>
    Public Function THW_read(ByVal handle As Integer, ByVal n As Integer, ByVal i As Integer) As Integer
        If n < 1 OrElse n > records.Count Then Return 0
        buffers(handle) = CType(records(n - 1).Clone, String())
        Return n
    End Function

    Public Function THWVB_ReadBuffer(ByVal s As StringBuilder, ByVal buffersize As Integer, ByVal handle As Integer, ByVal index As Integer) As Integer
        s.Clear()
        If buffers.ContainsKey(handle) AndAlso index >= 1 AndAlso index <= FieldCount Then
            s.Append(Strings.Left(buffers(handle)(index - 1), buffersize - 1))
        End If
        Return s.Length
    End Function

    Public Function THWVB_SetBuffer(ByVal handle As Integer, ByVal s As String, ByVal i As Short) As Integer
        If Not buffers.ContainsKey(handle) OrElse i < 1 OrElse i > FieldCount Then Return 0
        buffers(handle)(i - 1) = s
        Return 1
    End Function

    Public Function THWVB_CopyBuffer(ByVal handle_dst As Integer, ByVal handle_src As Integer) As Integer
        If Not buffers.ContainsKey(handle_src) Then Return 0
        buffers(handle_dst) = CType(buffers(handle_src).Clone, String())
        Return 1
    End Function

    ''' <summary>
    ''' Writes the buffer handle1 back to the log as record r.
    ''' </summary>
    Public Function THW_update(ByVal handle1 As Integer, ByVal handle2 As Integer, ByVal r As Integer, ByVal p As Integer, ByRef m As Integer) As Integer
        If r < 1 OrElse r > records.Count OrElse Not buffers.ContainsKey(handle1) Then Return 0
        records(r - 1) = CType(buffers(handle1).Clone, String())
        WriteLog()
        Return 1
    End Function
End Module
