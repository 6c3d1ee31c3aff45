''' <summary>
''' Saves and loads the program's settings in INI files under strPath via the Windows
''' private-profile calls, which GetIni and PutIni wrap. ini_write and ini_read move a fixed set of
''' shared module-level values to and from eQSL2Thw.ini, and ini_write2 and ini_read2 do the same
''' for jpg_old_path in eQSL2Thw_2.ini. ini_read also chooses the folder for htm/jpg output, so it
''' must run before anything reads strPath_set or strPath_htm_jpg.
''' </summary>
Module ini
    'iniファイル設定関連 Start

    Function GetIni(ByVal ApName As String, ByVal KeyName As String, ByVal Defaults As String, ByVal Filename As String) As String
        Dim RtnValue As String
        ' The call fills this 255-character buffer and ends the value with a null character, so
        ' values can be at most 254 characters.
        RtnValue = Space(255)
        GetPrivateProfileString(ApName, KeyName, Defaults, RtnValue, Len(RtnValue), Filename)
        ' Keeps only the text before the first null; for a stored "ab", InStr finds the null at 3
        ' and Left returns 2 characters, "ab".
        GetIni = Left(RtnValue, InStr(RtnValue, Chr(0)) - 1)
    End Function

    Sub PutIni(ByVal ApName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String)
        Call WritePrivateProfileString(ApName, KeyName, Param, Filename)
    End Sub

    Public Sub ini_write()
        ' Each setting is stored under a fixed section and key, so ini_read must use the same pair
        ' to find it; ver is read back into get_ver.
        PutIni("Config", "ver", ver, strPath & "eQSL2Thw.ini")
        ' The value of edit_QSL_mark goes under key edit_QSL_mark2, which ini_read loads into
        ' edit_QSL_mark2.
        PutIni("QSL_Mark", "edit_QSL_mark2", edit_QSL_mark, strPath & "eQSL2Thw.ini")
        PutIni("Config", "htm_jpg_save_forder_betu", htm_jpg_save_forder_betu, strPath & "eQSL2Thw.ini")
        PutIni("Config", "htm_jpg_save_forder", htm_jpg_save_forder, strPath & "eQSL2Thw.ini")
        PutIni("Config", "LogIn_URL", LogIn_URL, strPath & "eQSL2Thw.ini")
        PutIni("Jpg_Copy", "folderPath_thw", folderPath_thw, strPath & "eQSL2Thw.ini")
        PutIni("Config", "ja_check_Remove_slash_from_callsign", ja_check_Remove_slash_from_callsign, strPath & "eQSL2Thw.ini")
        PutIni("Config", "Allowable_range_of_time_error", Allowable_range_of_time_error, strPath & "eQSL2Thw.ini")

        PutIni("Config22", "jpg_add_space_foldar", jpg_add_space_foldar, strPath & "eQSL2Thw.ini")

        PutIni("Config", "set_mode_MFSK_flag", set_mode_MFSK_flag, strPath & "eQSL2Thw.ini")
        PutIni("Config", "set_mode_MFSK_str", set_mode_MFSK_str, strPath & "eQSL2Thw.ini")
    End Sub
    Public Sub ini_write2()
        PutIni("Config2", "jpg_old_path", jpg_old_path, strPath & "eQSL2Thw_2.ini")
    End Sub

    Public Sub ini_read()
        get_ver = GetIni("Config", "ver", "", strPath & "eQSL2Thw.ini")
        edit_QSL_mark2 = GetIni("QSL_Mark", "edit_QSL_mark2", "", strPath & "eQSL2Thw.ini")
        htm_jpg_save_forder_betu = GetIni("Config", "htm_jpg_save_forder_betu", "", strPath & "eQSL2Thw.ini")
        htm_jpg_save_forder = GetIni("Config", "htm_jpg_save_forder", "", strPath & "eQSL2Thw.ini")

        LogIn_URL = GetIni("Config", "LogIn_URL", "", strPath & "eQSL2Thw.ini")

        folderPath_thw = GetIni("Jpg_Copy", "folderPath_thw", "", strPath & "eQSL2Thw.ini")

        ja_check_Remove_slash_from_callsign = GetIni("Config", "ja_check_Remove_slash_from_callsign", "", strPath & "eQSL2Thw.ini")

        Allowable_range_of_time_error = GetIni("Config", "Allowable_range_of_time_error", "", strPath & "eQSL2Thw.ini")

        jpg_add_space_foldar = GetIni("Config22", "jpg_add_space_foldar", "", strPath & "eQSL2Thw.ini")

        set_mode_MFSK_flag = GetIni("Config", "set_mode_MFSK_flag", "", strPath & "eQSL2Thw.ini")
        set_mode_MFSK_str = GetIni("Config", "set_mode_MFSK_str", "", strPath & "eQSL2Thw.ini")

        ' Only the exact text "yes" picks the configured folder; any other value, including the
        ' empty default for a missing key, falls back to strPath.
        If htm_jpg_save_forder_betu = "yes" Then
            strPath_set = htm_jpg_save_forder
            strPath_htm_jpg = strPath_set
        Else
            strPath_set = strPath
            strPath_htm_jpg = strPath_set
        End If

    End Sub
    Public Sub ini_read2()
        jpg_old_path = GetIni("Config2", "jpg_old_path", "", strPath & "eQSL2Thw_2.ini")

    End Sub

    'iniファイル設定関連 End

End Module
