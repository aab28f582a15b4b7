''' <summary>
''' Shows a dialog for choosing firmware files for release, grouped by launcher level (C1_L2 into
''' Firmware_box, C1_L4 into ComboBox1). The caller fills the public fields (FirmwareList,
''' ServiceNumber, the preselected names and the label and note texts) before the form loads. Load
''' turns each list entry into a cached string array and fills the combo boxes. The selection
''' handlers show the cached remark for the chosen file. Confirm validates the input, copies the
''' chosen arrays into FromDic and closes with OK, so the caller reads FromDic only after an OK
''' result.
''' </summary>
Public Class ReleaseControl_frn
    Public tmpMsgBox As String = ""
    Public notegBox As String = ""

    Public Firmware_txt As String = ""   'lv2
    Public ComboBox1_txt As String = ""  'lv4

    ''' <summary>
    ''' Each entry must contain the keys AppType, FileName, MD5Val, Remark, Luncher_Ver and Ver,
    ''' because Load indexes them directly.
    ''' </summary>
    Public FirmwareList As List(Of Dictionary(Of String, String))
    Public devmodefirmware As Dictionary(Of String, String)
    ''' <summary>
    ''' Maps an LV2 file name to {AppType, FileName, MD5Val, Remark, Nothing}, so index 3 is the
    ''' remark shown in TextBox1.
    ''' </summary>
    Private Firmwarefilename As New Dictionary(Of String, String())
    Private Firmwarefilenamev4 As New Dictionary(Of String, String())
    ''' <summary>
    ''' Output for the caller after OK; keys are App_Cfg_For_L2 and/or App_Cfg_For_L4, each holding
    ''' the cached array of the chosen file.
    ''' </summary>
    Public FromDic As New Dictionary(Of String, String())
    ''' <summary>
    ''' A value of 64 enables the version gate: at load, only files whose Ver is above 41 are
    ''' listed, and Confirm rejects version numbers below 42.
    ''' </summary>
    Public ServiceNumber As Integer
    ''' <summary>
    ''' Returns True only when devmodefirmware is non-empty and has the file name as a key; the
    ''' values are never read.
    ''' </summary>
    Private Function Ischeckdevmodefirmware(filename As String) As Boolean
        If IsNothing(devmodefirmware) OrElse devmodefirmware.Count = 0 Then Return False

        If devmodefirmware.ContainsKey(filename) Then Return True
        Return False

    End Function
    Private Sub ReleaseControl_frn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Firmware_box.Items.Clear()
        ComboBox1.Items.Clear()
        Firmwarefilenamev4.Clear()
        Firmwarefilename.Clear()


        ' Integer.TryParse sets tmpver to 0 when Ver is not numeric, so under service 64 such an
        ' entry is hidden rather than keeping the previous entry's number.
        Dim tmpver As Integer = 0
        If Not IsNothing(FirmwareList) AndAlso FirmwareList.Count > 0 Then
            For Each data As Dictionary(Of String, String) In FirmwareList
                Dim tmpfilecache() As String = {data("AppType"), data("FileName"), data("MD5Val"), data("Remark"), Nothing}
                If data("Luncher_Ver").Equals("C1_L2") Then
                    If ServiceNumber = 64 Then
                        Integer.TryParse(data("Ver"), tmpver)
                        If tmpver > 41 Then
                            Firmware_box.Items.Add(data("FileName"))
                        End If
                    Else
                        Firmware_box.Items.Add(data("FileName"))
                    End If


                    ' The cache is filled even for files hidden by the version filter; a repeated
                    ' file name overwrites the earlier array instead of failing on Add.
                    If Firmwarefilename.ContainsKey(data("FileName")) Then
                        Firmwarefilename(data("FileName")) = tmpfilecache
                    Else
                        Firmwarefilename.Add(data("FileName"), tmpfilecache)
                    End If
                    ' Preselects the file the caller named in Firmware_txt; this also raises
                    ' SelectedIndexChanged, which fills the remark box.
                    If Firmware_txt.Equals(data("FileName")) Then
                        Firmware_box.Text = data("FileName")
                        Firmware_box.SelectedItem = data("FileName")
                    End If
                ElseIf data("Luncher_Ver").Equals("C1_L4") Then
                    If ServiceNumber = 64 Then
                        Integer.TryParse(data("Ver"), tmpver)
                        If tmpver > 41 Then
                            ComboBox1.Items.Add(data("FileName"))
                        End If
                    Else
                        ComboBox1.Items.Add(data("FileName"))
                    End If
                    If Firmwarefilenamev4.ContainsKey(data("FileName")) Then
                        Firmwarefilenamev4(data("FileName")) = tmpfilecache
                    Else
                        Firmwarefilenamev4.Add(data("FileName"), tmpfilecache)
                    End If
                    If ComboBox1_txt.Equals(data("FileName")) Then
                        ComboBox1.Text = data("FileName")
                        ComboBox1.SelectedItem = data("FileName")
                    End If
                End If

            Next
        Else
            MsgBox("无可用固件！请联系工程师")
        End If

        ' The label and note boxes are filled from the public strings, so SetHiddenControl must
        ' run before the form loads for its note to appear.
        UpdateVersion_lab.Text = tmpMsgBox
        ReleaseNotes_txt.Text = notegBox

    End Sub

    Public Event ReleaseControlData(ByVal ReleasePassword As String, ByVal ReleaseNote As String, ByVal Firmwarefilename As Dictionary(Of String, String))

    Private Sub Confirm_btn_Click(sender As Object, e As EventArgs) Handles Confirm_btn.Click
        ' Cleared first so that a second click after a failed check does not throw on a duplicate
        ' key in Add.
        FromDic.Clear()
        If (IsNothing(Firmwarefilename) OrElse Firmwarefilename.Count = 0) AndAlso (IsNothing(Firmwarefilenamev4) OrElse Firmwarefilenamev4.Count = 0) Then
            MsgBox("未选择固件")
            Return
        End If
        If String.IsNullOrEmpty(ReleaseNotes_txt.Text) Then
            MsgBox("未输入发布备注")
            Return
        End If
        If String.IsNullOrEmpty(ReleasePassword_txt.Text) Then
            MsgBox("未输入发布密码")
            Return
        End If
        If CheckBox2.Checked Then
            If IsNothing(Firmwarefilename) OrElse Firmwarefilename.Count = 0 Then
                MsgBox("未选择LV2固件")
                Return
            End If
            If Firmwarefilename.ContainsKey(Firmware_box.Text) Then
                ' The LV2 version is the second underscore-separated token of the name, e.g.
                ' "A_40_B" gives 40, which is rejected when ServiceNumber is 64.
                Dim tmp() As String = Firmware_box.Text.Trim.Split("_")
                Dim tmpver As Integer = 0
                Integer.TryParse(tmp(1), tmpver)
                If ServiceNumber = 64 AndAlso tmpver < 42 Then
                    MsgBox("本主机配置需要使用的固件版本必须大于41！")
                    Return
                End If
                FromDic.Add("App_Cfg_For_L2", Firmwarefilename(Firmware_box.Text))
            Else
                MsgBox("LV2固件数据丢失")
                Return
            End If
        End If

        If CheckBox4.Checked Then
            If IsNothing(Firmwarefilenamev4) OrElse Firmwarefilenamev4.Count = 0 Then
                MsgBox("未选择LV4固件")
                Return
            End If
            If Firmwarefilenamev4.ContainsKey(ComboBox1.Text) Then
                '检测版本号
                Dim tmp() As String = ComboBox1.Text.Trim.Split("_")
                Dim tmpver As Integer = 0
                ' LV4 names carry the version in the fourth token, e.g. "A_B_C_45" gives 45, which
                ' passes the gate.
                Integer.TryParse(tmp(3), tmpver)
                If ServiceNumber = 64 AndAlso tmpver < 42 Then
                    MsgBox("本主机配置需要使用的固件版本必须大于41！")
                    Return
                End If
                FromDic.Add("App_Cfg_For_L4", Firmwarefilenamev4(ComboBox1.Text))
            Else
                MsgBox("LV4固件数据丢失")
                Return
            End If
        End If


        ' Checked only after both blocks, so if neither box is ticked, FromDic stays empty and the
        ' dialog stays open.
        If CheckBox4.Checked OrElse CheckBox2.Checked Then

        Else
            MsgBox("未勾选固件文件！")
            Return
        End If


        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub


    Private Sub Cancel_btn_Click(sender As Object, e As EventArgs) Handles Cancel_btn.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub Firmware_box_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles Firmware_box.SelectionChangeCommitted
        ' Runs only on a user choice; it shows the cached remark (index 3) for the chosen LV2
        ' file.
        If Firmwarefilename.ContainsKey(Firmware_box.SelectedItem.ToString) Then
            TextBox1.Text = Firmwarefilename(Firmware_box.SelectedItem.ToString)(3)
        End If
    End Sub

    Private Sub ComboBox1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBox1.SelectionChangeCommitted
        If Firmwarefilenamev4.ContainsKey(ComboBox1.SelectedItem.ToString) Then
            TextBox2.Text = Firmwarefilenamev4(ComboBox1.SelectedItem.ToString)(3)
        End If
    End Sub
    ''' <summary>
    ''' Also fires on the programmatic selection made during Load, so the LV4 remark appears without
    ''' user action.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Firmwarefilenamev4.ContainsKey(ComboBox1.SelectedItem.ToString) Then
            TextBox2.Text = Firmwarefilenamev4(ComboBox1.SelectedItem.ToString)(3)
        End If
    End Sub
    Private Sub Firmware_box_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Firmware_box.SelectedIndexChanged
        If Firmwarefilename.ContainsKey(Firmware_box.SelectedItem.ToString) Then
            TextBox1.Text = Firmwarefilename(Firmware_box.SelectedItem.ToString)(3)
        End If

    End Sub
    ''' <summary>
    ''' Hides the version label and its caption, and sets the default note to the current time, a
    ''' line break and a fixed text.
    ''' </summary>
    Public Sub SetHiddenControl()
        UpdateVersion_lab.Visible = False
        Label1.Visible = False
        notegBox = String.Format("{0}{1}更新配置固件", Now.ToString("yyyy-MM-dd HH:mm:ss"), vbCrLf)
    End Sub
End Class
