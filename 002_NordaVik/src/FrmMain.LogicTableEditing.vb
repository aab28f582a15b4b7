' Handles toolbar and menu clicks for the logic-table editor on the main form, passing most work
' to a shared _TableInteraction object. Opening an RCU model is the central path: it checks for
' unsaved edits, picks a model XML file, loads the device's basic-class and condition files, and
' fills the grid through LoadTheHostTable. The other handlers pass compile, row, service and
' copy/paste commands to the same object. Each of them does nothing while _TableInteraction is
' Nothing. Dispose releases the designer components.
Imports System.ComponentModel
Imports System.IO
Imports NordaVik.BaseClass
Imports NordaVik.GridModel.DeviceEventModel
Imports NordaVik.Rely.Data_Base
Imports NordaVik.RunningProcess
Imports NordaVik.ZPool

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的

#Region "新建情景文件"

    ''' <summary>
    ''' 新建一个JSON 格式的情景文件，根据事件模板文件的信息。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub T_OpenfileXML_Click(sender As System.Object, e As System.EventArgs) Handles T_OpenfileXML.Click
        Dim intCol As Integer
        Dim intRow As Integer

        ' A configuration author must be set before any model is loaded; without it the handler
        ' stops before touching the table or dialogs.
        If IsNothing(_ConfigInfo.Author) Then
            MsgBox("未选中房型！！！")

            Exit Sub
        End If

        Try

            If Not IsNothing(_TableInteraction) Then
                If _TableInteraction._isCellChanged Then
                    Dim mText As String = "当前文件尚未保存，请保存后再打开新的文件！" & vbCrLf & vbCrLf &
                                    "Yes : 保存当前编辑中的文件，然后新建一个项目。" & vbCrLf &
                                    "No  :不保存当前编辑中的文件，然后新建一个项目。" & vbCrLf &
                                    "Cancel： 取消当前操作，继续编辑当前文件" & vbCrLf

                    Dim mTitle As String = "当前文件尚未保存"
                    ' The style flags add up as 2 + 1 = 3, which is YesNoCancel, plus Critical 16,
                    ' so the box offers exactly Yes, No and Cancel.
                    Select Case MsgBox(mText, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "请先保存当前编辑的文件！")
                        'YES
                        Case MsgBoxResult.Yes
                            'Save File
                            If FileExist(g_Xml_FullName) Then
                                '保存文件 - 文件存在
                                If Not _grdModel.Save(g_Xml_FullName) Then
                                    MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再新建项目！", MsgBoxStyle.Information, "文件保存失败")
                                    Exit Sub
                                End If
                            Else
                                '文件不存在，另存文件
                                If Not SaveFileAs() Then
                                    MsgBox("保存文件失败！将返回正在编辑的项目，保存成功后再新建项目！", MsgBoxStyle.Information, "文件保存失败")
                                    Exit Sub
                                End If
                            End If
                        ' No falls through without saving, so the current edits are discarded when
                        ' the new model replaces the table.
                        Case MsgBoxResult.No

                        Case MsgBoxResult.Cancel
                            Exit Sub
                        Case Else
                            Exit Sub
                    End Select
                End If
            Else
                ' The editor object is created on first use and bound to the Table_action grid, so
                ' the later steps always have a target.
                _TableInteraction = New TableInteraction(CompileSchedule)
                If IsNothing(_TableInteraction.Grid) Then
                    _TableInteraction.Grid = Table_action
                End If
            End If

            Dim mFileName As String

            Using fd As OpenFileDialog = New OpenFileDialog()

                ' The path is built by plain string joining, so each global folder part must
                ' already end with a separator.
                fd.InitialDirectory = g_DataDir_Path & g_ModelDir_Path & "RCUModel\"
                fd.Title = "请选择 RCU 模型文件！"
                fd.Filter = "RCU模型信息(*.xml)|*.xml"
                If fd.ShowDialog() = DialogResult.OK Then
                    mFileName = fd.FileName
                Else
                    ' Cancelling the dialog leaves the current table and file path untouched.
                    Exit Sub
                End If
            End Using
            Dim RcuModel As DeviceModel

            Try
                RcuModel = LoadModelFromXml(mFileName)
                ' The model keeps only the bare file name, without folder or extension.
                RcuModel.filename = Path.GetFileNameWithoutExtension(mFileName)
                '装载主机设备模型
                If Not LoadBasicClass(RcuModel.Desc.DevBasicClassFilename) Then
                    Exit Sub
                End If

                If Not LoadCondiction(RcuModel.Desc.DevCondictionFilename) Then
                    Exit Sub
                End If

                _TableInteraction._RcuModelName = RcuModel.Desc.Name
                _TableInteraction.BasicClassFilename = RcuModel.Desc.DevBasicClassFilename
                _TableInteraction.ConditionFileName = RcuModel.Desc.DevCondictionFilename
                ' The freshly loaded shared class and condition data are handed to the editor
                ' before LoadTheHostTable reads them.
                _TableInteraction.BasicClasses = _basicClass
                _TableInteraction.Condictions = _condictions
                _TableInteraction.ConfigInfo = _ConfigInfo
                If IsNothing(_TableInteraction.Grid) Then
                    _TableInteraction.Grid = Table_action
                End If

                _TableInteraction.LoadTheHostTable(RcuModel)

            Catch ex As Exception
                ' A load error is reported, the path is cleared, and the steps below are skipped.
                MsgBox($"加载RCU模型错误，{ex.Message}")
                g_Xml_FullName = ""
                UpdateWindowTitle()
                Exit Sub
            End Try

            ' Even on success the file path is cleared, so the new table has no save location yet
            ' and the window title reflects an unnamed project.
            g_Xml_FullName = ""
            UpdateWindowTitle()


            ' PerformClick runs the other toolbar handlers right away, first refreshing resources
            ' and then resetting the view, before the rule check starts.
            tsb_UpdateAllResourceList.PerformClick()  '通过XML 更新主机设备中的全部资源

            tsb_DefaultView.PerformClick()

            _grdModel.StartGobleRuleCheck(intCol, intRow)
            _grdModel.CreateErrHightTimer(True)

        Catch ex As Exception
            ' Any other failure, including in the unsaved-changes branch or the follow-up clicks,
            ' is caught here.
            MsgBox(ex.Message, MsgBoxStyle.Information, "新建文件错误")
        End Try

    End Sub

