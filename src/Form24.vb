Imports System.IO
Imports System.Text

''' <summary>
''' ｈｄｂ DateTime チェック: lists the Hamlog.hdb records and the &lt;id&gt;_Archive.csv rows whose date
''' and time do not parse, in hdb_Date_time_error.csv and Archive_csv_Date_time_error.csv, and shows
''' each list through Form25.
''' </summary>
Public Class Form24

    '' ==== Hamlog.hdb の日時チェック ====
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim errors As New List(Of String)
        InitHamlogDLL()
        ' The record count comes from a separate dbf_open and dbf_close before HamlogOpen, so the
        ' loop bound is fixed before the log is read.
        sd = dbf_open(hamlogpath, tth)
        recno = dbf_rcount(tth)
        dbf_close(tth)
        SetDbsShare(1)
        sd = HamlogOpen(Th1, hamlogpath, 0)
        ' Records are numbered from 1 to recno, and fields 1, 2 and 3 of each go into tmp0, tmp1
        ' and tmp2.
        For rd = 1 To recno
            THW_read(Th1, rd, 2)
            THWVB_ReadBuffer(readbuffer, 1000, Th1, 1) : tmp0 = readbuffer.ToString
            THWVB_ReadBuffer(readbuffer, 1000, Th1, 2) : tmp1 = readbuffer.ToString
            THWVB_ReadBuffer(readbuffer, 1000, Th1, 3) : tmp2 = readbuffer.ToString
            ' As Form2's hdb_DateTime_check_sub: yy above 50 is 19yy, the J / U of the time is removed.
            Dim yy As String = If(Val(Strings.Left(tmp1, 2)) > 50, "19", "20")
            Dim dt As DateTime
            ' When tmp1 starts with "98", the prefix is "19", so "98/05/03" is parsed as
            ' "1998/05/03".
            If Not DateTime.TryParse(yy & tmp1 & " " & tmp2.Replace("J", "").Replace("U", ""), dt) Then
                errors.Add("Hamlog.hdb DateTime エラー  " & rd.ToString & "," & tmp0 & "," & tmp1 & "," & tmp2)
            End If
        Next
        HamlogClose(Th1, 0)
        DoneHamlogDLL()
        show_errors(errors, "hdb_Date_time_error.csv", 1)
    End Sub

    '' ==== <id>_Archive.csv の日時チェック ====
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim errors As New List(Of String)
        Dim archive_csv As String = strPath_set & login_ID_ & "\Archive\" & login_ID_ & "_Archive.csv"
        If Not File.Exists(archive_csv) Then
            MessageBox.Show(archive_csv & "　がありません。")
            Exit Sub
        End If
        For Each line As String In File.ReadAllLines(archive_csv, Encoding.Default)
            Dim spx() As String = line.Split(","c)
            ' Lines with fewer than four fields are skipped, so they never reach the error list.
            If spx.Length < 4 Then Continue For
            Dim dt As DateTime
            ' Column 2 has "-" turned into "/" and is joined to the time in column 3, so
            ' "2023-01-31" and "12:30" parse as "2023/01/31 12:30".
            If Not DateTime.TryParse(spx(2).Replace("-", "/") & " " & spx(3), dt) Then
                errors.Add("Archive.csv DateTime エラー  " & line)
            End If
        Next
        show_errors(errors, "Archive_csv_Date_time_error.csv", 2)
    End Sub

    Private Sub show_errors(ByVal errors As List(Of String), ByVal name As String, ByVal flag As Integer)
        ' The list is written even when it is empty, and it replaces any earlier file of that name
        ' under strPath.
        File.WriteAllLines(strPath & name, errors, Encoding.Default)
        Label1.Text = name & " : " & errors.Count.ToString & " 件"
        ' The flag is 1 for hdb and 2 for Archive.csv. It is stored before the modal Form25 opens,
        ' and the form is disposed after it closes, because ShowDialog does not dispose it.
        DateTime_disp_flag = flag
        Dim f25 As New Form25
        f25.ShowDialog(Me)
        f25.Dispose()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
