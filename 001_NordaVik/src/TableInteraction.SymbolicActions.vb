' Turns one textual action from a table into the two-byte command values for a device type. The
' action is a comma-separated string. A single field is a keyword or code that each type maps to
' fixed bytes; a longer list carries numeric byte values from its third field on. An optional
' defaults dictionary, read under the key "DIMMING", can supply the first byte for dimming
' actions. The result is a list of two-byte arrays, usually one, and Nothing means an unknown type
' or too few fields. Option Compare Text makes the Select Case matches case-insensitive, while the
' Equals and Contains calls stay ordinal.
Option Compare Text

Partial Public Class TableInteraction


#Region "从表格中获取指令"
    ''' <summary>
    ''' The type string picks the branch. Fields 0 and 1 of a multi-field action are never read
    ''' here, so "x,y,5,7" carries its payload in fields 2 and 3. Numeric fields go into Byte by
    ''' implicit conversion, so an empty, non-numeric or out-of-range value such as "300" throws
    ''' instead of returning Nothing.
    ''' </summary>
    Public Function GetSymbolicAction(modetyupe As String, straction As String, defkey As Dictionary(Of String, String)) As List(Of Byte())
        ' Each branch fills this pair, and any byte it does not set stays 0. colordata is a second
        ' pair, used where a branch emits a different pair from bydata.
        Dim bydata(1) As Byte
        Dim colordata(1) As Byte

        Dim list_all_data As New List(Of Byte())

        Dim str_values() As String = straction.Split(",")

        Dim str_relay_number As String = String.Empty '继电器编号
        Dim str_dim_extra As String = String.Empty '调光灯附加动作
        Dim str_mode_extra As String = String.Empty '模式附加动作
        Dim str_openorclose As String = String.Empty '开与关
        Dim str_dimmingvalue As String = String.Empty '调光值
        Dim str_relaystate As String = String.Empty '继电器状态

        If IsNothing(str_values) OrElse str_values.Length = 0 Then Return Nothing

        '去掉结尾的*
        Dim list_linevalue = New List(Of String)
        list_linevalue.AddRange(str_values)
        ' Only the last field is checked, and it is dropped if it contains "*" anywhere. For
        ' example, "a,b,5,*" leaves three fields, and this changes which field-count rules below
        ' match.
        Dim str_lastvalue As String = list_linevalue.Item(list_linevalue.Count - 1)
        If str_lastvalue.Contains("*") Then
            list_linevalue.RemoveAt(list_linevalue.Count - 1)
            str_values = list_linevalue.ToArray
        End If

        Select Case modetyupe
            Case "RKEY"
                ' Needs at least three fields. Field 2 fills the first byte, and field 3 fills the
                ' second byte when present. With fewer fields nothing is added, so an empty list
                ' comes back rather than Nothing.
                If str_values.Length > 2 Then
                    str_relaystate = str_values(2)
                    ' An implicit string-to-Byte conversion, as in the other branches; "12" gives
                    ' 12, but "abc" or "256" throws.
                    bydata(0) = str_relaystate
                    If str_values.Count - 3 > 0 Then bydata(1) = str_values(3)
                    list_all_data.Add(bydata)
                End If

            Case "RELAY", "PB_RELAY_DEVICE", "LOCK"
                If str_values.Length = 1 Then
                    str_relaystate = str_values(0)
                    ' A lone field must equal one of the two single-character codes built by Chr;
                    ' the first gives 1 and the second gives 2, and any other lone value returns
                    ' Nothing.
                    Select Case str_relaystate
                        Case Chr(-24116) : bydata(0) = 1
                        Case Chr(-23592) : bydata(0) = 2
                        Case Else : Return Nothing
                    End Select
                Else
                    If str_values.Length > 2 Then
                        bydata(0) = str_values(2)
                    Else
                        Return Nothing
                    End If
                End If
                list_all_data.Add(bydata)
            Case "Dimming"
                Dim dim_defptcode As Integer = 0

                ' The first space-separated token of the "DIMMING" default becomes the command
                ' code. A token that does not parse leaves it 0.
                If Not IsNothing(defkey) Then
                    If defkey.ContainsKey("Dimming".ToUpper) Then
                        Dim defvalues() As String = defkey("Dimming".ToUpper).Split(" ")
                        If Not IsNothing(defvalues) And Not String.IsNullOrEmpty(defvalues(0)) Then
                            Integer.TryParse(defvalues(0), dim_defptcode)
                            ' When a default entry is found, it overrides field 2 of a long
                            ' action. So "a,b,9,60" with default "5 x" yields {5,60}.
                            If str_values.Length > 2 Then str_values(2) = dim_defptcode
                        End If
                    End If
                End If
                If str_values.Length = 1 Then
                    Dim int_dimvalue As Integer = 0
                    ' The single-field path tests and parses straction itself, not the trimmed
                    ' field. The two Chr codes become the level strings "80" and "0" before
                    ' parsing.
                    If straction.Equals(Chr(-24116)) Then
                        straction = 80
                    ElseIf straction.Equals(Chr(-23592)) Then
                        straction = 0
                    End If
                    Integer.TryParse(straction, int_dimvalue)
                    bydata(1) = int_dimvalue
                    ' Without a default code, the level decides it: "50" gives {1,50} and "0"
                    ' gives {2,0}. A non-numeric level parses as 0 and so gives {2,0}.
                    If dim_defptcode = 0 Then
                        If int_dimvalue = 0 Then
                            dim_defptcode = 2 '关
                        Else
                            dim_defptcode = 1 '开
                        End If
                    End If
                    bydata(0) = dim_defptcode
                Else
                    If str_values.Length > 2 Then
                        ' Both bytes are set only with four or more fields. With exactly three,
                        ' the pair stays {0,0} but is still added.
                        If str_values.Count - 2 > 1 Then
                            bydata(1) = str_values(3)
                            bydata(0) = str_values(2)
                        End If
                    Else
                        Return Nothing
                    End If
                End If
                list_all_data.Add(bydata)
            Case "PB_LINE_CONTROL", "PB_STRIP_DEVICE", "PB_LED_DEVICE"
                Dim dim_defptcode As Integer = 0
                If Not IsNothing(defkey) Then
                    If defkey.ContainsKey("Dimming".ToUpper) Then
                        Dim defvalues() As String = defkey("Dimming".ToUpper).Split(" ")
                        If Not IsNothing(defvalues) Then
                            Integer.TryParse(defvalues(0), dim_defptcode)
                        End If
                    End If

                    Select Case dim_defptcode
                        Case 7 : dim_defptcode = 30
                        Case 8 : dim_defptcode = 31
                        Case 9 : dim_defptcode = 8
                        Case 10 : dim_defptcode = 28
                        Case 11 : dim_defptcode = 29
                        Case Else
                            Select Case dim_defptcode
                                Case 26 : dim_defptcode = 26
                                Case 27 : dim_defptcode = 27
                                Case 28 : dim_defptcode = 32
                                Case 29 : dim_defptcode = 33
                                Case Else : dim_defptcode = 0
                            End Select

                    End Select

                End If

                ' For a lone field, the first Chr code gives {17,1} and the second gives {17,2}.
                ' Any other value is read as a level with code 18, so "40" gives {18,40} and
                ' non-numeric text gives {18,0}.
                If str_values.Length = 1 Then
                    Dim int_dimvalue As Integer = 0
                    If straction.Equals(Chr(-24116)) Then
                        bydata(1) = 1
                        bydata(0) = 17
                    ElseIf straction.Equals(Chr(-23592)) Then
                        bydata(1) = 2
                        bydata(0) = 17
                    Else
                        Integer.TryParse(straction, int_dimvalue)
                        bydata(1) = int_dimvalue
                        bydata(0) = 18
                    End If
                Else
                    If str_values.Length > 2 Then
                        ' Same rule as the dimming branch: four fields set both bytes, and three
                        ' leave {0,0} in the list.
                        If str_values.Count - 2 > 1 Then
                            bydata(1) = str_values(3)
                            bydata(0) = str_values(2)
                        End If
                    Else
                        Return Nothing
                    End If
                End If
                list_all_data.Add(bydata)
            Case "DO", "LIGHT"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    ' Keyword mapping: 开 gives 1, 关 gives 2, 闪 gives 14, 对应场景 gives 3, and other
                    ' keywords return Nothing. Long forms need three fields and set only the first
                    ' byte from field 2.
                    Select Case str_openorclose
                        Case "开" : bydata(0) = 1
                        Case "关" : bydata(0) = 2
                        Case "闪" : bydata(0) = 14
                        Case "对应场景" : bydata(0) = 3
                        Case Else
                            Return Nothing
                    End Select
                Else
                    If str_values.Length > 2 Then
                        bydata(0) = str_values(2)
                    Else
                        Return Nothing
                    End If
                End If
                list_all_data.Add(bydata)
            Case "Temp"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    Select Case str_openorclose
                        Case "开26度"
                            ' The second byte packs four 2-bit fields: bits 6-7, 4-5, 2-3 and 0-1.
                            ' Here 64 Or 0 Or 8 Or 1 = 73, so the pair is {26,73}.
                            Dim temp_control_mode As Integer = (1 << 6) Or (0 << 4) Or (2 << 2) Or (1 << 0)
                            Dim set_temp_value As Integer = 26
                            bydata(1) = temp_control_mode
                            bydata(0) = set_temp_value
                        Case "关"
                            ' Shifts bind tighter than Or, so this is 128 Or 0 Or 8 Or 1 = 137,
                            ' giving {26,137}.
                            Dim temp_control_mode As Integer = (2 << 6) Or 0 << 4 Or 2 << 2 Or 1
                            Dim set_temp_value As Integer = 26
                            bydata(1) = temp_control_mode
                            bydata(0) = set_temp_value
                        Case Else
                            Return Nothing
                    End Select
                Else
                    ' Needs at least seven fields, holding the four packed parts in fields 2-5 and
                    ' the setpoint in field 6. A part above 3 bleeds into its neighbour's bits. A
                    ' first part of 4 or more pushes the total past 255, and the Byte assignment
                    ' then throws.
                    If str_values.Length > 6 Then
                        Dim opentemp As Integer = CInt(str_values(2))
                        Dim actionmode As Integer = CInt(str_values(3))
                        Dim setmode As Integer = CInt(str_values(4))
                        Dim windwpeed As Integer = CInt(str_values(5))
                        Dim temp_control_mode As Integer = (opentemp << 6) Or actionmode << 4 Or setmode << 2 Or windwpeed
                        Dim set_temp_value As Integer = CInt(str_values(6))
                        bydata(1) = temp_control_mode
                        bydata(0) = set_temp_value
                    Else
                        Return Nothing
                    End If
                End If
                list_all_data.Add(bydata)
            Case "CURTAIN", "DRY_CURTAIN"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    ' Keyword mapping: 开 gives 1, 关 gives 2, 停 gives 6, 互切 gives 4. Five or more
                    ' fields set both bytes from fields 2 and 3.
                    Select Case str_openorclose
                        Case "开" : bydata(0) = 1
                        Case "关" : bydata(0) = 2
                        Case "停" : bydata(0) = 6
                        Case "互切" : bydata(0) = 4
                        Case Else
                            Return Nothing
                    End Select
                Else
                    If str_values.Length > 2 AndAlso str_values.Length <= 4 Then
                        ' With three or four fields only the first byte is set, and the second
                        ' stays 0.
                        bydata(0) = str_values(2)
                    Else
                        If str_values.Length > 4 Then
                            bydata(0) = str_values(2)
                            bydata(1) = str_values(3)
                        Else
                            Return Nothing
                        End If
                    End If
                End If
                list_all_data.Add(bydata)
            Case "RS485_Curtain"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    Select Case str_openorclose
                        Case "开" : bydata(0) = 1
                        Case "关" : bydata(0) = 2
                        Case "停" : bydata(0) = 6
                        Case "互切" : bydata(0) = 4
                        Case Else
                            Return Nothing
                    End Select
                Else
                    ' Unlike CURTAIN, three fields return Nothing here. Exactly four set only the
                    ' first byte, and five or more set both.
                    If str_values.Length = 4 Then
                        bydata(0) = str_values(2)
                    Else
                        If str_values.Length > 4 Then
                            bydata(0) = str_values(2)
                            bydata(1) = str_values(3)
                        Else
                            Return Nothing
                        End If
                    End If
                End If
                list_all_data.Add(bydata)
            Case "HOSTSERVICE"
                ' The whole action string must be one integer from 0 to 255; a comma or text makes
                ' CInt or the Byte assignment throw.
                Dim hostserviceid As Integer = CInt(straction)
                bydata(0) = hostserviceid
                list_all_data.Add(bydata)

            Case "MUSIC"
                Dim str_music_voice, str_music_voicechi, str_music_index As Integer
                str_music_voice = 0
                str_music_voicechi = 0
                str_music_index = 0
                ' These rewrites index up to field 4, so matching actions must have at least five
                ' fields or an IndexOutOfRangeException follows. The volume keywords shift fields
                ' 2 and 3 up one place and zero field 2. The 播放/暂停 keywords force the index field
                ' 4 to 0.
                If straction.Contains("播放提示音") Then
                    If straction.Contains("5 音量加") OrElse straction.Contains("6 音量减") Then
                        str_values(4) = str_values(3)
                        str_values(3) = str_values(2)
                        str_values(2) = 0
                    End If
                End If
                If straction.Contains("播放音乐") Then
                    If straction.Contains("1 播放") Then
                        str_values(4) = "0"
                    ElseIf straction.Contains("2 暂停") Then
                        str_values(4) = "0"
                    End If
                End If


                ' The count of fields beyond the first three decides how many values are read: one
                ' reads field 2, two also read field 3, and three or more also read field 4. Fewer
                ' than four fields leave everything 0, and {0,0} is still added.
                Dim int_temp_controlmode As Integer = str_values.Count - 3
                Select Case int_temp_controlmode
                    Case 1 : str_music_voice = CInt(str_values(2))
                    Case 2 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))

                    Case 3 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                        str_music_index = CInt(str_values(4))

                    Case Is > 3 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                        str_music_index = CInt(str_values(4))
                    Case Else

                End Select
                ' The first byte holds field 2 in the low nibble and field 3 in the high nibble.
                ' For example, fields 3, 2, 9 give {3 Or 32 = 35, 9}. A value above 15 overlaps
                ' the other nibble, and a total above 255 throws.
                bydata(0) = bydata(0) Or (str_music_voice << 0)
                bydata(0) = bydata(0) Or (str_music_voicechi << 4)
                bydata(1) = str_music_index
                list_all_data.Add(bydata)

            Case "CLED_FRESHAIR"
                ' Only 开 and 关 are recognised, and any other lone keyword adds nothing, so an
                ' empty list is returned rather than Nothing. The same holds for the three
                ' branches that follow.
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    Select Case str_openorclose
                        Case "开"
                            colordata(0) = 1 : colordata(1) = 2
                            list_all_data.Add(colordata)
                        Case "关"
                            bydata(0) = 0 : bydata(1) = 0
                            list_all_data.Add(bydata)
                    End Select
                Else
                    If str_values.Length > 2 Then
                        bydata(0) = str_values(2)
                        ' Field 3 is read only when at least five fields exist, so with four
                        ' fields the second byte stays 0. This also applies in the later branches
                        ' that use this test.
                        If str_values.Count - 3 > 1 Then bydata(1) = str_values(3)
                        list_all_data.Add(bydata)
                    Else
                        Return Nothing
                    End If
                End If


            Case "CLEDFLOORHEAT"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    Select Case str_openorclose
                        Case "开26度"
                            colordata(0) = 1 : colordata(1) = 26
                            list_all_data.Add(colordata)
                        Case "关"
                            bydata(0) = 1 : bydata(1) = 0
                            list_all_data.Add(bydata)
                    End Select
                Else
                    If str_values.Length > 2 Then
                        bydata(0) = str_values(2)
                        If str_values.Count - 3 > 1 Then bydata(1) = str_values(3)
                        list_all_data.Add(bydata)
                    Else
                        Return Nothing
                    End If
                End If
            Case "485FreshAir"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    Select Case str_openorclose
                        Case "开"
                            ' 开 emits two pairs, {1,1} and then {4,2}. The first pair lives in
                            ' colordata so that it stays a separate array from the bydata pair
                            ' added next.
                            colordata(0) = 1 : colordata(1) = 1
                            list_all_data.Add(colordata)
                            bydata(0) = 4 : bydata(1) = 2
                            list_all_data.Add(bydata)
                        Case "关"
                            bydata(0) = 1 : bydata(1) = 0
                            list_all_data.Add(bydata)
                    End Select
                Else
                    If str_values.Length > 2 Then
                        bydata(0) = str_values(2)
                        If str_values.Count - 3 > 1 Then bydata(1) = str_values(3)
                        list_all_data.Add(bydata)
                    Else
                        Return Nothing
                    End If
                End If

            Case "485FloorHeat"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    Select Case str_openorclose
                        Case "开26度"
                            ' As with fresh air, 开26度 emits two distinct pairs, {1,1} and then
                            ' {3,26}, while 关 emits the single pair {1,0}.
                            colordata(0) = 1 : colordata(1) = 1
                            list_all_data.Add(colordata)
                            bydata(0) = 3 : bydata(1) = 26
                            list_all_data.Add(bydata)
                        Case "关"
                            bydata(0) = 1 : bydata(1) = 0
                            list_all_data.Add(bydata)
                    End Select
                Else
                    If str_values.Length > 2 Then
                        bydata(0) = str_values(2)
                        If str_values.Count - 3 > 1 Then bydata(1) = str_values(3)
                        list_all_data.Add(bydata)
                    Else
                        Return Nothing
                    End If
                End If

                ' RS485 红外转发

            Case "INFRARED_FORWARD"
                If str_values.Length = 1 Then
                    str_openorclose = str_values(0)
                    Select Case str_openorclose
                        ' Each keyword maps to a fixed pair, from {1,18} for 开电视 to {1,4} for 减音量;
                        ' unknown keywords return Nothing.
                        Case "开电视"
                            bydata(0) = 1 : bydata(1) = 18
                        Case "关电视"
                            bydata(0) = 2 : bydata(1) = 1
                        Case "静音"
                            bydata(0) = 1 : bydata(1) = 1
                        Case "加音量"
                            bydata(0) = 1 : bydata(1) = 3
                        Case "减音量"
                            bydata(0) = 1 : bydata(1) = 4
                        Case Else
                            Return Nothing
                    End Select
                    list_all_data.Add(bydata)
                Else
                    If str_values.Length > 2 Then
                        bydata(0) = str_values(2)
                        If str_values.Count - 3 > 1 Then bydata(1) = str_values(3)
                        list_all_data.Add(bydata)
                    Else
                        Return Nothing
                    End If
                End If

            Case "DRY_NoCard"
                ' Only the generic long form is accepted: at least three fields, with field 3 read
                ' from five fields on. A lone keyword returns Nothing.
                If str_values.Length > 2 Then
                    bydata(0) = str_values(2)
                    If str_values.Count - 3 > 1 Then bydata(1) = str_values(3)
                    list_all_data.Add(bydata)
                Else
                    Return Nothing
                End If

            Case "Dev_ColorTemp", "Dev_VirtualGlobalSet" '虚拟按键
                If str_values.Length > 2 Then
                    bydata(0) = str_values(2)
                    If str_values.Count - 3 > 1 Then bydata(1) = str_values(3)
                    list_all_data.Add(bydata)
                Else
                    Return Nothing
                End If

            Case "HOPO_Curtain"
                ' Exactly four fields set the first byte, and five or more set both; anything
                ' shorter returns Nothing.
                If str_values.Length = 4 Then
                    bydata(0) = str_values(2)
                ElseIf str_values.Length > 4 Then
                    bydata(0) = str_values(2)
                    bydata(1) = str_values(3)
                Else
                    Return Nothing
                End If
                list_all_data.Add(bydata)

            Case "BLEMUSIC"
                Dim str_music_voice, str_music_voicechi, str_music_index As Integer
                str_music_voice = 0
                str_music_voicechi = 0
                str_music_index = 0

                Dim int_temp_controlmode As Integer = str_values.Count - 3
                ' One extra field gives {field2, 0}, and two give {field2, field3} as separate
                ' bytes. Three or more switch to the nibble packing used by MUSIC, so "a,b,3,2,9"
                ' gives {35,9}. Shorter actions still add {0,0}.
                Select Case int_temp_controlmode
                    Case 1 : str_music_voice = CInt(str_values(2))
                        bydata(0) = CInt(str_music_voice)
                        bydata(1) = CInt(str_music_voicechi)
                    Case 2 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                        bydata(0) = CInt(str_music_voice)
                        bydata(1) = CInt(str_music_voicechi)
                    Case Is >= 3 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                        str_music_index = CInt(str_values(4))
                        bydata(0) = bydata(0) Or (str_music_voice << 0)
                        bydata(0) = bydata(0) Or (str_music_voicechi << 4)
                        bydata(1) = str_music_index
                    Case Else

                End Select

                list_all_data.Add(bydata)
            Case "Carbon_Device", "Scene_Restore", "Dev_Energy_Monitor"
                Dim str_music_voice, str_music_voicechi, str_music_index As Integer
                str_music_voice = 0
                str_music_voicechi = 0
                str_music_index = 0

                Dim int_temp_controlmode As Integer = str_values.Count - 3
                Select Case int_temp_controlmode
                    Case 1 : str_music_voice = CInt(str_values(2))
                        bydata(0) = CInt(str_music_voice)
                        bydata(1) = CInt(str_music_voicechi)
                    Case 2 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                        bydata(0) = CInt(str_music_voice)
                        bydata(1) = CInt(str_music_voicechi)
                    ' With three or more extra fields, the first byte is field 2 unchanged, while
                    ' the second byte packs field 4 low and field 3 high. For example, "a,b,1,2,3"
                    ' gives {1, 3 Or 32 = 35}.
                    Case Is >= 3 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                        str_music_index = CInt(str_values(4))
                        bydata(0) = CInt(str_music_voice)
                        bydata(1) = bydata(1) Or (str_music_index << 0)
                        bydata(1) = bydata(1) Or (str_music_voicechi << 4)
                    Case Else

                End Select

                list_all_data.Add(bydata)

            Case "485MUSIC"

                Dim str_music_voice, str_music_voicechi, str_music_index As Integer
                str_music_voice = 0
                str_music_voicechi = 0
                str_music_index = 0

                Dim int_temp_controlmode As Integer = str_values.Count - 3
                ' Same nibble packing as MUSIC but without the keyword rewrites, so "a,b,3,2,9"
                ' also yields {35,9}.
                Select Case int_temp_controlmode
                    Case 1 : str_music_voice = CInt(str_values(2))
                    Case 2 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                    Case Is >= 3 : str_music_voice = CInt(str_values(2))
                        str_music_voicechi = CInt(str_values(3))
                        str_music_index = CInt(str_values(4))
                    Case Else

                End Select

                bydata(0) = bydata(0) Or (str_music_voice << 0)
                bydata(0) = bydata(0) Or (str_music_voicechi << 4)
                bydata(1) = str_music_index
                list_all_data.Add(bydata)
            Case Else
                ' Any type string not listed above returns Nothing, which callers can tell apart
                ' from an empty list.
                Return Nothing
        End Select
        Return list_all_data
    End Function
#End Region

End Class
