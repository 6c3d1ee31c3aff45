' Holds module-wide state and helpers that take their inputs from shared variables and leave their
' results in others, so callers set the inputs before each call and read the outputs after it.
' search_THW_index_call walks an index file that sits beside the log file and appends record
' numbers to arr4. The jpg listers append paths under FolderName to shared arrays, and
' JA_or_DX_check_sub_ sorts calls_chk into "ja" or "dx". The two time converters shift ymd_c by
' nine hours, one in each direction, and check_jpg_file_sub counts marker strings in a fetched
' file. Two DataGridView header cells paint without their text.
Option Explicit On
Imports System.Text.RegularExpressions '2016/01/01
Imports System.Text
Imports System.IO


Module Module2
    ''' <summary>
    ''' Counts the records found after the first one in the last search, so finding N records leaves
    ''' N - 1 here.
    ''' </summary>
    Public get_code_ary_rec As Long 'THW
    Public search_THW_index_call_flag As Long
    Public rec_no_1st As Long
    Public rec_no As Long
    Public dt As DateTime ' 2019-04-16
    Public hdb_number_ary() As String 'DIM 
    Public hdb_call_ary() As String 'DIM 
    Public hdb_date_org_ary() As String
    Public hdb_date_mae_ary() As String
    Public hdb_date_ato_ary() As String
    Public hdb_band_mode_ary() As String
    Public hdb_qsl_ary() As String
    Public hdb_dat(17) As String 'DIMENSION 
    Public hdb_ary_rec As Long
    Public hdb_qsl_L_CFM_ary(500) As String
    Public hdb_qsl_L_ary(500) As String
    Public hdb_qsl_L_ary_rec As Long
    Public index_ary_rec As Long
    Public fp_s As Long
    Public Archive_start_yymmdd_val As Long
    Public Archive_end_yymmdd_val As Long
   
    Public arr3 As List(Of Long) = New List(Of Long)
    ''' <summary>
    ''' Gets every record number found by search_THW_index_call, the first one included; nothing
    ''' there clears it, so successive searches accumulate.
    ''' </summary>
    Public arr4 As List(Of Long) = New List(Of Long)

    ' ===================================================
    Public Sub search_THW_index_call()
        ' A call of zero or one character is not searched and leaves arr4 and the counters
        ' untouched.
        If Len(get_main_call) > 1 Then
            search_THW_index_call_flag = 1
            SetDbsShare(1)
            ' The index file has the log file's name with ".hdb" replaced by ".dx0".
            Dim THDATAfile As String = Replace(hamlogpath, ".hdb", ".dx0")
            Ret = idx_open(THDATAfile, THindx)
            get_code_ary_rec = 0
            rec_no_1st = idx_search(THindx, get_main_call, 0)
            If rec_no_1st > 0 Then
                arr4.Add(rec_no_1st)
                fp5 += 1
                read_recno = CInt(rec_no_1st)
                ' Walks the index forward from the first match for at most 50,001 steps. A number
                ' below the first one ends the walk and is not recorded; read_recno ends on the
                ' last number added.
                For k As Long = 0 To 50000
                    rec_no = idx_next(THindx)
                    If rec_no_1st > rec_no Then Exit For
                    get_code_ary_rec = get_code_ary_rec + 1
                    arr4.Add(rec_no)
                    fp5 += 1
                    read_recno = CInt(rec_no)
                Next
            End If
            search_THW_index_call_flag = 0
        End If

        idx_close(THindx)

    End Sub

    ''' <summary>
    ''' Each path is FolderName and the file name, as Windows' GetFiles gives it (Mono puts a "/"
    ''' before the name).
    ''' Appends every .jpg in FolderName to FolderName_ary and got_jpg_name_ary. got_jpg_kazu counts
    ''' only this call's files, but fp is never reset here, so FolderName_ary keeps growing across
    ''' calls.
    ''' </summary>
    Public Sub GetAllFiles_jpg_2(ByVal sourDirectory As String)
        Dim buf33 As String

        got_jpg_kazu = 0
        ' FolderName must not be Nothing, and it must end with a path separator because the file
        ' name is appended to it directly; a FolderName of one character or less adds nothing.
        If FolderName.Length > 1 Then
            For Each buf33 In Directory.GetFiles(FolderName, "*.jpg") 'D02-B
                ReDim Preserve FolderName_ary(fp)
                FolderName_ary(fp) = FolderName & Path.GetFileName(buf33)
                fp += 1
                got_jpg_name_ary.Add(FolderName & Path.GetFileName(buf33))
                got_jpg_kazu += 1
            Next buf33
        End If

    End Sub


    ''' <summary>
    ''' Does the same as GetAllFiles_jpg_2 but adds no got_jpg_name_ary entries and keeps no
    ''' per-call count; the folder scanned is FolderName.
    ''' </summary>
    Public Sub GetAllFiles_jpg(ByVal sourDirectory As String)
        Dim buf33 As String

        If FolderName.Length > 1 Then
            For Each buf33 In Directory.GetFiles(FolderName, "*.jpg") 'D02-B
                ReDim Preserve FolderName_ary(fp)
                FolderName_ary(fp) = FolderName & Path.GetFileName(buf33)
                fp += 1
            Next buf33
        End If

    End Sub

    ''' <summary>
    ''' In these Like patterns, 7 or 8 is followed by a letter J to N and then a digit, or J is
    ''' followed by A to S and then a digit, with * for any rest. "JA1XYZ" matches the third pattern
    ''' and gives "ja"; "W1AW" matches none.
    ''' </summary>
    Public Sub JA_or_DX_check_sub_()

        MyCheck = calls_chk Like "7[J-N]#*" 'True False
        If MyCheck = True Then MyCheck_fp += 1

        MyCheck = calls_chk Like "8[J-N]#*" 'True False
        If MyCheck = True Then MyCheck_fp += 1

        MyCheck = calls_chk Like "J[A-S]#*" 'True False
        If MyCheck = True Then MyCheck_fp += 1

        ' MyCheck_fp is only increased here and never reset, so a count left from an earlier call
        ' gives "ja" whatever calls_chk holds.
        If MyCheck_fp > 0 Then
            MyCheck_str = "ja"
        Else
            MyCheck_str = "dx"
        End If

    End Sub

    ''' <summary>
    ''' Expects ymd_c as "yyyy/mm/dd hh:mm". ymd_dd also receives the time text, and only the day is
    ''' split off for the DateTime. For example, 21:30 UTC on the 7th becomes 06:30 on the 8th.
    ''' </summary>
    Public Sub UTC_to_JST_sub() 'CONVERT UTC TO JST = +9 2019-11-7 ADIF

        Dim buf() As String = ymd_c.Split(New String() {"/"}, StringSplitOptions.None)
        ymd_yyyy = buf(0)
        ymd_mm = buf(1)
        ymd_dd = buf(2)

        Dim buf2_ary() As String = ymd_c.Split(New String() {" "}, StringSplitOptions.None)
        Dim buf3() As String = buf2_ary(1).Split(New String() {":"}, StringSplitOptions.None)
        hhmm_hh = buf3(0)
        hhmm_mm = buf3(1)

        Dim UTCTime As DateTimeOffset = New DateTimeOffset(New DateTime(CInt(buf(0)), CInt(buf(1)), CInt(Split(buf(2), " ")(0)), CInt(buf3(0)), CInt(buf3(1)), 0), New TimeSpan(0, 0, 0))

        ' JST is a fixed nine hours ahead of UTC, whatever zone the machine is set to.
        Dim locTime As DateTimeOffset = UTCTime.ToOffset(New TimeSpan(9, 0, 0))

        ' The result is cut from DateTimeOffset.ToString(), so it follows the current culture.
        ' Where that culture prints the date, a space, then H:mm:ss, "6:30:00" is padded to
        ' "06:30:00" and cut to "06:30".
        Dim buf5() As String = locTime.ToString().Split(New String() {" "}, StringSplitOptions.None)
        buf2 = Right("0" + buf5(1), 8)
        buf2 = Left(buf2, 5)
        jst_yymmdd_hhmm = buf5(0) + " " + buf2
    End Sub

    ''' <summary>
    ''' Works like UTC_to_JST_sub in reverse: the parsed time is tagged with a +9 hour offset and
    ''' ToUniversalTime moves it to offset zero. So 06:30 on the 8th becomes 21:30 on the 7th, in
    ''' the same culture-dependent format.
    ''' </summary>
    Public Sub JST_to_UTC_sub() 'CONVERT JST TO UTC = -9 2019-11-7 ADIF

        Dim buf() As String = ymd_c.Split(New String() {"/"}, StringSplitOptions.None)
        ymd_yyyy = buf(0)
        ymd_mm = buf(1)
        ymd_dd = buf(2)

        Dim buf2_ary() As String = ymd_c.Split(New String() {" "}, StringSplitOptions.None)
        Dim buf3() As String = buf2_ary(1).Split(New String() {":"}, StringSplitOptions.None)
        hhmm_hh = buf3(0)
        hhmm_mm = buf3(1)

        Dim UTCTime As DateTimeOffset = New DateTimeOffset(New DateTime(CInt(buf(0)), CInt(buf(1)), CInt(Split(buf(2), " ")(0)), CInt(buf3(0)), CInt(buf3(1)), 0), New TimeSpan(9, 0, 0))

        Dim locTime As DateTimeOffset = UTCTime.ToUniversalTime()

        Dim buf5() As String = locTime.ToString().Split(New String() {" "}, StringSplitOptions.None)
        buf2 = Right("0" + buf5(1), 8)
        buf2 = Left(buf2, 5)
        utc_yymmdd_hhmm = buf5(0) + " " + buf2
    End Sub

    ''' <summary>
    ''' Stores in get_jpg_name_flag how many lines of the file at get_jpg_name contain each of four
    ''' case-sensitive markers; a line holding two markers counts twice, and 0 means none appeared.
    ''' The file is read in the system default code page.
    ''' </summary>
    Public Sub check_jpg_file_sub()
        Dim buf33 As String
        Dim buf As String = "<HTML>"
        Dim buf3 As String = "<!-- If there have been"
        Dim buf4 As String = "<!-- Warning: Processor Overload"
        Dim buf5 As String = "Error: You must"
        Dim fp As Integer = 0

        get_jpg_name_flag = 0
        Dim sr As StreamReader = New StreamReader(get_jpg_name, System.Text.Encoding.Default)
        Do While sr.Peek() <> -1
            buf33 = sr.ReadLine()
            If InStr(buf33, buf, CompareMethod.Binary) > 0 Then fp += 1
            If InStr(buf33, buf3, CompareMethod.Binary) > 0 Then fp += 1
            If InStr(buf33, buf4, CompareMethod.Binary) > 0 Then fp += 1
            If InStr(buf33, buf5, CompareMethod.Binary) > 0 Then fp += 1
        Loop
        sr.Close()
        get_jpg_name_flag = fp

    End Sub

    '----------------------------------
    'imp_hamlog2.vb DGV style
    '----------------------------------
    Public Class dgvRowHeaderCell
        Inherits System.Windows.Forms.DataGridViewRowHeaderCell
        ''' <summary>
        ''' The caller's paintParts is replaced by every part except ContentForeground, so the
        ''' header's value text is never drawn.
        ''' </summary>
        Protected Overrides Sub Paint( _
         ByVal graphics As Graphics, _
         ByVal clipBounds As Rectangle, _
         ByVal cellBounds As Rectangle, _
         ByVal rowIndex As Integer, _
         ByVal cellState As System.Windows.Forms.DataGridViewElementStates, _
         ByVal value As Object, _
         ByVal formattedValue As Object, _
         ByVal errorText As String, _
         ByVal cellStyle As DataGridViewCellStyle, _
         ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
         ByVal paintParts As DataGridViewPaintParts)

            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, _
            cellState, value, formattedValue, errorText, _
                cellStyle, advancedBorderStyle, _
                 Not (DataGridViewPaintParts.ContentForeground))
        End Sub
    End Class
    Public Class dgvColumnHeaderCell
        Inherits System.Windows.Forms.DataGridViewColumnHeaderCell
        ''' <summary>
        ''' Applies the same suppression to column headers.
        ''' </summary>
        Protected Overrides Sub Paint( _
         ByVal graphics As Graphics, _
         ByVal clipBounds As Rectangle, _
         ByVal cellBounds As Rectangle, _
         ByVal rowIndex As Integer, _
         ByVal cellState As System.Windows.Forms.DataGridViewElementStates, _
         ByVal value As Object, _
         ByVal formattedValue As Object, _
         ByVal errorText As String, _
         ByVal cellStyle As DataGridViewCellStyle, _
         ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
         ByVal paintParts As DataGridViewPaintParts)

            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, _
            cellState, value, formattedValue, errorText, _
                cellStyle, advancedBorderStyle, _
                 Not (DataGridViewPaintParts.ContentForeground))
        End Sub
    End Class


End Module
