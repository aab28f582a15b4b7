''' <summary>
''' A dialog for choosing the firmware files to release for two launcher levels, along with release
''' notes and a release password. FirmwareList and the preset text fields are read only in Load, so
''' they must be set before the form is shown. Load sorts the records by their Luncher_Ver value
''' into two lookup tables keyed by file name, and each table feeds one combo box. Picking a file
''' shows its remark. Confirm validates the input, copies the chosen records into FromDic and closes
''' with DialogResult.OK. Cancel closes with DialogResult.Cancel.
''' </summary>
Public Class ReleaseControl_frn

    Public tmpMsgBox As String = ""
    Public notegBox As String = ""
    Public Firmware_txt As String = ""
    Public ComboBox1_txt As String = ""
    ''' <summary>
    ''' Every record must hold the keys AppType, FileName, MD5Val, Remark and Luncher_Ver, or Load
    ''' throws KeyNotFoundException while reading it.
    ''' </summary>
    Public FirmwareList As List(Of Dictionary(Of String, String))
    ''' <summary>
    ''' Holds the C1_L2 records, keyed by file name. Each value is the array built in Load, and
    ''' index 3 of it is read as the remark.
    ''' </summary>
    Private Firmwarefilename As New Dictionary(Of String, String()) ' 创建一个空字典
    Private Firmwarefilenamev4 As New Dictionary(Of String, String()) ' 创建一个空字典
    ''' <summary>
    ''' Output of Confirm. Only the keys App_Cfg_For_L2 and App_Cfg_For_L4 are written or removed,
    ''' so any other keys the caller put here are kept.
    ''' </summary>
    Public FromDic As New Dictionary(Of String, String()) ' 创建一个空字典

    Private Sub ReleaseControl_frn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Clearing the combo boxes and both tables first means showing the form again rebuilds
        ' them from FirmwareList instead of appending to the old contents.
        Firmware_box.Items.Clear()
        ComboBox1.Items.Clear()
        Firmwarefilenamev4.Clear()
        Firmwarefilename.Clear()

        '遍历固件信息列表
        If Not IsNothing(FirmwareList) Then
            If FirmwareList.Count > 0 Then
                For Each FirmwarerRecord As Dictionary(Of String, String) In FirmwareList
                    Dim AppType As String = FirmwarerRecord("AppType")
                    Dim FileName As String = FirmwarerRecord("FileName")
                    Dim MD5Val As String = FirmwarerRecord("MD5Val")
                    Dim Remark As String = FirmwarerRecord("Remark")
                    ' The array order is AppType, FileName, MD5Val, Remark, with the fifth slot
                    ' left as Nothing.
                    Dim tempdic() As String = {AppType, FileName, MD5Val, Remark, Nothing}
                    If FirmwarerRecord("Luncher_Ver").Equals("C1_L2") Then
                        Firmware_box.Items.Add(FirmwarerRecord("FileName"))
                        ' If two records share a file name, the later record's array replaces the
                        ' earlier one.
                        If Firmwarefilename.ContainsKey(FirmwarerRecord("FileName")) Then
                            Firmwarefilename(FirmwarerRecord("FileName")) = tempdic
                        Else
                            Firmwarefilename.Add(FirmwarerRecord("FileName"), tempdic)
                        End If
                        ' Setting SelectedItem raises SelectedIndexChanged, which fills TextBox1
                        ' with the preset file's remark.
                        If Firmware_txt.Equals(FirmwarerRecord("FileName")) Then
                            Firmware_box.Text = FirmwarerRecord("FileName")
                            Firmware_box.SelectedItem = FirmwarerRecord("FileName")
                        End If
                    ElseIf FirmwarerRecord("Luncher_Ver").Equals("C1_L4") Then
                        ComboBox1.Items.Add(FirmwarerRecord("FileName"))
                        If Firmwarefilenamev4.ContainsKey(FirmwarerRecord("FileName")) Then
                            Firmwarefilenamev4(FirmwarerRecord("FileName")) = tempdic
                        Else
                            Firmwarefilenamev4.Add(FirmwarerRecord("FileName"), tempdic)
                        End If
                        If ComboBox1_txt.Equals(FirmwarerRecord("FileName")) Then
                            ComboBox1.Text = FirmwarerRecord("FileName")
                            ComboBox1.SelectedItem = FirmwarerRecord("FileName")
                        End If
                    End If
                Next
            End If

        End If

        UpdateVersion_lab.Text = tmpMsgBox
        ReleaseNotes_txt.Text = notegBox
    End Sub
#Region "抛出事件数据"
    Public Event ReleaseControlData(ReleasePassword As String, ReleaseNote As String, Firmwarefilename As Dictionary(Of String, String))

    Private Sub Confirm_btn_Click(sender As Object, e As EventArgs) Handles Confirm_btn.Click
        ' Both keys are removed first so that a selection from an earlier confirm cannot survive
        ' once its checkbox is unchecked.
        FromDic.Remove("App_Cfg_For_L2")
        FromDic.Remove("App_Cfg_For_L4")

        ' This only rejects the case where both tables are empty. Whether a checked level actually
        ' has data is tested separately below.
        If (IsNothing(Firmwarefilename) OrElse Firmwarefilename.Count = 0) AndAlso (IsNothing(Firmwarefilenamev4) OrElse Firmwarefilenamev4.Count = 0) Then
            MsgBox("未选择固件")
            Exit Sub
        End If

        If String.IsNullOrEmpty(ReleaseNotes_txt.Text) Then
            MsgBox("未输入发布备注")
            Exit Sub
        End If
        If String.IsNullOrEmpty(ReleasePassword_txt.Text) Then
            MsgBox("未输入发布密码")
            Exit Sub
        End If

        If CheckBox2.Checked Then
            If IsNothing(Firmwarefilename) OrElse Firmwarefilename.Count = 0 Then
                MsgBox("未选择LV2固件")
                Exit Sub
            Else
                ' The lookup uses the combo box text, so text that matches no loaded file name
                ' ends in the "data lost" message.
                If Firmwarefilename.ContainsKey(Firmware_box.Text) Then
                    FromDic("App_Cfg_For_L2") = Firmwarefilename(Firmware_box.Text)
                Else
                    MsgBox("LV2固件数据丢失")
                    Exit Sub
                End If
            End If
        End If

        If CheckBox4.Checked Then
            If IsNothing(Firmwarefilenamev4) OrElse Firmwarefilenamev4.Count = 0 Then
                MsgBox("未选择LV4固件")
                Exit Sub
            Else
                If Firmwarefilenamev4.ContainsKey(ComboBox1.Text) Then
                    FromDic("App_Cfg_For_L4") = Firmwarefilenamev4(ComboBox1.Text)
                Else
                    MsgBox("LV4固件数据丢失")
                    Exit Sub
                End If
            End If
        End If

        ' At least one level must be checked. FromDic may already hold entries written above when
        ' this check fails.
        If CheckBox4.Checked OrElse CheckBox2.Checked Then
        Else
            MsgBox("未勾选固件文件！")
            Exit Sub
        End If

        ' Setting DialogResult ends ShowDialog with OK, and FromDic then holds the validated
        ' selection.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_btn_Click(sender As Object, e As EventArgs) Handles Cancel_btn.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub Firmware_box_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles Firmware_box.SelectionChangeCommitted
        ' Both selection events update the remark box, so a user pick and the programmatic
        ' selection done in Load both show the remark.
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
    ''' Handles the same update as the commit event for the C1_L4 list, including the selection made
    ''' during Load.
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
#End Region
End Class
