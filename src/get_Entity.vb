' Builds in-memory callsign lookup tables from a cty.dat-style country file and two mapping files,
' then resolves one callsign into its entity, code, name and continent. read_cty_dat_sub must run
' before any lookup. It flattens the country file through temporary text files and splits each
' record's alias list into exact-callsign and prefix tables. It also loads the code and continent
' tables. get_code_entity_sub reads thw_call from module state and writes its results back to
' shared fields such as Entity, entity_, get_code, entity_name, get_qth and Continent. Every table
' is a pair of parallel lists, so the same index in a key list and its value list forms one entry.
Option Explicit On
Imports System
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Module get_Entity

    ''' <summary>
    ''' Prefixes are bucketed by character count, 1 to 6, so the search checks only the list whose
    ''' length equals the candidate's length. Each list pairs by index with the ary_entity_LenN list
    ''' of the same number.
    ''' </summary>
    Public ary_prefix_Len1 As New List(Of String)
    Public ary_prefix_Len2 As New List(Of String)
    Public ary_prefix_Len3 As New List(Of String)
    Public ary_prefix_Len4 As New List(Of String)
    Public ary_prefix_Len5 As New List(Of String)
    Public ary_prefix_Len6 As New List(Of String)

    ''' <summary>
    ''' The primary prefix of the record that each matching ary_prefix_LenN entry came from, stored
    ''' at the same index.
    ''' </summary>
    Public ary_entity_Len1 As New List(Of String)
    Public ary_entity_Len2 As New List(Of String)
    Public ary_entity_Len3 As New List(Of String)
    Public ary_entity_Len4 As New List(Of String)
    Public ary_entity_Len5 As New List(Of String)
    Public ary_entity_Len6 As New List(Of String)

    ''' <summary>
    ''' The entity for each exact callsign in ary_prefix_Unique_callsign, at the same index; both
    ''' lists are filled only from alias entries that carried '='.
    ''' </summary>
    Public ary_entity_Unique_callsign As New List(Of String)
    Public ary_entity As New List(Of String)

    ''' <summary>
    ''' Columns 2, 5 and 0 of cty_dir.csv, index-aligned. In the key list, any slash part is folded
    ''' into lowercase, so 'JD/O' is stored as 'JDo'.
    ''' </summary>
    Public ary_code_cty_dir_csv As New List(Of String)
    Public ary_Continent_cty_dir_csv As New List(Of String)
    Public ary_entity_cty_dir_csv As New List(Of String)

    Public ary_prefix_Unique_callsign As New List(Of String)
    ''' <summary>
    ''' Columns 0, 1 and 3 of ctydat2thwcode.mas, index-aligned; column 2 is not loaded.
    ''' </summary>
    Public ary_entity_mas As New List(Of String)
    Public ary_thw_code_mas As New List(Of String)
    Public ary_entity_name_mas As New List(Of String)

    Public len_fp As Integer
    Public index2 As Integer
    Public index3 As Integer
    Public index4 As Integer
    Public index_lotw As Integer
    Public index_thw As Integer
    ''' <summary>
    ''' buf_left and buf_right hold the first two slash-separated parts of a callsign, and len_left
    ''' and len_right hold their lengths; only the shorter part goes on to the prefix search.
    ''' </summary>
    Public buf_left As String
    Public buf_right As String
    Public len_left As Integer
    Public len_right As Integer
    ''' <summary>
    ''' Set to 1 once an exact callsign match is found, which skips suffix stripping and the prefix
    ''' search.
    ''' </summary>
    Public iFind As Integer
    Dim get_code_flag As Integer
    Dim ffp5 As Integer
    Public search_callsign As String
    Public Continent As String

    Public entity_name As String
    Public entity_ As String
    Public DelFileName As String
    ''' <summary>
    ''' Set to 1 only on an exact full-callsign match. It lets an entity missing from the .mas table
    ''' still be reported through entity_.
    ''' </summary>
    Public ary_entity_Unique_callsign_find_flag As Integer

    Public Button4_sub_flag As Integer
    Public tmp_thw As String
    Public get_from_thw_code As String
    Public get_call As String
    Public get_code As String
    Public get_qth As String
    ''' <summary>
    ''' The input callsign for get_code_entity_sub; it is trimmed in place, so callers see the
    ''' trimmed value afterwards.
    ''' </summary>
    Public thw_call As String
    Public thw_date As String
    Public thw_date_flag As Integer
    Public thw_code As String
    Public thw_qth As String

    ''' <summary>
    ''' The lists are only appended to, so a second call adds another copy of every entry, while
    ''' IndexOf keeps returning the first copy.
    ''' </summary>
    Public Sub read_cty_dat_sub()

        Try
            fileName10 = strPath & "cty.dat"
            Dim sr1 As New StreamReader(fileName10, Encoding.Default)
            fileName11 = strPath & "cty_01.txt"
            FileOpen(fileNo11, fileName11, OpenMode.Output)

            buf1 = ""
            ' ReadLine already drops line endings, so every line is joined directly onto the
            ' previous one and only the ';' terminators still separate records.
            While sr1.Peek <> -1
                tmp = sr1.ReadLine
                buf1 = buf1 & Replace(tmp, vbCrLf, "")
            End While
            sr1.Close()

            ' The whole file goes out as a single line of cty_01.txt, which the next block reads
            ' back.
            PrintLine(fileNo11, buf1)
            ' "cty_01.txt"
            FileSystem.FileClose(fileNo11)
        Catch ex As Exception
            MessageBox.Show("get_Entity.vb_read_cty_dat_sub()_1" & vbCrLf & ex.Message)
            Application.Exit()
        Finally
        End Try

        Try
            fileName10 = strPath & "cty_01.txt"
            Dim sr1 As New StreamReader(fileName10, Encoding.Default)
            fileName11 = strPath & "cty_02.txt"
            FileOpen(fileNo11, fileName11, OpenMode.Output)
            While sr1.Peek <> -1
                tmp = sr1.ReadLine
                Dim spl() As String
                ' Each ';' ends one record. Blank pieces, such as the text after the final ';',
                ' are dropped, so every line in cty_02.txt is a full record.
                spl = tmp.Split(";")
                For i As Integer = spl.GetLowerBound(0) To spl.GetUpperBound(0)
                    If Trim(spl(i)) = "" Then
                    Else
                        PrintLine(fileNo11, spl(i))
                    End If
                Next
            End While
            sr1.Close()

            FileSystem.FileClose(fileNo11)
        Catch ex As Exception
            MessageBox.Show("get_Entity.vb_read_cty_dat_sub()_2" & vbCrLf & ex.Message)
            Application.Exit()
        Finally
        End Try

        Try
            fileName11 = strPath & "cty_02.txt"
            Dim sr1 As New StreamReader(fileName11, Encoding.Default)
            fileName12 = strPath & "cty_03.txt"
            FileOpen(fileNo12, fileName12, OpenMode.Output)
            fileName13 = strPath & "cty_030.txt"
            FileOpen(fileNo13, fileName13, OpenMode.Output)
            fileName14 = strPath & "Unique_callsign.txt"
            FileOpen(fileNo14, fileName14, OpenMode.Output)
            fp = 0
            ffp5 = 0
            While sr1.Peek <> -1
                tmp = sr1.ReadLine()
                Dim spl() As String
                ' Fields are ':'-separated: field 0 is the entity name, field 7 is the primary
                ' prefix used as the entity key, and field 8 is the comma list of aliases. A
                ' record with fewer than nine fields throws into the catch below.
                spl = tmp.Split(":")
                entity_name = spl(0)
                Entity = spl(7)
                Entity = Trim(spl(7))
                ' cty_03.txt and cty_030.txt are listing files that are deleted at the end of this
                ' sub; fp numbers the records from 0.
                PrintLine(fileNo12, Entity & "," & entity_name & "," & fp.ToString())

                Dim spl2() As String
                spl2 = spl(8).Split(",")
                For i As Integer = spl2.GetLowerBound(0) To spl2.GetUpperBound(0)
                    buf = Trim(spl2(i))
                    ' Cuts the alias at whichever of '(' or '[' comes first, dropping any
                    ' bracketed suffixes. For example, 'K1(5)[8]' has '(' at 3 and '[' at 6,
                    ' giving Left(buf, 2) = 'K1'.
                    fp1 = InStr(buf, "(")
                    fp2 = InStr(buf, "[")
                    If fp1 > 0 And fp2 = 0 Then
                        buf = Microsoft.VisualBasic.Left(buf, fp1 - 1)
                    End If
                    If fp1 > 0 And fp2 > 0 Then
                        If fp1 < fp2 Then
                            buf = Microsoft.VisualBasic.Left(buf, fp1 - 1)
                        End If
                    End If
                    If fp1 = 0 And fp2 > 0 Then
                        buf = Microsoft.VisualBasic.Left(buf, fp2 - 1)
                    End If
                    If fp1 > 0 And fp2 > 0 Then
                        If fp1 > fp2 Then
                            buf = Microsoft.VisualBasic.Left(buf, fp2 - 1)
                        End If
                    End If

                    PrintLine(fileNo12, "  " & buf & "," & Entity & "," & fp.ToString())
                    ' An '=' marks a full callsign rather than a prefix. It is stored without the
                    ' '=' in the exact-match lists and written to Unique_callsign.txt, which
                    ' survives the cleanup at the end.
                    If InStr(buf, "=") > 0 Then
                        buf = Replace(buf, "=", "")
                        ary_prefix_Unique_callsign.Add(buf)
                        ary_entity_Unique_callsign.Add(Entity)
                        entity_ = Entity
                        ' Only the file line gets the parent prefix for these starred keys, and
                        ' '*Z6' is written with no entity. The in-memory list keeps the starred
                        ' key, which get_code_entity_sub maps the same way later.
                        Select Case (Entity)
                            Case "*4U1V"
                                entity_ = "OE"
                            Case "*JW/b"
                                entity_ = "JW"
                            Case "*GM/s"
                                entity_ = "GM"
                            Case "*IG9"
                                entity_ = "I"
                            Case "*IT9"
                                entity_ = "I"
                            Case "*TA1"
                                entity_ = "TA"
                            Case "*Z6"
                                entity_ = ""
                        End Select
                        PrintLine(fileNo14, buf & "," & entity_)
                    Else
                        ' A prefix longer than six characters, or an empty one, lands in no bucket
                        ' and can never be matched.
                        len_fp = Microsoft.VisualBasic.Len(buf)
                        Select Case len_fp
                            Case 1
                                ary_prefix_Len1.Add(buf)
                                ary_entity_Len1.Add(Entity)
                            Case 2
                                ary_prefix_Len2.Add(buf)
                                ary_entity_Len2.Add(Entity)
                            Case 3
                                ary_prefix_Len3.Add(buf)
                                ary_entity_Len3.Add(Entity)
                            Case 4
                                ary_prefix_Len4.Add(buf)
                                ary_entity_Len4.Add(Entity)
                            Case 5
                                ary_prefix_Len5.Add(buf)
                                ary_entity_Len5.Add(Entity)
                            Case 6
                                ary_prefix_Len6.Add(buf)
                                ary_entity_Len6.Add(Entity)
                        End Select
                    End If

                    PrintLine(fileNo13, buf & "," & Entity & "," & fp.ToString())
                Next i
                fp += 1
            End While
            sr1.Close()

            FileSystem.FileClose(fileNo12)
            FileSystem.FileClose(fileNo13)
            FileSystem.FileClose(fileNo14)
        Catch ex As Exception
            MessageBox.Show("get_Entity.vb_read_cty_dat_sub()_3" & vbCrLf & ex.Message)
            Application.Exit()
        Finally
        End Try

        '*** start map
        Try
            ' A line with fewer than four comma columns throws into the catch below.
            fileName11 = strPath & "ctydat2thwcode.mas"
            Dim sr1 As New StreamReader(fileName11, Encoding.Default)
            fp2 = 0
            While sr1.Peek <> -1
                tmp = sr1.ReadLine()
                Dim spl() As String
                spl = tmp.Split(",")
                buf1 = Trim(spl(0))
                buf2 = Trim(spl(1))
                buf3 = Trim(spl(3))
                ary_entity_mas.Add(buf1)
                ary_thw_code_mas.Add(buf2)
                ary_entity_name_mas.Add(buf3)
            End While

            sr1.Close()

            fileName11 = strPath & "cty_dir.csv"
            Dim sr2 As New StreamReader(fileName11, Encoding.Default)
            ' The first line of cty_dir.csv is read and discarded as a header.
            tmp = sr2.ReadLine
            fp2 = 0
            While sr2.Peek <> -1
                Dim spl() As String
                tmp = sr2.ReadLine
                spl = tmp.Split(",")
                buf1 = Trim(spl(0))
                buf2 = Trim(spl(2))
                buf3 = Trim(spl(5))
                ' Folds a slash entity to its first part followed by the second part lowercased,
                ' so 'JD/O' becomes 'JDo'. get_code_entity_sub folds entity_ the same way, so the
                ' two keys compare equal.
                If InStr(buf1, "/") > 0 Then
                    Dim spl3() As String
                    spl3 = buf1.Split("/")
                    buf0 = spl3(0)
                    tmp1 = spl3(1).ToLower
                    buf1 = buf0 & tmp1
                End If
                ary_entity_cty_dir_csv.Add(buf1)
                ary_code_cty_dir_csv.Add(buf2)
                ary_Continent_cty_dir_csv.Add(buf3)
            End While
            sr2.Close()

            ' Only the intermediate files are removed; Unique_callsign.txt is kept.
            DelFileName = strPath & "cty_01.txt"
            If System.IO.File.Exists(DelFileName) = True Then
                Dim fe As System.IO.FileInfo = New System.IO.FileInfo(DelFileName)
                fe.Delete()
            End If
            DelFileName = strPath & "cty_02.txt"
            If System.IO.File.Exists(DelFileName) = True Then
                Dim fe As System.IO.FileInfo = New System.IO.FileInfo(DelFileName)
                fe.Delete()
            End If
            DelFileName = strPath & "cty_03.txt"
            If System.IO.File.Exists(DelFileName) = True Then
                Dim fe As System.IO.FileInfo = New System.IO.FileInfo(DelFileName)
                fe.Delete()
            End If
            DelFileName = strPath & "cty_030.txt"
            If System.IO.File.Exists(DelFileName) = True Then
                Dim fe As System.IO.FileInfo = New System.IO.FileInfo(DelFileName)
                fe.Delete()
            End If
        Catch ex As Exception
            MessageBox.Show("get_Entity.vb_read_cty_dat_sub()_4" & vbCrLf & ex.Message)
            Application.Exit()
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Resolves thw_call into Entity, get_code, entity_name, get_qth and Continent. The outputs are
    ''' cleared first and assigned only on a match, so they stay empty when nothing is found.
    ''' </summary>
    Public Sub get_code_entity_sub()
        Try
            thw_call = Trim(thw_call)
            buf = thw_call
            iFind = 0

            get_code_flag = 0
            Entity = ""
            entity_ = ""
            get_code = ""
            entity_name = ""
            get_qth = ""
            Continent = ""
            ary_entity_Unique_callsign_find_flag = 0
            ' First tries the whole trimmed callsign against the exact entries; a hit sets index3
            ' and skips every later search step.
            index1 = ary_prefix_Unique_callsign.IndexOf(buf)
            If index1 >= 0 Then
                Entity = ary_entity_Unique_callsign(index1)
                iFind = 1
                ary_entity_Unique_callsign_find_flag = 1
                index3 = index1
            End If
        Catch ex As Exception
            MessageBox.Show("get_Entity.vb_get_code_entity_sub()" & vbCrLf & ex.Message)
            Application.Exit()
        Finally
        End Try

        If iFind = 0 Then
            Try
                ' Each suffix is removed only as a whole slash part, so "/PJ2" or "/6Y" stays.
                ' Replace is case-sensitive, so lowercase suffixes stay.
                buf = Regex.Replace(buf, "/P(?=/|$)", "")
                buf = Regex.Replace(buf, "/QRP(?=/|$)", "")
                buf = Regex.Replace(buf, "/MM(?=/|$)", "")
                buf = Regex.Replace(buf, "/AM(?=/|$)", "")
                buf = Regex.Replace(buf, "/M(?=/|$)", "")
                For i As Integer = 0 To 9
                    buf = Regex.Replace(buf, "/" & i.ToString() & "(?=/|$)", "")
                Next

                ' When a slash remains, the shorter of the first two parts becomes the prefix
                ' source, with ties going to the left. So 'PA/K1ABC' searches 'PA' and 'K1ABC/VE3'
                ' searches 'VE3'; any third part is ignored.
                If InStr(buf, "/") > 0 Then
                    Dim spl() As String
                    spl = buf.Split("/")
                    buf_left = spl(0)
                    buf_right = spl(1)
                    len_left = Microsoft.VisualBasic.Len(spl(0))
                    len_right = Microsoft.VisualBasic.Len(spl(1))
                    If len_left < len_right Then
                        'compare in left
                        buf = buf_left
                    ElseIf len_left = len_right Then
                        buf = buf_left
                    Else
                        'compare in right
                        buf = buf_right
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Form1.vb_Button5()_sub_2" & vbCrLf & ex.Message)
                Application.Exit()
            Finally
            End Try

            Try
                ' This is a longest-prefix match: it tries the full string, then drops one
                ' character at a time from the right, checking the bucket of that length. 'JA1ABC'
                ' tries 'JA1ABC', 'JA1AB' and so on down to 'J', stopping at the first hit.
                ' Lengths above six have no bucket and are passed over.
                fp = Microsoft.VisualBasic.Len(buf)
                For i As Integer = fp To 1 Step -1
                    fp1 = i
                    search_callsign = Microsoft.VisualBasic.Left(buf, fp1)
                    Select Case fp1
                        Case 6
                            index1 = ary_prefix_Len6.IndexOf(search_callsign)
                            If index1 >= 0 Then
                                Entity = ary_entity_Len6(index1)
                                Exit For
                            End If
                        Case 5
                            index1 = ary_prefix_Len5.IndexOf(search_callsign)
                            If index1 >= 0 Then
                                Entity = ary_entity_Len5(index1)
                                Exit For
                            End If
                        Case 4
                            index1 = ary_prefix_Len4.IndexOf(search_callsign)
                            If index1 >= 0 Then
                                Entity = ary_entity_Len4(index1)
                                Exit For
                            End If
                        Case 3
                            index1 = ary_prefix_Len3.IndexOf(search_callsign)
                            If index1 >= 0 Then
                                Entity = ary_entity_Len3(index1)
                                Exit For
                            End If
                        Case 2
                            index1 = ary_prefix_Len2.IndexOf(search_callsign)
                            If index1 >= 0 Then
                                Entity = ary_entity_Len2(index1)
                                Exit For
                            End If
                        Case 1
                            index1 = ary_prefix_Len1.IndexOf(search_callsign)
                            If index1 >= 0 Then
                                Entity = ary_entity_Len1(index1)
                                Exit For
                            End If
                    End Select
                Next
            Catch ex As Exception
                MessageBox.Show("Form1.vb_Button5()_sub_3" & vbCrLf & ex.Message)
                Application.Exit()
            Finally
            End Try

        End If
        Try
            ' index1 holds the result of the last IndexOf that ran, so it is -1 exactly when
            ' neither the exact lookup nor any prefix lookup matched. An empty callsign skips the
            ' loop and keeps the -1 from the exact lookup.
            If index1 >= 0 Then
                get_code_flag = 1
                ' Starred and JD keys are mapped to the keys the .mas table uses, so 'JD/o'
                ' becomes 'JD1/o'; '*Z6' is cleared.
                Select Case (Entity)
                    Case "*4U1V"
                        Entity = "OE"
                    Case "*JW/b"
                        Entity = "JW"
                    Case "*GM/s"
                        Entity = "GM"
                    Case "*IG9"
                        Entity = "I"
                    Case "*IT9"
                        Entity = "I"
                    Case "*TA1"
                        Entity = "TA"
                    Case "*Z6"
                        Entity = ""
                    Case "JD/o"
                        Entity = "JD1/o"
                    Case "JD/m"
                        Entity = "JD1/m"
                End Select

                index2 = ary_entity_mas.IndexOf(Entity)
                If index2 >= 0 Then
                    entity_ = ary_entity_mas(index2)
                    get_code = ary_thw_code_mas(index2)
                    entity_name = ary_entity_name_mas(index2)
                    ' get_qth takes the same name column as entity_name.
                    get_qth = ary_entity_name_mas(index2)
                Else
                    ' When the entity is absent from the .mas table, only an exact-callsign hit
                    ' keeps it in entity_. A prefix-only hit leaves entity_, get_code and
                    ' entity_name empty.
                    If ary_entity_Unique_callsign_find_flag = 1 Then
                        entity_ = Entity
                        get_code = ""
                        entity_name = ""
                        get_qth = ""
                    End If
                End If
            End If
            ' Applies the same slash folding as the cty_dir.csv load, for example 'JD1/o' becomes
            ' 'JD1o', so the continent lookup compares like keys.
            If InStr(entity_, "/") > 0 Then
                Dim spl() As String
                spl = entity_.Split("/")
                buf0 = spl(0)
                tmp1 = spl(1).ToLower
                entity_ = buf0 & tmp1
            End If
            ' Continent stays empty when the folded entity is not a key from cty_dir.csv.
            fp = ary_entity_cty_dir_csv.IndexOf(entity_)
            If fp >= 0 Then
                Continent = ary_Continent_cty_dir_csv(fp)
            End If
        Catch ex As Exception
            MessageBox.Show("Form1.vb_Button5()_sub_4" & vbCrLf & ex.Message)
            Application.Exit()
        Finally
        End Try

    End Sub

End Module
