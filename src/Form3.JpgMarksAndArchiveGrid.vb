' Keeps a per-callsign archive CSV and a folder of downloaded QSL images in step, and shows that
' CSV in a grid. set_jpg_gotmark_sub rebuilds the CSV with column 11 set to "*" wherever a
' matching jpg exists, and disp_mycall_Archive_csv_sub runs it first, then loads a copy of the
' result into DataGridView2. get_add_yymm_html_sub and make_new_add_Archive_csv_sub both walk
' new_add_Archive_Selector.csv, the first building month text files and the second turning them
' into CSV output. Button17_Click drives the jpg steps, reading record ranges and the jpg column
' from the grid, so the grid must already be loaded.
Option Explicit On

Imports System
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

	Private Sub set_jpg_gotmark_sub()
		PrintLine(fileNo30, "       Form3_Private Sub set_jpg_gotmark_sub()")
		'   コールサイン_Archive.csv を作成し、生成された jpg に目印をつける
		Try
			' GetAllFiles_jpg uses fp as its running count, so fp is reset first; afterwards fp
			' holds the number of files found and FolderName_ary holds their full paths.
			FolderName = strPath_htm_jpg & login_ID_ & "\jpg\"	'JPG を階層も含めすべて取得する
			fp = 0
			GetAllFiles_jpg(FolderName)

			' コールサイン_Archive.csv を配列に格納（項目が足りない行は削除
			fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
			If System.IO.File.Exists(fileName7) = False Then
				PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
			End If
			GetLinesOfTextFile(fileName7)	' Archive_all  ファイル項目数をカウント(count_file_rec に結果が入る)

			' Rows are sized from the line count with one spare, and columns 0 to 13 are allowed,
			' although only 0 to 12 are filled.
			ReDim Archive_all_csv_ary(count_file_rec + 1, 13)

			fp5 = 0		' Archive_all_csv_ary のレコード数
			fp6 = 0		' 項目数不足レコード数
			Archive_csv_rec = 0
			Dim str As String

			'  Archive_all_csv を配列に格納
			Using sr7 As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
				Do While sr7.Peek() >= 0
					fp3 = 0

					tmp = sr7.ReadLine()    '１行単位で読み込む
					Dim stArray3() As String = New String(0) {}        	' 項目数カウント
					str = tmp
					stArray3(0) = ","
					stArray3 = str.Split(stArray3, StringSplitOptions.None)
					fp3 = stArray3.GetUpperBound(0)
					' An upper bound above 11 means at least 13 fields. Shorter lines are logged
					' and counted in fp6 but never stored, so they are missing when the file is
					' rewritten below.
					If fp3 > 11 Then
						For col As Integer = 0 To 12
							Archive_all_csv_ary(fp5, col) = stArray3(col)
							' Clearing column 11 on every kept row means a mark survives only if
							' its jpg is still found in this run.
							Archive_all_csv_ary(fp5, 11) = " "	'Archive_csv_ary　にも set_jpg_gotmark_sub 実行前にjpg 目印があった場合、消す
						Next
						fp5 += 1
						'       fp5 : Archive_all ファイル項目数　Archive_csv_ary　配列数カウント
						Archive_csv_rec += 1      'CSV 処理カウント

					Else
						PrintLine(fileNo30, "      項目数不足： " & tmp)
						PrintLine(fileNo30, "          " & fp3.ToString() & " / 12")
						fp6 += 1
					End If
				Loop
				sr7.Close()   '読み込みストリームを閉じる
			End Using
			' Archive_all_csv を配列に格納 終了

			''フォルダー内jpg日付から目印を付ける
			Dim uruu As String
			For rec As Integer = 0 To fp5 - 1		'	fp5 : Archive_all_csv_ary　配列数カウント
				tmp0 = Archive_all_csv_ary(rec, 0)	'date_time
				tmp1 = Archive_all_csv_ary(rec, 1)	'call
				tmp2 = Archive_all_csv_ary(rec, 2)	'date
				tmp3 = Archive_all_csv_ary(rec, 3)	'time
				tmp4 = Archive_all_csv_ary(rec, 4)	'BAND
				tmp5 = Archive_all_csv_ary(rec, 5)	'MODE
				' The expected image name is rebuilt from the row, e.g. call "JA1/ABC", date
				' "2020-01-05", time "12:34", band "20M", mode "FT8" gives
				' "JA1-ABC_2020_01_05_1234_20M_FT8.jpg".
				tmp1 = Replace(tmp1, "/", "-")
				tmp2 = Replace(tmp2, "-", "_")
				tmp3 = Replace(tmp3, ":", "")
				' When the band field contains "MODE", double spaces are collapsed twice and only
				' the text before the first space is kept as the band.
				If InStr(tmp4, "MODE") > 0 Then
					tmp4 = Replace(tmp4, "  ", " ")
					tmp4 = Replace(tmp4, "  ", " ")
					Dim stArray7() As String = New String(0) {}
					stArray7(0) = " "
					uruu = tmp4
					stArray7 = uruu.Split(stArray7, StringSplitOptions.None)
					tmp4 = stArray7(0)
				End If
				tmp = tmp1 & "_" & tmp2 & "_" & tmp3 & "_" & tmp4 & "_" & tmp5 & ".jpg"
				tmp0 = Trim(tmp0)

				For fileIdx As Integer = 0 To fp - 1
					fp1 = Val(tmp0)
					' The jpg folder prefix is stripped so the comparison uses the path relative
					' to that folder; files found in subfolders keep their subfolder in buf and so
					' can match only if the built name includes it.
					buf = Replace(FolderName_ary(fileIdx), strPath_htm_jpg & login_ID_ & "\jpg\", "")
					If tmp = buf Then	' ファイル名が一致するものがあった
						' The mark goes on row rec, the record whose file name matched.
						Archive_all_csv_ary(rec, 11) = "*"
						Exit For
					End If
				Next
			Next

			'Archive_all_csv_ary(fp1, 11) 書込み

			Using sr8 As New System.IO.StreamWriter(fileName7, False, System.Text.Encoding.Default)
				For row As Integer = 0 To fp5 - 1		' fp5 : Archive_all_csv_ary　配列数カウント
					tmp = ""
					For col As Integer = 0 To 11
						tmp = tmp & Archive_all_csv_ary(row, col) & ","
					Next
					tmp = tmp & Archive_all_csv_ary(row, 12)
					sr8.WriteLine(tmp)
				Next
			End Using
		Catch ex As Exception
			PrintLine(fileNo30, "Form3.vb_set_jpg_gotmark_sub()" & vbCrLf & ex.Message)
			MessageBox.Show("Form3.vb_set_jpg_gotmark_sub()" & vbCrLf & ex.Message)
			' Application.Exit only posts the shutdown, so End follows to stop execution at once.
			Application.Exit()
			End
		End Try
	End Sub

	Private Sub get_add_yymm_html_sub()
		PrintLine(fileNo30, "       Private Sub get_add_yymm_html_sub()")
		Try
			Label3.Text = ""
			Label4.Text = ""
			Label5.Text = ""
			Label3.Refresh()
			Label4.Refresh()
			Label5.Refresh()
			Label7.Text = ""

			fileName4 = strPath_set & login_ID_ & "\Archive\new_add_Archive_Selector.csv"	'追加する年月を生成する為の元データ
			If System.IO.File.Exists(fileName4) = False Then
				PrintLine(fileNo30, "              fileName4 : " & fileName4 & "　無し")
			End If

			' The first pass only counts rows whose second and third fields differ, giving the
			' total for the progress label; the second pass does the work.
			Using sr3 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)	'new_add_Archive_Selector.csv を読み込む
				ffp3 = 0    'new_add_Archive_Selector.csv レコード数をffp3にセット
				Do While sr3.Peek() >= 0
					ttmp = sr3.ReadLine()    '１行単位で読み込む
					Dim stArray51() As String = Split(ttmp, ",")    'stArray51(0) : YYYY/MM stArray51(2) : DD
					If stArray51(1) <> stArray51(2) Then	'１日から末日まで日付がすべて入っている行以外をカウント
						'１日から末日まで日付がすべて入っている行以外
						'１日から末日まで日付がすべて入っていればその日付以外は...Archive_Selector.csv と重複の可能性
						ffp3 += 1
					End If
				Loop
				sr3.Close()
			End Using

			Using sr3 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)	'new_add_Archive_Selector.csv を読み込む
				ffp2 = 1    '進捗カウント開始
				Do While sr3.Peek() >= 0
					ttmp = sr3.ReadLine()    '１行単位で読み込む

					' Year and month are taken by position, e.g. "2021/03,..." gives set_yyyy
					' "2021" and set_mm "03".
					set_yyyy = Strings.Left(ttmp, 4)		'ttmp から年月を分離
					set_mm = Mid(ttmp, 6, 2)		'取得年月をセット
					set_yyyy_mm_url = "https://www.eqsl.cc/qslcard/Inbox.cfm?Archive=1&Reject=0&LimitDateMonth=" & set_yyyy & "%20" & set_mm	'Selector.csv に無い日付のURLを生成
					Dim stArray3() As String = Split(ttmp, ",")    'stArray3(0) : YYYY/MM stArray3(2) : DD

					Label4.Text = ffp2.ToString & " / " & ffp3.ToString & "   " & stArray3(0) & " : " & stArray3(2)	'進捗表示
					Label4.Refresh()
					Application.DoEvents()

					spp0 = stArray3(0)
					spp2 = stArray3(2)
					spp4 = Val(stArray3(2))
					' Val stops at the first non-digit, so a third field such as "2021-03-05"
					' yields 2021 and takes the per-day branch, while a plain day such as "15"
					' yields 15 and takes the whole-month branch.
					If spp4 > 2000 Then		'１日から末日まで日付があると数値が返り YYYY-MM-DD 年月日の日付　＞　数値だと > spp4
						'１日から末日まで日付が入った行
						get_set_yyyymmdd_html_sub() ' new_add_Archive_Selector.csv で日付の入った項目から日付をセットし、年月日ファイルを生成
						' www.eqsl.cc のアーカイブ分を要素に分解　1日毎に展開し set_dd_〜 を生成
						For day As Integer = 1 To 31
							' set_bp carries the day number to make_yyyymmdd_html_to_txt_sub_2,
							' which is called for all 31 days whatever the month length.
							set_bp = day
							make_yyyymmdd_html_to_txt_sub_2()	'ダウンロードした html ファイルから要素を抽出し分離した項目をファイルに書き出す 1日毎　年月日を生成
							ffp2 += 1                       '進捗表示用
						Next

						fileName15 = strPath_htm_jpg & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_0.txt"
						' OpenMode.Output truncates any existing month file, so it is rebuilt from
						' the day files each time.
						FileOpen(fileNo15, fileName15, OpenMode.Output)		' 空ファイルを生成
						For dd As Integer = 1 To 31
							' Two-digit day, e.g. 7 becomes "07"; days with no file are skipped,
							' so the month file holds only the days that exist, in day order.
							set_dd = Strings.Right("0" & dd.ToString(), 2)	' 01 to 31
							fileName14 = strPath_htm_jpg & login_ID_ & "\htm\" & set_yyyy & "_" & set_mm & "_" & set_dd & "_0.txt"
							If System.IO.File.Exists(fileName14) = True Then			' 日付ファイル存在チェック
								' 年月ファイルに日付ファイルの内容を追加
								Dim sr1 As New System.IO.StreamReader(fileName14, System.Text.Encoding.Default)
								Do While sr1.Peek() >= 0
									ttmp = sr1.ReadLine()
									PrintLine(fileNo15, ttmp)
								Loop
								sr1.Close()
							End If
						Next
						FileClose(fileNo15)

					Else        '１日から末日まで日付が入っていない行
						get_set_yymm_html_sub() '月内全日
						make_yymm_html_to_txt_sub()
						ffp2 += 1                       '進捗表示用
					End If
				Loop
				sr3.Close()     'new_add_Archive_Selector.csv を読み込みクローズ
			End Using
			Label5.Text = "保 存 終 了"	'保存終了表示
		Catch ex As Exception
			PrintLine(fileNo30, "Form3.vb_get_add_yymm_html_sub()" & vbCrLf & ex.Message)
			MessageBox.Show("Form3.vb_get_add_yymm_html_sub()" & vbCrLf & ex.Message)
			Application.Exit()
		End Try
	End Sub

	Private Sub make_new_add_Archive_csv_sub()	'new_add_Archive.ｃｖｓ　と　jpg 処理
		PrintLine(fileNo30, "       Private Sub make_new_add_Archive_csv_sub()")
		Try
			Label3.Text = ""
			Label4.Text = ""
			Label5.Text = ""
			Label3.Refresh()
			Label4.Refresh()
			Label5.Refresh()
			Label7.Text = ""
			fileName7 = strPath_set & login_ID_ & "\Archive\new_add_Archive.csv"
			' new_add_Archive.csv and Archive_all_jpg_url.txt are recreated empty, and
			' Archive_tuika_jpg_url.txt is opened for output through fileNo16;
			' make_all_Archive_csv_sub is called while all three are open.
			Using sw8 As New System.IO.StreamWriter(fileName7, False, System.Text.Encoding.Default)	'new_add_Archive.csv を書込みモードで開く
				fileName6 = strPath_htm_jpg & login_ID_ & "\jpg\Archive_all_jpg_url.txt"
				fileName16 = strPath_htm_jpg & login_ID_ & "\jpg\Archive_tuika_jpg_url.txt"

				FileOpen(fileNo16, fileName16, OpenMode.Output)			' Archive_tuika_jpg_url.txt

				Using sw7 As New System.IO.StreamWriter(fileName6, False, System.Text.Encoding.Default)	' Archive_all_jpg_url.txt
					' fileName4 is not assigned here; it still holds the selector path set by
					' get_add_yymm_html_sub, so that routine has to run first in the session.
					If System.IO.File.Exists(fileName4) = False Then
						PrintLine(fileNo30, "              fileName4 : " & fileName4 & "　無し")
					End If
					Dim sel_rec As Long = cntLineFromFile(fileName4)
					Using sr3 As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)
						ffp2 = 1
						Do While sr3.Peek() >= 0
							ttmp = sr3.ReadLine()    '１行単位で読み込む

							set_yyyy = Strings.Left(ttmp, 4)		'取得年月をセット
							set_mm = Mid(ttmp, 6, 2)		'取得年月をセット

							Dim stArray() As String = Split(ttmp, ",")	'   年月日　取得対象 年月日htmlファイル名

							' The month text file written by get_add_yymm_html_sub is named from
							' the first field, e.g. "2021_03" gives htm\2021_03_0.txt.
							fileName5 = strPath_htm_jpg & login_ID_ & "\htm\" & stArray(0) & "_0.txt"	' 対象 年月htmlファイル名

							' The total shown is the number of selector rows.
							Label4.Text = ffp2.ToString & " / " & sel_rec.ToString & "   " & stArray(0) & " : " & stArray(2)	'進捗表示
							Label4.Refresh()
							' spp0, spp2 and spp4 are shared fields set just before
							' make_all_Archive_csv_sub is called, using the same Val rule as
							' get_add_yymm_html_sub.
							spp0 = stArray(0)
							spp2 = stArray(2)
							spp4 = Val(stArray(2))
							Call make_all_Archive_csv_sub()
							' 対象 年月htmlファイルを既存のcsvに追加
						Loop
						sr3.Close()     'new_add_Archive_Selector.csv を読み込みクローズ
					End Using       'new_add_Archive_Selector.csv読込スイッチオフ
				End Using	'Archive_all_jpg_url.txt end using
			End Using	'new_add_Archive.ｃｖｓ end using

			NewaddyymmToolStripMenuItem.Enabled = True

			Label3.Text = "CSV 作成終了"
			Label3.ForeColor = Color.Blue
			Label3.Refresh()

		Catch ex As Exception
			PrintLine(fileNo30, "Form3.vb_make_new_add_Archive_csv_sub()" & vbCrLf & ex.Message)
			MessageBox.Show("Form3.vb_make_new_add_Archive_csv_sub()" & vbCrLf & ex.Message)
			Application.Exit()
		End Try
	End Sub

	Private Sub disp_mycall_Archive_csv_sub()
		PrintLine(fileNo30, "       Private Sub disp_mycall_Archive_csv_sub()")
		Label3.Text = ""
		Label4.Text = ""
		Label5.Text = ""
		Label3.Refresh()
		Label4.Refresh()
		Label5.Refresh()

		' Marking runs first so the copy made next already carries the current jpg marks.
		set_jpg_gotmark_sub()    'call_Archive.csv に ｊpg 目印を 付ける

		Dim srcFilename As String = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
		Dim destFilename As String = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive_now.csv"
		'　本日最新のコールサインarchive.csv Archive_now.csv
		System.IO.File.Copy(srcFilename, destFilename, True)

		fileName = destFilename   ' fileName = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive_now.csv"

		' Column and row headers are hidden, so the field names are shown by a data row added as
		' row 0 below.
		DataGridView2.RowTemplate.HeaderCell = New dgvRowHeaderCell()
		DataGridView2.RowHeadersVisible = False

		DataGridView2.ColumnHeadersVisible = False

		' 自動サイズ調整機能の無効化
		DataGridView2.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
		DataGridView2.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
		DataGridView2.ColumnHeadersHeightSizeMode =
			DataGridViewColumnHeadersHeightSizeMode.DisableResizing
		DataGridView2.RowHeadersWidthSizeMode =
			DataGridViewRowHeadersWidthSizeMode.DisableResizing

		'フォントを設定する
		DataGridView2.DefaultCellStyle.Font = New Font("MSゴシック", 9)

		' An existing table is dropped only when the grid holds more than two rows.
		If DataGridView2.Rows.Count > 2 Then
			DataGridView2.Columns.Clear()
			DataGridView2.DataSource = Nothing  'グリッドのデータをクリアする
			DataGridView2.Refresh()
		End If
		Dim ds2 As New DataSet()  ' データセットオブジェクト
		Dim dt2 As DataTable = ds2.Tables.Add()    ' データテーブルオブジェクト

		Dim sname As String
		sname = fileName

		Dim C As Integer
		C = 0
		' Fourteen widths are declared but only the 13 grid columns read them, in the order of the
		' columns added below.
		Dim width(13) As Integer    ' 項目数
		width(0) = 60                  '  No
		width(1) = 100                 ' Call
		width(2) = 80                 ' Date
		width(3) = 40                 ' Time
		width(4) = 40                 '  band
		width(5) = 40                 '  mode
		width(6) = 100                 ' entity
		width(7) = 40                 '  rst
		width(8) = 130                 ' rmks 
		width(9) = 30                 '   ag
		width(10) = 30                 'rc
		width(11) = 30                 '    jpg
		width(12) = 30                 '  cfm

		dt2.Columns.Add("No", System.Type.GetType("System.String"))
		dt2.Columns.Add("Call", System.Type.GetType("System.String"))
		dt2.Columns.Add("Date", System.Type.GetType("System.String"))
		dt2.Columns.Add("Time", System.Type.GetType("System.String"))
		dt2.Columns.Add("Band", System.Type.GetType("System.String"))
		dt2.Columns.Add("Mode", System.Type.GetType("System.String"))
		dt2.Columns.Add("Entity", System.Type.GetType("System.String"))
		dt2.Columns.Add("RST", System.Type.GetType("System.String"))
		dt2.Columns.Add("Remarks", System.Type.GetType("System.String"))
		dt2.Columns.Add("AG", System.Type.GetType("System.String"))
		dt2.Columns.Add("R/C", System.Type.GetType("System.String"))
		dt2.Columns.Add("jpg", System.Type.GetType("System.String"))
		dt2.Columns.Add("cfm", System.Type.GetType("System.String"))
		DataGridView2.RowHeadersVisible = False

		' The copy is read as Shift-JIS, while set_jpg_gotmark_sub reads and writes with the
		' system default encoding.
		Using sr As System.IO.StreamReader = New System.IO.StreamReader(sname, System.Text.Encoding.GetEncoding("SHIFT_JIS"))
			mycall_Archive_csv_rec_count = 0     'レコードの個数
			Dim tmp2 As String = "No,Callsign,Date,Time,Band,Mode,Entity,RST,Rmks,AG,RC,jpg,cfm"
			Dim stArray2() As String = Split(tmp2, ",")
			' This header row is a real data row; code that reads the grid skips it by its content
			' rather than by position.
			dt2.Rows.Add(stArray2)

			Do While sr.Peek() >= 0
				C = C + 1
				' Lines are split without a field count check; a line with more than 13 fields
				' makes Rows.Add throw, and one with fewer leaves the remaining cells empty.
				Dim stArray() As String = Split(sr.ReadLine, ",")
				dt2.Rows.Add(stArray)
				mycall_Archive_csv_rec_count += 1     'レコードの個数
			Loop
			DataGridView2.DataSource = dt2
			'1行目は固定にする
			DataGridView2.Rows(0).Frozen = True
			' 項目ごとの幅指定の代入
			Dim intIndex As Integer
			For intIndex = 0 To DataGridView2.Columns.Count - 1
				DataGridView2.Columns(intIndex).Width = width(intIndex)
			Next intIndex
		End Using
		' The count excludes the header row.
		Label3.Text = mycall_Archive_csv_rec_count.ToString     'レコードの数を表示
		Label3.Refresh()
		DataGridView2_disp_flag = 1
		HTMLToolStripMenuItem.Enabled = True
	End Sub

	Private Sub Button17_sub_0()
		' An abbreviation not listed leaves Month_tmp holding its previous value.
		Select Case Month_buf
			Case "Jan"
				Month_tmp = "01"
			Case "Feb"
				Month_tmp = "02"
			Case "Mar"
				Month_tmp = "03"
			Case "Apr"
				Month_tmp = "04"
			Case "May"
				Month_tmp = "05"
			Case "Jun"
				Month_tmp = "06"
			Case "Jul"
				Month_tmp = "07"
			Case "Aug"
				Month_tmp = "08"
			Case "Sep"
				Month_tmp = "09"
			Case "Oct"
				Month_tmp = "10"
			Case "Nov"
				Month_tmp = "11"
			Case "Dec"
				Month_tmp = "12"
		End Select
	End Sub

	Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
		PrintLine(fileNo30, "       Private Sub Button17_Click()")
		Try
			' The form is disabled for the whole sequence; if a step throws, the handler exits the
			' application without re-enabling it.
			Enabled = False     '終了まで一時操作禁止
			Application.DoEvents()
			Me.Text = " Archive の処理　　ｊｐｇ取得中はパソコンの操作をしないで下さい！" _
				& Space(30) & "eQSL2Thw.exe  ver : " & ver & "    @EVVOTEC"
			Me.Refresh()
			Label3.Text = ""
			Label4.Text = ""
			Label5.Text = ""
			fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
			got_jpg_rec = 1
			jpg_set_rec_start = 0 ' Form4 入力開始レコード
			' Rows.Count includes the header row at index 0, so this end value is one more than
			' the number of data rows.
			jpg_set_rec_end = DataGridView2.Rows.Count - 1 ' Form4 終了レコード　Archive.csv の最大レコード数
			' The four steps run in this fixed order and share state through form fields such as
			' Archive_all_csv_ary and need_DL_jpg_rec.
			Button17_sub_4_0()    '	Archive.csv と jpg を照合し主手順
			Button17_sub_4_1()
			Button17_sub_4_2()
			Button17_sub_4_3()
			Label3.Text = "jpg 取得終了"
			Label3.ForeColor = Color.Blue
			Label4.Text = ""
			Application.DoEvents()
			ThumbnailToolStripMenuItem.Enabled = True
			Me.Text = " Archive の処理" & Space(30) & "eQSL2Thw.exe  ver : " & ver & "    @EVVOTEC"
			Me.Refresh()
			Enabled = True     '終了まで一時操作禁止から主手順で自動操作終了により復活
		Catch ex As Exception
			PrintLine(fileNo30, "Form3.vb_Button17_Click()" & vbCrLf & ex.Message)
			MessageBox.Show("Form3.vb_Button17_Click()" & vbCrLf & ex.Message)
			Application.Exit()
		End Try
	End Sub

	Private Sub Button17_sub_4_0()
		PrintLine(fileNo30, "       Private Sub Button17_sub_4_0()")
		Try
			Label3.Text = ""
			Label4.Text = ""
			Label5.Text = ""
			Label3.Refresh()
			Label4.Refresh()
			Label5.Refresh()
			Label7.Text = ""

			ttmp1 = Trim(jpg_set_rec_start)
			ttmp2 = Trim(jpg_set_rec_end)
			need_DL_jpg_rec = 0		' 必要なjpg取得レコード数
			' The loop covers indexes 0 to Rows.Count - 2, skipping the last grid row.
			fp = DataGridView2.Rows.Count - 2    'レコードの数をfpにセット
			For row As Integer = 0 To fp
				ttmp = DataGridView2.Rows(row).Cells(0).Value.ToString	'　No
				jpg_set_rec = ttmp			'	No
				ttmp = Trim(ttmp)
				tmp1 = DataGridView2.Rows(row).Cells(11).Value.ToString    '　jpg
				' Only rows with an empty jpg column are counted. The header row has "jpg" there,
				' so it is never counted even though Val("No") is 0.
				If Trim(tmp1) = "" Then
					If Val(ttmp1) <= Val(ttmp) And Val(ttmp) <= Val(ttmp2) Then
						need_DL_jpg_rec += 1
					End If
					' Exit happens only on an unmarked row whose No exceeds the end value; with
					' end = Rows.Count - 1 and numbered data rows, e.g. start 0 and end 101, every
					' unmarked row numbered 0 to 101 is counted.
					If Val(ttmp) > Val(ttmp2) Then
						Exit For
					End If
				End If

				Application.DoEvents()
			Next
			'＝＝＝＝　何件取得するか　ここまで

			fileName7 = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"	'「my_call」_Archive.csv をレコードカウント(count_file_rec に結果が入る)
			GetLinesOfTextFile(fileName7)	' 	コールサイン_Archive file の項目数をカウント(count_file_rec に結果が入る)
			ReDim Archive_all_csv_ary(count_file_rec + 1, 13)
			fp5 = 0		' Archive_all_csv_ary のレコード数
			Archive_csv_rec = 0
			If System.IO.File.Exists(fileName7) = False Then
				PrintLine(fileNo30, "              fileName7 : " & fileName7 & "　無し")
			Else

				Using sr7 As New System.IO.StreamReader(fileName7, System.Text.Encoding.Default)
					Do While sr7.Peek() >= 0
						tmp = sr7.ReadLine()    '１行単位で読み込む
						Dim tmp1() As String = New String(0) {}		'要素数１のstring変数 stArray を定義  項目数カウント
						Dim str As String = tmp
						tmp1(0) = ","
						Dim buf As String = str
						' Unlike set_jpg_gotmark_sub, there is no field count check, so a line
						' with fewer than 13 fields raises an index error and ends in the handler
						' below.
						tmp1 = buf.Split(tmp1, System.StringSplitOptions.None)	' 区切った要素数個の項目が割り当てられるので項目数を返す
						For col As Integer = 0 To 12
							Archive_all_csv_ary(fp5, col) = tmp1(col)
						Next
						fp5 = fp5 + 1		'       fp5 : Archive_all ファイル項目数　Archive_all_csv_ary　配列数カウント
						Archive_csv_rec = Archive_csv_rec + 1      'CSV 処理カウント
						Application.DoEvents()
					Loop
					sr7.Close()   '読み込みストリームを閉じる
				End Using
			End If
		Catch ex As Exception
			PrintLine(fileNo30, "Form3.vb_Button17_sub_4_0()" & vbCrLf & ex.Message)
			MessageBox.Show("Form3.vb_Button17_sub_4_0()" & vbCrLf & ex.Message)
			Application.Exit()
		End Try
	End Sub

End Class
