' A dialog that gathers one firmware release, as up to two .hex files (levels L2 and L4) sharing
' one type, version and remark. Each picked file name must match a fixed underscore pattern before
' its path is kept; for Hex_Code the name also carries a room-type id, which is looked up in MySQL
' to fill the hotel and room check boxes. On OK the validated values go into InsertFirmware, which
' is copied into InsertFirmwareV4 with the L4 file name, MD5 and launcher tag swapped in. Picking
' a type clears both path boxes, so files have to be chosen after the type.
Imports System.IO
Imports System.Security.Cryptography
Public Class FrmReleaseFirmware2
    Public FileName, SafeFileName As String
    Public FileNameV4, SafeFileNameV4 As String
    ''' <summary>
    ''' Filled only in Ok_btn_Click, by copying InsertFirmware and then overriding the L4-specific
    ''' keys.
    ''' </summary>
    Public InsertFirmwareV4 As New Dictionary(Of String, String)
    Public InsertFirmware As New Dictionary(Of String, String)
    Private Sub FrmReleaseFirmware2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetAPP_FOR_Codev(False)
    End Sub
    ''' <summary>
    ''' Hotel, room and model controls apply only to Hex_Code; the form load passes False so they
    ''' start disabled.
    ''' </summary>
    Public Sub SetAPP_FOR_Codev(flag As Boolean)
        Label6.Enabled = flag
        hotel_chk.Enabled = flag
        Roon_chk.Enabled = flag
        ApplicableModels_cbo.Enabled = flag
    End Sub
    ''' <summary>
    ''' Returns the picked short name even when validation rejects it (the box is then cleared), and
    ''' "" on cancel; callers read the box afterwards, so a rejected pick leaves FileName empty
    ''' while SafeFileName still holds the rejected name.
    ''' </summary>
    Public Function GetfilePathtext(filePathTextBox As TextBox, filelv As String) As String
        Dim filedialog = New OpenFileDialog()
        filedialog.InitialDirectory = Application.StartupPath
        filedialog.RestoreDirectory = True
        filedialog.Title = "选择上传固件"
        filedialog.Filter = "配置文件(*.hex)|*.hex"
        If filedialog.ShowDialog() = DialogResult.OK Then
            If CuttingFilePath(filedialog.SafeFileName, filelv) Then
                filePathTextBox.Text = filedialog.FileName
            Else
                filePathTextBox.Text = ""
            End If

            Return filedialog.SafeFileName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Needs a firmware type selected, since the pattern depends on it; on a mismatch the hotel and
    ''' room labels and tags are reset so stale lookups are not reused.
    ''' </summary>
    Public Function CuttingFilePath(filepath As String, filelv As String) As Boolean
        If IsNothing(Firmware_cbo.SelectedItem) Then Return False
        Dim datastr As String = FileNamingFormat(filepath, Firmware_cbo.SelectedItem.ToString(), filelv)
        If String.IsNullOrEmpty(datastr) Then
            Roon_chk.Tag = ""
            hotel_chk.Tag = ""
            Roon_chk.Text = "房型："
            hotel_chk.Text = "酒店："
            MsgBox("文件格式不匹配")
            Return False
        End If
        ' Example: "C1_FW_L2_1A_3_105.hex" with L2 passes, str(3) = "1A" becomes the version and,
        ' for Hex_Code, str(5) = "105" is used as the room-type id.
        Dim str() As String = datastr.Split(CChar("_"))
        FirmwareVer_txt.Text = str(3)
        If Firmware_cbo.SelectedItem.ToString().Equals("Hex_Code") Then Gethotleandroon(str(5))
        Return True
    End Function

    ''' <summary>
    ''' Returns the name without extension when it matches, otherwise "". Both formats need exactly
    ''' six underscore parts, part 2 equal to the level (case-insensitive) and part 3 two hex
    ''' digits. Hex_Code also needs part 0 containing "c", part 1 "fw" and parts 4 and 5 numeric;
    ''' App_Cfg needs part 0 "c1f", part 1 "a", part 4 numeric and part 5 "m" or "nm". Any other
    ''' format string is rejected.
    ''' </summary>
    Public Function FileNamingFormat(fileNameText As String, format As String, filelv As String) As String
        Dim filesplit = fileNameText.Split(CChar("."))
        ' A name with extra dots, such as "a.b.hex", splits into three pieces and is rejected.
        If filesplit.Length = 2 Then
            If filesplit(1).ToLower.Equals("hex") Then
                Dim datea = filesplit(0).Split(CChar("_"))
                If format.Equals("Hex_Code") Then
                    If datea.Length = 6 AndAlso datea(1).ToLower.Equals("fw") AndAlso datea(0).ToLower.Contains("c") Then
                        If datea(2).ToLower.Equals(filelv.ToLower()) Then
                            If StrToHex(datea(3).ToString()) <> -1 AndAlso IsNumeric(datea(4)) AndAlso IsNumeric(datea(5)) Then
                                Return filesplit(0)
                            Else
                                Return ""
                            End If
                        Else
                            Return ""
                        End If
                    Else
                        Return ""
                    End If
                ElseIf format.Equals("App_Cfg") Then
                    If datea.Length = 6 AndAlso datea(1).ToLower.Equals("a") AndAlso datea(0).ToLower.Equals("c1f") Then
                        If datea(5).ToLower.Equals("m") Or datea(5).ToLower.Equals("nm") Then
                            If datea(2).ToLower.Equals(filelv.ToLower()) Then
                                If StrToHex(datea(3).ToString()) <> -1 AndAlso IsNumeric(datea(4)) Then
                                    Return filesplit(0)
                                Else
                                    Return ""
                                End If
                            Else
                                Return ""
                            End If
                        Else
                            Return ""
                        End If

                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Parses exactly two hex characters into 0 to 255, or -1. Example "1A": '1' maps to 1, 'A' is
    ''' lowered to 'a', kept as code 97 and turned into 10 by toupper, giving 1*16+10 = 26.
    ''' </summary>
    Private Function StrToHex(ByVal pbSrc As String) As Integer
        Dim pbDest(1) As Byte
        If Not pbSrc.Length = 2 Then
            Return (-1)
        End If
        Dim byte1 As Byte = HexCharByte(pbSrc.Chars(0))
        Dim byte2 As Byte = HexCharByte(pbSrc.Chars(1))
        Dim ch1, ch2 As Integer
        ch1 = toupper(byte1)
        ch2 = toupper(byte2)
        If ch1 = -1 OrElse ch2 = -1 Then
            Return (-1)
        Else
            Return (ch1 * 16 + ch2)
        End If
    End Function

    ''' <summary>
    ''' Digits become their value 0 to 9, letters a to f keep their character codes 97 to 102, and
    ''' anything else becomes 255; toupper finishes the mapping.
    ''' </summary>
    Private Function HexCharByte(ByVal ch As Char) As Byte
        Dim c As Char = Char.ToLowerInvariant(ch)
        If c >= "0"c AndAlso c <= "9"c Then Return CByte(AscW(c) - 48)
        If c >= "a"c AndAlso c <= "f"c Then Return CByte(AscW(c))
        Return CByte(255)
    End Function

    ''' <summary>
    ''' Turns the HexCharByte output into a digit value: 0 to 9 pass through, 97 to 102 become 10 to
    ''' 15, and anything else (such as 255) gives -1.
    ''' </summary>
    Private Function toupper(ByVal val As Byte) As Integer
        If val < 0 OrElse val > 9 Then
            If val < 97 OrElse val > 102 Then
                Return (-1)
            Else
                Return (CInt(val - 97 + 10))
            End If
        End If
        Return (val)
    End Function
    Public Sub Gethotleandroon(hotleid As String)
        ' Reset first so a lookup with no rows leaves the boxes blank, which Ok_btn_Click then
        ' rejects.
        Roon_chk.Tag = ""
        hotel_chk.Tag = ""
        Roon_chk.Text = "房型："
        hotel_chk.Text = "酒店："
        Dim hotleandroomsqlstr As String = String.Format("SELECT a.ROOM_TYPE_NAME,b.IDOLD,b.HOTEL_NAME_CN FROM tbl_room_type_list a left JOIN tbl_hotel_basic_info b on b.IDOLD = a.HOTEL_OLD_ID where a.ROOM_TYPE_OLD_ID='{0}';", hotleid)
        Dim dtTem As DataTable
        Using executor As DbExecutor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, FrmMain.DbConnString)
            executor.Open()
            dtTem = executor.ExecuteDataTable(hotleandroomsqlstr, True)
            executor.Close()
        End Using
        If IsNothing(dtTem) Then
            Exit Sub
        End If

        ' Column 0 gives the room-type name, and the room tag is the id passed in; column 2 gives
        ' the hotel name, with the hotel tag taken from column 1. If several rows come back, the
        ' last one wins. A room with no matching hotel leaves the hotel tag empty.
        For Each r As DataRow In dtTem.Rows
            For c As Integer = 0 To dtTem.Columns.Count - 1
                If c = 0 Then
                    Roon_chk.Text = "房型：" & r(c).ToString()
                    Roon_chk.Tag = hotleid
                End If

                If c = 2 Then
                    hotel_chk.Text = "酒店：" & r(c).ToString()
                    hotel_chk.Tag = r(1).ToString()
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' For Hex_Code the models list is reloaded from the RCU model table on each commit; other
    ''' types disable and blank the hotel and room fields.
    ''' </summary>
    Private Sub Firmware_cbo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles Firmware_cbo.SelectionChangeCommitted
        If Firmware_cbo.SelectedItem.Equals("Hex_Code") Then
            SetAPP_FOR_Codev(True)
            SetLauncher_cbointem(ApplicableModels_cbo, "tbl_rcu_model_list", "RCU_Model_Name")
        Else
            SetAPP_FOR_Codev(False)
            Roon_chk.Tag = ""
            hotel_chk.Tag = ""
            Roon_chk.Text = "房型："
            hotel_chk.Text = "酒店："
        End If
    End Sub

    ''' <summary>
    ''' Builds one key per row from the clunm column, prefixed with the col value and "_" when that
    ''' value is not blank; the value is the col value. Example: clunm value "R1" and col value "X"
    ''' give key "X_R1" with value "X". Repeated keys are added once, and the keys fill the combo.
    ''' The combo is cleared before the query, so a null table leaves it empty and returns Nothing.
    ''' </summary>
    Public Function SetLauncher_cbointem(cbo As ComboBox, tabname As String, clunm As String, Optional col As String = "", Optional hotel As Integer = 0) As Dictionary(Of String, String)
        cbo.Items.Clear()
        Dim firstdata As String = ""
        Dim firstname As String = ""
        Dim dtTem As DataTable
        Dim dic As New Dictionary(Of String, String)
        Using executor As DbExecutor = New DbExecutor(DbExecutor.DbTypeEnum.Mysql, FrmMain.DbConnString)
            executor.Open()
            ' A non-zero hotel limits the rows to those whose HOTEL_OLD_ID equals it.
            If hotel <> 0 Then
                dtTem = executor.ExecuteDataTable(executor.CmdHelper.SearchAll(tabname, String.Format("`HOTEL_OLD_ID`='{0}'", hotel)), True)
            Else
                dtTem = executor.ExecuteDataTable(executor.CmdHelper.SearchAll(tabname, ""), True)
            End If
            executor.Close()
        End Using
        If IsNothing(dtTem) Then
            Return Nothing
        End If

        For Each r As DataRow In dtTem.Rows
            For c As Integer = 0 To dtTem.Columns.Count - 1
                If dtTem.Columns(c).ColumnName.Equals(clunm) Then
                    firstdata = r(c).ToString()
                ElseIf dtTem.Columns(c).ColumnName.Equals(col) Then
                    firstname = r(c).ToString()
                Else

                End If
            Next
            If String.IsNullOrWhiteSpace(firstname) Then
                firstdata = firstdata
            Else
                firstdata = firstname & "_" & firstdata

            End If
            If dic.ContainsKey(firstdata) Then
            Else
                dic.Add(firstdata, firstname)
            End If
        Next
        cbo.Items.AddRange(dic.Keys.ToArray)
        Return dic
    End Function

    Private Sub SelectFile_btn_Click(sender As Object, e As EventArgs) Handles SelectFile_btn.Click
        SafeFileName = GetfilePathtext(FirmwarePath_txt, "L2")
        FileName = FirmwarePath_txt.Text
    End Sub

    Private Sub SelectFileV4_btn_Click(sender As Object, e As EventArgs) Handles SelectFileV4_btn.Click
        SafeFileNameV4 = GetfilePathtext(FirmwarePathV4_txt, "L4")
        FileNameV4 = FirmwarePathV4_txt.Text
    End Sub

    ''' <summary>
    ''' Reads the whole file into memory and returns its MD5 as 32 uppercase hex characters, with
    ''' the dashes from BitConverter removed.
    ''' </summary>
    Public Function GetStringMd5(ByVal filePath As String) As String

        Dim bt() As Byte = File.ReadAllBytes(filePath)
        Dim cryptHandler As MD5 = MD5.Create() '实例MD5类对象 
        Dim m_hashResult As Byte() = cryptHandler.ComputeHash(bt) '计算文件的MD5码组
        Dim tmp As String = BitConverter.ToString(m_hashResult)
        Return tmp.Replace("-", "") '获得MD5码
    End Function

    ''' <summary>
    ''' Each failed check shows a message and returns without setting DialogResult, so the dialog
    ''' stays open for correction.
    ''' </summary>
    Private Sub Ok_btn_Click(sender As Object, e As EventArgs) Handles Ok_btn.Click

        ' Cleared so a retry after a failed check does not hit Add with keys left from the earlier
        ' attempt.
        InsertFirmware.Clear()
        If Firmware_cbo.Text.Length <= 0 Then
            MsgBox("未选择上传固件类型")
            Exit Sub
        End If

        ' At least one of the L2 or L4 files must have passed validation.
        If FirmwarePath_txt.Text.Length <= 0 AndAlso FirmwarePathV4_txt.Text.Length <= 0 Then
            MsgBox("未选择上传LV2固件")
            Exit Sub
        End If

        If FirmwareVer_txt.Text.Length <= 0 Then
            MsgBox("未添加上传固件版本")
            Exit Sub
        End If
        Dim hotelstaus As String
        ' Hex_Code also needs a model, and both hotel and room must be ticked and carry a tag from
        ' the lookup.
        If Firmware_cbo.SelectedItem.Equals("Hex_Code") Then
            If ApplicableModels_cbo.Text.Length <= 0 Then
                MsgBox("未添加固件适用机型")
                Exit Sub
            Else
                InsertFirmware.Add("AppForModel", ApplicableModels_cbo.Text)
            End If

            hotelstaus = CStr(hotel_chk.Tag)
            If hotel_chk.Checked AndAlso hotelstaus.Length > 0 Then
                InsertFirmware.Add("HOTEL_ID", CStr(hotel_chk.Tag))
            Else
                MsgBox("未确认酒店")
                Exit Sub
            End If
            hotelstaus = CStr(Roon_chk.Tag)
            If Roon_chk.Checked AndAlso hotelstaus.Length > 0 Then
                InsertFirmware.Add("ROOM_TYPE_ID", CStr(Roon_chk.Tag))
            Else
                MsgBox("未确认房型")
                Exit Sub
            End If
        End If

        If Remark_txt.Text.Length <= 0 Then
            MsgBox("未添加备注")
            Exit Sub
        End If
        Dim strlv2 As String = FirmwarePath_txt.Text
        Dim strlv4 As String = FirmwarePathV4_txt.Text
        Dim filemd5val = ""
        Dim filemd5valv4 = ""

        InsertFirmware.Add("AppType", Firmware_cbo.Text)

        ' The L2 path box is empty when the pick was rejected or the type was changed.
        If Not String.IsNullOrEmpty(strlv2) Then
            InsertFirmware.Add("FileName", SafeFileName)
            filemd5val = GetStringMd5(strlv2)
        End If

        ' MD5Val is "" when only an L4 file was chosen; the L4 dictionary overwrites it below.
        InsertFirmware.Add("MD5Val", filemd5val)
        InsertFirmware.Add("Ver", FirmwareVer_txt.Text)
        InsertFirmware.Add("Luncher_Ver", "C1_L2")
        InsertFirmware.Add("Remark", Remark_txt.Text)
        InsertFirmware.Add("DateTime", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
        InsertFirmware.Add("FilePath", "\Data\Firmware\")
        InsertFirmware.Add("IsValid", "1")

        ' Shared fields (type, version, remark, time, path, validity and any hotel and room) are
        ' copied so both records match.
        For Each pair As KeyValuePair(Of String, String) In InsertFirmware
            InsertFirmwareV4.Add(pair.Key, pair.Value)
        Next

        ' The L4 file name replaces the L2 one, or the copied L2 name is removed when there is no
        ' L4 file, or it is added when only L4 was chosen.
        If InsertFirmwareV4.ContainsKey("FileName") Then
            If Not String.IsNullOrEmpty(strlv4) Then
                InsertFirmwareV4("FileName") = SafeFileNameV4
                filemd5valv4 = GetStringMd5(strlv4)
            Else
                InsertFirmwareV4.Remove("FileName")
            End If
        Else
            If Not String.IsNullOrEmpty(strlv4) Then
                InsertFirmwareV4.Add("FileName", SafeFileNameV4)
                filemd5valv4 = GetStringMd5(strlv4)
            End If
        End If
        ' Always set, so the copied L2 hash never stays in the L4 record; it becomes "" when no L4
        ' file was chosen.
        InsertFirmwareV4("MD5Val") = filemd5valv4
        InsertFirmwareV4("Luncher_Ver") = "C1_L4"
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub No_btn_Click(sender As Object, e As EventArgs) Handles No_btn.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Clears both paths so a file checked against one type's pattern cannot be released under
    ''' another; Ok_btn_Click checks the box text, not the stored name fields.
    ''' </summary>
    Private Sub Firmware_cbo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Firmware_cbo.SelectedIndexChanged
        FirmwarePath_txt.Text = ""
        FirmwarePathV4_txt.Text = ""
    End Sub
End Class
