' Prepares the comparison form when it loads: it finds the login record for the ID typed on Form1,
' checks that the .hdb path is set and exists, and restores the saved window position. It then
' chooses which archive CSV will be processed. If new_add_Archive.csv has records, the user is
' asked to use it. If it has none, the user may copy the ID's _Archive.csv over it. Everything is
' logged through PrintLine to fileNo30, so that file number must already be open before the form
' loads.
Imports System.IO
Imports System.Text

Partial Public Class Form2
    Inherits System.Windows.Forms.Form

	Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'------------------------------
		PrintLine(fileNo30, "*******************")
		PrintLine(fileNo30, "")
		PrintLine(fileNo30, "  Private Sub Form2_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load")
		'------------------------------
		' on -> 1 , off -> 0
		'Switch check
		ja_check_Remove_slash_from_callsign_hdb_fp = 0
		' Comparison flags and counters start at 0 on every load, so values from an earlier run of
		' the form do not carry over.
		ja_check_Remove_slash_from_callsign_archive_fp = 0
		new_MatcheOK_hdb2_csv_rec = 0
		Try

			fileName4 = strPath + "LogIn_ID.ini"
			If System.IO.File.Exists(strPath + "LogIn_ID.ini") Then

				' Each non-blank line is expected to hold at least three ":" separators, in the
				' form ID:password:field:path. A line with fewer makes tmp_str(2) throw, and the
				' outer Catch then reports the error and exits.
				Using sr As New System.IO.StreamReader(fileName4, System.Text.Encoding.Default)


					'ComboBox1
					buf1 = Form1.ComboBox1.Text
					buf1 = Trim(buf1)
					' If no line matches, login_ID keeps the trimmed text from Form1, and
					' login_Password and hamlogpath keep their earlier values.
					login_ID = buf1
					fp = 0
					While sr.Peek() <> -1
						buf = sr.ReadLine()
						If Trim(buf) = "" Then Continue While

						Dim sp1 As String() = {":"}
						Dim tmp_str() As String

						Dim st = buf

						tmp_str = st.Split(sp1, StringSplitOptions.None)
						tmp1 = Trim(tmp_str(0))
						tmp2 = Trim(tmp_str(1))
						tmp3 = Trim(tmp_str(2))
						' The path is the rest of the line after the third ":", with or without a
						' drive colon. For example, "ID:pw:x:C:\Log\Hamlog.hdb" gives
						' "C:\Log\Hamlog.hdb".
						tmp4 = Trim(String.Join(":", tmp_str, 3, tmp_str.Length - 3))


						' The comparison is exact and case-sensitive against the trimmed first
						' field. The first matching line wins.
						If buf1 = tmp1 Then
							login_ID = tmp1
							login_Password = tmp2
							hamlogpath = tmp4
							Exit While
						Else
							Continue While

						End If
					End While
					sr.Close()
				End Using

				Text = " eQSL2Thw.exe ver " + ver + "     " + login_ID + "        Form2" + Space(30) + "@EVVOTEC"

				' The ID becomes a folder and file-name part, so "/" is not allowed in it. For
				' example, "AB/1" becomes "AB_1".
				login_ID_ = Replace(login_ID, "/", "_")
			End If

			' This title replaces the one set above. It runs even when LogIn_ID.ini is missing,
			' and then uses whatever login_ID_ and hamlogpath already hold.
			Me.Text = " " & login_ID_ & "\" & login_ID_ & "_Archive_new.csv と " & hamlogpath & " との照合処理" & Space(30) + "eQSL2Thw.exe  ver : " & ver & "    Form2         @EVVOTEC"
			'Form2Load posi
			If System.IO.File.Exists(strPath & "ini\Form2_posi.ini") Then
				' load_posi_Form fills the Form2_* strings, and Val turns them into numbers. A
				' non-numeric entry gives 0.
				load_posi_Form()
				Me.Top = Val(Form2_Top)
				Me.Left = Val(Form2_Left)
				Me.Height = Val(Form2_Height)
				Me.Width = Val(Form2_Width)
				Form2_disp_flag = 1
			End If
			'Form2Load posi
			If System.IO.File.Exists(strPath & "eQSL2Thw.ini") Then
				ini_read()

				If Trim(hamlogpath) = "" Then
					MessageBox.Show("Hamlog.hdb のフルパスをメニューの [ 環境設定 ] にて設定して下さい。")
					' Application.Exit alone does not leave this method, and under Mono it leaves the
					' process running with no window; End ends the program here.
					Application.Exit()
					End
				End If
				' This check runs only when eQSL2Thw.ini exists. Without that file, a missing .hdb
				' path is not caught here.
				If System.IO.File.Exists(hamlogpath) = False Then
					MessageBox.Show(hamlogpath & "　がありません")
					Application.Exit()
					End
				End If


				' Only the extension text is swapped. For example, "C:\Log\Hamlog.hdb" gives
				' "C:\Log\Hamlog.dx0".
				Dim _arc_file As String = Replace(hamlogpath, ".hdb", ".dx0")

				tmp = Replace(hamlogpath, ".hdb", "w.exe")
				If System.IO.File.Exists(_arc_file) = False Then
				End If
				'---------------
				If Val(get_ver) * 100 < Val(ver) * 100 Then
					' When the stored version is lower than the running one, the saved window
					' position is discarded. The position was already applied above, so the change
					' takes effect on the next load. For example, get_ver "1.2" against ver "1.3"
					' compares 120 < 130, and the file is deleted.
					Dim f1 = strPath & "ini\Form2_posi.ini"
					If System.IO.File.Exists(f1) Then
						Dim f1_i As New System.IO.FileInfo(f1)
						f1_i.Delete()
					End If
				End If
				'---------------
			End If

			Label1.Text = ""
			Label4.Text = ""
			Label5.Text = ""
			Label6.Text = ""
			Label7.Text = ""
			Label8.Text = ""

			If System.IO.File.Exists(strPath & "eQSL2Thw.ini") Then
				ini_read()
				If edit_QSL_mark2 = "" Then
				End If
			End If
			'----------------------
			If System.IO.File.Exists(strPath_set & login_ID_ + "\Match_NG_Archive_csv2_Check.txt") Then
				' The edit menu is enabled only when the NG-match check file exists for this ID.
				EditToolStripMenuItem.Enabled = True
			Else
				EditToolStripMenuItem.Enabled = False
			End If
			'----------------------
			fileName1 = strPath_set + login_ID_ & "\" & "Archive\new_add_Archive.csv"

			'----------------------
			new_add_Archive_csv_rec = 0
			new_add_Archive_csv2_rec = 0
			If System.IO.File.Exists(fileName1) Then
				' Both counts take the record total. If the file is absent, both stay 0.
				PrintLine(fileNo30, fileName1 & "  があります。")
				count_file_rec_filename = fileName1
				count_file_rec_sub()
				PrintLine(fileNo30, count_file_rec_filename & " ：  " & count_file_rec.ToString & " 件")
				new_add_Archive_csv_rec = count_file_rec
				new_add_Archive_csv2_rec = count_file_rec
			End If
			'----------------------
			Button7.Enabled = False
			Button8.Enabled = False
			Button10.Enabled = False
			Button14.Enabled = False
			Button2.Enabled = False
			If System.IO.File.Exists(strPath + "QSL_Rcvd_Mark.csv") Then
				EditQSLRcvdMarkcsvToolStripMenuItem.Enabled = True
			Else
				EditQSLRcvdMarkcsvToolStripMenuItem.Enabled = False
			End If

			'----------------------
			If Trim(Allowable_range_of_time_error) = "" Then Allowable_range_of_time_error = "15"
			If new_add_Archive_csv2_rec > 0 Then
				PrintLine(fileNo30, "          If new_add_Archive_csv2_rec > 0 Then")
				buf1 = "               new_add_Archive.csv が " & new_add_Archive_csv_rec & " 件あります。" & vbCrLf
				buf2 = "               new_add_Archive.csv を処理ファイルにしますか？"
				PrintLine(fileNo30, buf1 & buf2)
				' The default button is Yes. Choosing No calls Application.Exit, and the method
				' still runs to its end.
				Dim result As DialogResult = MessageBox.Show(
					"new_add_Archive.csv が " & new_add_Archive_csv_rec & " 件あります。" & vbCrLf &
					"new_add_Archive.csv を処理ファイルにしますか？",
					"質問",
					MessageBoxButtons.YesNo,
					MessageBoxIcon.Exclamation,
					MessageBoxDefaultButton.Button1)
				If result = DialogResult.Yes Then
					shori_Archive_csv2_filename = strPath_set + login_ID_ & "\" & "Archive\new_add_Archive.csv"
					Me.Text = " " & shori_Archive_csv2_filename & " と " & hamlogpath & " との照合処理" & Space(30) + "eQSL2Thw.exe  ver : " & ver & "      Form2         @EVVOTEC"
					PrintLine(fileNo30, "                 はい")
					Archive_tuika_ari = 1
					PrintLine(fileNo30, "    　　  　　　Archive_tuika_ari =" + Archive_tuika_ari.ToString)
					PrintLine(fileNo30, "                 処理ファイル名： 　" + shori_Archive_csv2_filename)
					' count_file_rec still holds the new_add_Archive.csv total counted above.
					PrintLine(fileNo30, "                 処理件数： 　" + count_file_rec.ToString & " 件")
					fp1 = 1
				ElseIf result = DialogResult.No Then
					shori_Archive_csv2_filename = strPath_set + login_ID_ & "\" & "Archive\" & login_ID_ & "_Archive_now.csv"

					PrintLine(fileNo30, "                 いいえ")
					Archive_tuika_ari = 0
					PrintLine(fileNo30, "    　　  　　　Archive_tuika_ari =" + Archive_tuika_ari.ToString)
					PrintLine(fileNo30, "                 処理ファイル名： 　" + shori_Archive_csv2_filename)
					PrintLine(fileNo30, "                 処理件数： 　" + count_file_rec.ToString & " 件")
					MsgBox("「いいえ」を選択したので処理を終了します。")
					PrintLine(fileNo30, "          Application.Exit()")
					Application.Exit()
					fp1 = 0
				End If
			ElseIf new_add_Archive_csv2_rec = 0 Then
				PrintLine(fileNo30, "          ElseIf new_add_Archive_csv2_rec = 0 Then")

				' With no new records, the ID's full _Archive.csv is counted. That count is
				' offered as the source for a fresh new_add_Archive.csv.
				shori_Archive_csv2_filename = strPath_set + login_ID_ & "\" & "Archive\" & login_ID_ & "_Archive.csv"

				count_file_rec_filename = shori_Archive_csv2_filename
				count_file_rec_sub()
				PrintLine(fileNo30, count_file_rec_filename & " ：  " & count_file_rec.ToString & " 件")
				Archive_csv2_rec = count_file_rec

				buf1 = "            new_add_Archive.csv はゼロ件です。" & vbCrLf
				buf2 = "            " & login_ID_ & "Archive.csv ： " & Archive_csv2_rec.ToString + " 件" & vbCrLf
				buf3 = "            " & login_ID_.ToString & "_Archive.csv ： " & Archive_csv2_rec.ToString + " 件" & vbCrLf
				buf4 = "            " & login_ID_.ToString & "Archive.csv を new_add_Archive.csv にコピーして" & vbCrLf
				buf5 = "            処理を継続しますか？　　　件数が多いと時間が掛かります"
				buf2 = vbCrLf
				' The message shown is the zero-count line, a blank line, the copy question and
				' the duration warning.
				buf = buf1 & buf2 & buf4 & buf5


				PrintLine(fileNo30, buf)
				' The default here is No, because copying a large archive can take a long time.
				Dim result As DialogResult = MessageBox.Show(buf, "質問",
								MessageBoxButtons.YesNo,
								MessageBoxIcon.Exclamation,
								MessageBoxDefaultButton.Button2)
				If result = DialogResult.Yes Then
					PrintLine(fileNo30, "        　　　　　　　　　　　　　　　　　　  はい")
					Archive_tuika_ari = 1
					PrintLine(fileNo30, "    　　　　　　　　　　　　　　　　　　Archive_tuika_ari =" + Archive_tuika_ari.ToString)

					' Specify the files.
					shori_Archive_csv2_filename = strPath_set + login_ID_ & "\" & "Archive\new_add_Archive.csv"

					' If the source archive is absent, nothing is copied and fp1 is not set. The
					' processing file name still points at new_add_Archive.csv.
					SourceFile = strPath_set + login_ID_ & "\" & "Archive\" & login_ID_ & "_Archive.csv"
					If System.IO.File.Exists(SourceFile) Then
						PrintLine(fileNo30, SourceFile & "　があります。")
						' The copy is the processing file named above.
						DestinationFile = shori_Archive_csv2_filename

						' The copy overwrites any existing new_add_Archive.csv. After the copy,
						' the count is taken from the source, which has the same content.
						System.IO.File.Copy(SourceFile, DestinationFile, True)
						PrintLine(fileNo30, "         count_file_rec_filename = " & SourceFile)
						count_file_rec_filename = SourceFile
						count_file_rec_sub()
						PrintLine(fileNo30, SourceFile & " ： " & count_file_rec.ToString & " 件")
						PrintLine(fileNo30, "           " & SourceFile & " を " & DestinationFile & "　にコピーしました。")
						PrintLine(fileNo30, "    　　  　　　Archive_tuika_ari =" + Archive_tuika_ari.ToString)

						PrintLine(fileNo30, "                 処理ファイル名： 　" + DestinationFile)
						PrintLine(fileNo30, "                 処理件数： 　" + count_file_rec.ToString & " 件")
						fp1 = 1

					End If
				ElseIf result = DialogResult.No Then
					PrintLine(fileNo30, "    　　　　　　　　　　　　　　　　　　      いいえ")

					Archive_tuika_ari = 0
					PrintLine(fileNo30, "    　　　　　　　　　　　　　　　　　　Archive_tuika_ari =" + Archive_tuika_ari.ToString)
					PrintLine(fileNo30, "                 処理ファイル名：" + shori_Archive_csv2_filename)
					PrintLine(fileNo30, "                 処理件数： 　ゼロ件")
					MsgBox("処理件数がゼロ件で「いいえ」を選択したので処理を終了します。")
					PrintLine(fileNo30, "          Application.Exit()")
					' Application.Exit is followed by no End here, so the method finishes its
					' remaining lines.
					Application.Exit()
				End If
			End If

		Catch ex As Exception

			' Any error in the steps above, including a bad LogIn_ID.ini line or a failed copy, is
			' logged, shown to the user and ends the application.
			PrintLine(fileNo30, "Form2.vb_Form2_Load()" & vbCrLf & ex.Message)

			MessageBox.Show("Form2.vb_Form2_Load()" & vbCrLf & ex.Message())

			Application.Exit()

		End Try

	End Sub
End Class