#End Region

#Region "编译文件"

    Private Sub ToolStripButton7_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton7.Click
        If IsNothing(_TableInteraction) Then Exit Sub

        '编译表格
        _TableInteraction.TableCompiletoByte(g_Xml_FullName, True)
    End Sub

#End Region

#Region "菜单"

    '添加菜单
    Private Sub ToolStripButton14_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton14.Click
        If IsNothing(_TableInteraction) Then Exit Sub
        _TableInteraction.AddSceneLine()
    End Sub

    Private Sub ToolStripButton16_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton16.Click
        If IsNothing(_TableInteraction) Then Exit Sub
        ' The device-category folder is looked up under the program's startup directory, not the
        ' data directory used for models.
        Dim xmldir = (Application.StartupPath & "\设备类别\")

        _TableInteraction.AddToTableDevMode(xmldir)
    End Sub

    Private Sub Tablet_DeleteRow_Click(sender As Object, e As EventArgs) Handles Tablet_DeleteRow.Click
        If IsNothing(_TableInteraction) Then Exit Sub
        _TableInteraction.SelectRowNode()
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If IsNothing(_TableInteraction) Then Exit Sub
        _TableInteraction.LaunchService()
    End Sub

    Private Sub ToolStripMenuItem16_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem16.Click
        If IsNothing(_TableInteraction) Then Exit Sub
        _TableInteraction.CopySceneActionData()
    End Sub

    Private Sub ToolStripMenuItem17_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem17.Click
        If IsNothing(_TableInteraction) Then Exit Sub
        _TableInteraction.GlueSceneActionData()
    End Sub

#End Region

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes sure the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
