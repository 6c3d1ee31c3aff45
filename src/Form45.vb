' Runs button-triggered CSV experiments against fixed files under C:\eQSL2Thw_102_SYSAVIK_FULL.
' Button1 counts the records with Module1's count_file_rec_sub, reads the file through ReadCsv
' while driving a progress bar, and shows elapsed time from the shared stopwatch sw. Buttons 2 and
' 3 dump a file to the console or to a label. Button4 times loading one file into an ArrayList, a
' List, a jagged array and a 2D array, times walking each, and then exits the application. Buttons
' 5 and 6 contrast untyped and typed collections, and every handler that reads a file first stores
' its path in the shared fileName1.
Imports eQSL2Thw.Module1
Imports System.IO

Public Class Form45
    Private Sub Form45_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        sw.Reset()          ' ストップウォッチ経過時間ゼロ
        sw.Start()          ' ストップウォッチ開始
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""

        ' count_file_rec_sub takes its input from count_file_rec_filename rather than from a
        ' parameter, so the path has to be copied there before the call, and count_file_rec is
        ' read only after it returns.
        fileName1 = "C:\eQSL2Thw_102_SYSAVIK_FULL\LogList.csv"
        'count_file_rec --- レコード数カウント
        count_file_rec_filename = fileName1
        count_file_rec_sub()

        Archive_csv2_rec = count_file_rec

        ' The loop sets Value to rec_count + 1 with rec_count starting at 1, so three records move
        ' the bar through 2, 3 and 4, ending exactly at Maximum. If a Value is set above Maximum,
        ' ArgumentOutOfRangeException is raised, and the Catch below reports it.
        ProgressBar1.Maximum = count_file_rec + 1       ' ファイルのレコード数 
        ProgressBar1.Minimum = 1

        Try
            '読み込み
            Dim CsvDatas = ReadCsv(fileName1, False, False)
            ' ReadCsv returns Nothing for an empty file and after any read error it has already
            ' reported. Exit Try then skips the loop, and the finish label and timing are still
            ' shown.
            If CsvDatas Is Nothing Then Exit Try
            Dim rec_count As Integer = 1
            Dim buf As String = ""
            For Each lines As String() In CsvDatas
                Label2.Text = (rec_count + 1).ToString & " / " & count_file_rec.ToString
                Label2.Refresh()
                ProgressBar1.Value = rec_count + 1
                For Each line As String In lines
                    ' Each field is followed by a comma and each record by CRLF, so the fields
                    ' {"a","b"} add "a,b," plus a line break.
                    buf = buf & line & ","
                Next
                buf = buf & vbCrLf
                rec_count = rec_count + 1
            Next
            ' Returns the bar to Minimum once every record has been processed.
            ProgressBar1.Value = 1
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Label1.Text = "終了"
        sw.Stop()
        ' Whole hours, minutes, seconds and three-digit milliseconds. For example, 65.042 s shows as
        ' "00:01:05.042".
        lbuf = sw_elapsed_str()
        Label3.Text = "所要時間 : " & lbuf
        Label3.ForeColor = System.Drawing.Color.Green
        Label3.Refresh()
    End Sub
    ''' <summary>
    ''' CSVファイルからデータを読み込む
    ''' </summary>
    ''' <param name="astrFileName">ファイル名</param>
    ''' <param name="ablnTab">タブ区切り</param>
    ''' <param name="ablnQuote">フィールドを引用符で囲むかどうか</param>
    Private Function ReadCsv(astrFileName As String, ablnTab As Boolean, ablnQuote As Boolean) As String()()
        ReadCsv = Nothing

        Dim tfpReader As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Try
            ' Undecodable bytes become "?" instead of raising an exception. The encoder fallback
            ' only matters when writing, which this reader never does.
            Dim dr As New System.Text.DecoderReplacementFallback("?")
            Dim encShiftJIS As System.Text.Encoding
            encShiftJIS = System.Text.Encoding.GetEncoding(
                        "shift_jis",
                        System.Text.EncoderFallback.ReplacementFallback, dr)

            tfpReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(astrFileName, encShiftJIS)

            tfpReader.TextFieldType = FileIO.FieldType.Delimited
            If ablnTab = False Then
                tfpReader.SetDelimiters(",")
            Else
                tfpReader.SetDelimiters(ControlChars.Tab)
            End If

            ' Passing False leaves the parser's default quote handling in place rather than
            ' turning it off.
            If ablnQuote = True Then
                tfpReader.HasFieldsEnclosedInQuotes = True
            End If

            ' Leading and trailing spaces are kept inside fields, unlike the csvLoad_ readers,
            ' which trim them.
            tfpReader.TrimWhiteSpace = False

            Dim strFields() As String
            Dim typReturn As String()() = Nothing
            Dim lngRecords As Integer = 0
            Do While tfpReader.EndOfData = False
                strFields = tfpReader.ReadFields()
                ' Each ReDim Preserve allocates an array one slot longer and copies the existing
                ' row references into it. An empty file never reaches this line, so typReturn
                ' stays Nothing.
                ReDim Preserve typReturn(lngRecords)
                typReturn(lngRecords) = strFields
                lngRecords += 1
            Loop
            ' The result is assigned only after the whole file has been read. A malformed line
            ' therefore makes the function return Nothing, not a partial array.
            ReadCsv = typReturn
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The reader is closed on both success and failure, and the check covers a constructor
            ' that threw before assignment.
            If Not (tfpReader Is Nothing) Then
                tfpReader.Close()
            End If
        End Try
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        fileName1 = "C:\eQSL2Thw_102_SYSAVIK_FULL\QSL_Rcvd_Mark.csv"

        ' Using disposes the parser, and with it the file, even if ReadFields throws on a
        ' malformed line.
        Using parser As New FileIO.TextFieldParser(fileName1, System.Text.Encoding.GetEncoding("Shift_JIS"))
            parser.TextFieldType = FileIO.FieldType.Delimited
            ' 区切り文字を「,」に指定
            parser.SetDelimiters(",")
            ' 1行ずつ読み込む
            While Not parser.EndOfData
                ' 読み込んだカンマ区切りのデータを配列に格納する
                Dim row As String() = parser.ReadFields()
                ' 1セルずつ処理を行う
                For Each cell As String In row
                    ' 改行コードの置換
                    cell = cell.Replace(vbCrLf, "\n")
                    ' 半角スペースをアンダースコアに置換
                    cell = cell.Replace(" ", "_")
                    ' 読み込んだデータをタブ区切りでコンソール出力する
                    Console.Write(cell & vbTab)
                Next
                ' セルの処理が終わったら改行してコンソール出力する
                Console.WriteLine()
            End While
        End Using
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        fileName1 = "C:\eQSL2Thw_102_SYSAVIK_FULL\LogList.csv"

        ' Module1.fileName1 is the same field set just above. ReadAllLines uses Shift_JIS, so
        ' Japanese text decodes as in the other readers.
        Dim lines As String() = System.IO.File.ReadAllLines(Module1.fileName1, System.Text.Encoding.GetEncoding("Shift_JIS"))
        ' ReadAllLines removes the line terminators and adds no empty element for a trailing
        ' newline. Rejoining with CRLF gives one label line per file line.
        Label1.Text = String.Join(vbCrLf, lines)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' 速度テスト
        'ファイル名の設定
        Module1.fileName1 = "C:\eQSL2Thw_102_SYSAVIK_FULL\QSL_Rcvd_Mark.csv"

        Dim sw_local As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
        Dim wkdata As String

        'ファイルの読み込み
        Dim csvFileName As String = Module1.fileName1
        Dim csvDatas_ArrayList As New ArrayList()
        Dim csvDatas_List As New List(Of String())
        Dim csvDatas_Array As String()()
        Dim i As Integer
        Dim j As Integer

        wkdata = ""

        '--- ArrayList読み込み  -----------------------------------------------------------
        'ストップウォッチを開始する
        sw_local.Start()
        csvDatas_ArrayList = csvLoad_ArrayList(csvFileName)
        ' ArrayList does not override ToString, so the label shows the type name, not the data.
        Label1.Text = csvDatas_ArrayList.ToString
        'ストップウォッチを停止する
        sw_local.Stop()
        ' Reset after Stop clears the elapsed time, so each timed section measures only itself.
        sw_local.Reset()
        '-------------------------------------------------------------------------------------

        '--- List読込 ------------------------------------------------------------------------
        'ストップウォッチを開始する
        sw_local.Start()
        csvDatas_List = csvLoad_List(csvFileName)
        'ストップウォッチを停止する
        sw_local.Stop()
        sw_local.Reset()
        '-------------------------------------------------------------------------------------

        '--- Array読込 ----------------------------------------------------------------------
        'ストップウォッチを開始する
        sw_local.Start()
        csvDatas_Array = csvLoad_Array(csvFileName)
        'ストップウォッチを停止する
        sw_local.Stop()
        sw_local.Reset()
        '-------------------------------------------------------------------------------------

        '読み込み結果の出力
        '--- 1. ArrayList -----------------------------------------
        'ストップウォッチを開始する
        sw_local.Start()
        For i = 0 To csvDatas_ArrayList.Count - 1
            ' Elements come back as Object, so .length and the inner index are resolved by late
            ' binding at run time. That cost is part of what this section times.
            For j = 0 To csvDatas_ArrayList(i).length - 1
                wkdata = csvDatas_ArrayList(i)(j)
            Next
        Next
        'ストップウォッチを停止する
        sw_local.Stop()
        sw_local.Reset()
        '--- 2. List ---------------------------------------
        'ストップウォッチを開始する
        sw_local.Start()
        For i = 0 To csvDatas_List.Count - 1
            For j = 0 To csvDatas_List(i).Length - 1
                wkdata = csvDatas_List(i)(j)
            Next
        Next
        'ストップウォッチを停止する
        sw_local.Stop()
        sw_local.Reset()
        '--- 3. Array ---------------------------------------
        'ストップウォッチを開始する
        sw_local.Start()
        ' GetLength(0) on a jagged array is its row count. Each row keeps its own length, so short
        ' rows are walked only as far as their data.
        For i = 0 To csvDatas_Array.GetLength(0) - 1
            For j = 0 To csvDatas_Array(i).Length - 1
                wkdata = csvDatas_Array(i)(j)
            Next
        Next
        'ストップウォッチを停止する
        sw_local.Stop()
        sw_local.Reset()

        ' 4. 2次元配列
        Dim row As Integer = csvDatas_Array.GetLength(0) - 1
        ' The column count comes from the longest row, and shorter rows leave Nothing in their
        ' extra cells. An empty file gives an empty array.
        Dim col As Integer = csvDatas_Array.Select(Function(r) r.Length).DefaultIfEmpty(0).Max() - 1
        ' VB array bounds are upper bounds, so this allocates row + 1 by col + 1 cells.
        Dim csvDatas_2dArray(row, col) As String
        ' The copy into the 2D array runs before the stopwatch starts, so only the walk below is
        ' timed.
        For i = 0 To csvDatas_Array.GetLength(0) - 1
            For j = 0 To csvDatas_Array(i).Length - 1
                csvDatas_2dArray(i, j) = csvDatas_Array(i)(j)
            Next
        Next
        sw_local.Start()
        For i = 0 To csvDatas_2dArray.GetLength(0) - 1
            ' Every cell is visited, including the Nothing padding of short rows, so this loop can
            ' touch more cells than the jagged walks do.
            For j = 0 To csvDatas_2dArray.GetLength(1) - 1
                wkdata = csvDatas_2dArray(i, j)
            Next
        Next
        sw_local.Stop()
        sw_local.Reset()

        ' Ends the whole application once the test is done, not just this form.
        Application.Exit()


    End Sub

    ''' <summary>
    ''' CSVファイルを読み込む（ArrayList）
    ''' </summary>
    ''' <param name="csvFileName">読込元のCSVファイル</param>
    ''' <returns>CSVの内容（ ArrayList )</returns>
    Private Function csvLoad_ArrayList(ByVal csvFileName As String)

        ' No return type is declared, so the caller gets an Object. Its rows are String arrays,
        ' which the caller reaches through late binding.
        Dim csvDatas As New ArrayList()

        ' Code page 932 is the Windows Japanese Shift_JIS page. Quoted fields and whitespace
        ' trimming are both enabled here.
        Using parser As New FileIO.TextFieldParser(csvFileName, System.Text.Encoding.GetEncoding(932))
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.Delimiters = {","}
        parser.HasFieldsEnclosedInQuotes = True
        parser.TrimWhiteSpace = True

        While Not parser.EndOfData
            Dim csvLine As String() = parser.ReadFields()
            csvDatas.Add(csvLine)
        End While
        parser.Close()
        End Using

        Return csvDatas

    End Function

    ''' <summary>
    ''' CSVファイルを読み込む（List）
    ''' </summary>
    ''' <param name="csvFileName">読込元のCSVファイル</param>
    ''' <returns>CSVの内容（ List )</returns>
    Private Function csvLoad_List(ByVal csvFileName As String)

        Dim csvDatas As New List(Of String())

        ' Same parser settings as csvLoad_ArrayList, but the rows are collected in a typed List.
        ' It still goes back to the caller as Object.
        Using parser As New FileIO.TextFieldParser(csvFileName, System.Text.Encoding.GetEncoding(932))
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.Delimiters = {","}
        parser.HasFieldsEnclosedInQuotes = True
        parser.TrimWhiteSpace = True

        While Not parser.EndOfData
            Dim csvLine As String() = parser.ReadFields()
            csvDatas.Add(csvLine)
        End While
        parser.Close()
        End Using

        Return csvDatas

    End Function

    ''' <summary>
    ''' CSVファイルを読み込む（配列）
    ''' </summary>
    ''' <param name="csvFileName">読込元のCSVファイル</param>
    ''' <returns>CSVの内容（ 配列 )</returns>
    Private Function csvLoad_Array(ByVal csvFileName As String)

        Dim csvDatas_List As New List(Of String())
        Dim csvDatas_Array As String()()

        Using parser As New FileIO.TextFieldParser(csvFileName, System.Text.Encoding.GetEncoding(932))
        parser.TextFieldType = FileIO.FieldType.Delimited
        parser.Delimiters = {","}
        parser.HasFieldsEnclosedInQuotes = True
        parser.TrimWhiteSpace = True

        While Not parser.EndOfData
            Dim csvLine As String() = parser.ReadFields()
            csvDatas_List.Add(csvLine)
        End While
        parser.Close()
        End Using

        ' ToArray copies the row references into an array sized exactly to the row count, which is
        ' what lets Button4 use GetLength(0).
        csvDatas_Array = csvDatas_List.ToArray()

        Return csvDatas_Array

    End Function

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        Dim ArrList As New ArrayList()

        ArrList.Add(1)
        ArrList.Add("one")

        ' Add(1) boxed the integer. CType unboxes it and would throw if the element were not an
        ' Integer.
        Dim t1 As Integer = CType(ArrList(0), Integer)
        ' TryCast gives Nothing instead of throwing when the element is not a String.
        Dim t2 As String = TryCast(ArrList(1), String)

        ' Typed lists store the values without boxing, so reading them back below needs no cast.
        Dim TI As New List(Of Integer)
        TI.Add(1)

        Dim TS As New List(Of String)
        TS.Add("one")

        Dim i As Integer = TI(0)
        Dim s As String = TS(0)

    End Sub


    'ArrayListをListに変換し、List(Of Integer)への変換を試す
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim listA = New ArrayList
        listA.Add(1)
        listA.Add(2)
        listA.Add(3)

        ' Every element is a boxed Integer, so listB becomes {1, 2, 3}.
        Dim listB = listA.Cast(Of Integer).ToList()

        listA = New ArrayList
        listA.Add(1)
        listA.Add("two")
        listA.Add(3)

        Try
            ' Cast is lazy, so nothing fails until ToList enumerates the list. Reaching "two" then
            ' throws InvalidCastException, and that type name is written to the console.
            Dim c As List(Of Integer) = listA.Cast(Of Integer).ToList()
        Catch error_name As Exception
            Console.WriteLine(error_name.GetType().Name)
        End Try

    End Sub

End Class
