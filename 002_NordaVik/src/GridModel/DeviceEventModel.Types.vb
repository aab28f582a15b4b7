' Shared definitions for the device-event grid model, with string comparisons in this file
' case-insensitive because of Option Compare Text. Enums fix the device kinds, the order of grid
' columns and error-list columns, and the rule-check severities. Small structures carry
' config-file metadata, a row/column cell position and rule-check error records that can point
' back to a RowNode. PrintWarning and PrintError raise the class's OutputPrint event with a Warn
' or Error type. DebugPrintTimeSpent writes timing lines to the console.
Option Compare Text
Option Strict On

Namespace GridModel
Partial Public Class DeviceEventModel

    ''' <summary>
    ''' Members take values 0, 1, 2 and so on in declaration order, so inserting a member renumbers
    ''' every member after it.
    ''' </summary>
    Public Enum DeviceTypeEnum
        DeviceType_KEY = 0
        DeviceType_PIR
        DeviceType_DRY
        DeviceType_CARD
        DeviceType_RELAY '--开关
        DeviceType_LIGHT '--灯
        DeviceType_MUSIC '--音乐
        DeviceType_DIMMING '--调光
        DeviceType_CURTAIN '窗帘
        DeviceType_INFRARED_FORWARD
        DeviceType_TEMP       '--温感
        DeviceType_SERVICE
        DeviceType_Others
    End Enum

    ''' <summary>
    ''' This is a structure, so assigning it copies every field rather than sharing one instance.
    ''' </summary>
    Public Structure ConfigInfoStuct
        Public Author As String '--制作人
        Public ConfigToolVersion As String '--工具版本： v1.0
        Public ReleaseDate As Date '--发布日期： 2019-12-31 
        Public HotelName As String '--配置文件适用酒店
        Public HotelCode As Integer '--Code
        Public HotelGroupName As String '--配置文件适用酒店Group
        Public RoomTypeName As String '--房间类型
        Public CfgFileVersion As Integer '--文件版本
        Public ConfigModelName As String '--配置方案     
    End Structure


#Region "Out Put Event"

    Public Delegate Sub OutputPrintEventHandler(sender As Object, e As OutputPrintEventArgs)
    Public Delegate Sub TipChangedEventHandler(sender As Object, e As TipChangedEventArgs)

    ''' <summary>
    ''' If no handler is attached to OutputPrint, RaiseEvent does nothing and the text is dropped.
    ''' </summary>
    Private Sub PrintWarning(txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(OutputPrintEventArgs.Types.Warn, txt))
    End Sub
    Private Sub PrintError(txt As String)
        RaiseEvent OutputPrint(Me, New OutputPrintEventArgs(OutputPrintEventArgs.Types.Error, txt))
    End Sub

    ''' <summary>
    ''' Measures the interval from the previous call through the shared gTimeLast and then resets
    ''' it, so each call times only its own step. For example, calls at 10:00:00.000 and
    ''' 10:00:00.250 print [250] on the second line.
    ''' </summary>
    Public Sub DebugPrintTimeSpent(debugStr As String)
        Dim gTimeNow As Date = Now()
        Dim span As TimeSpan = gTimeNow.Subtract(gTimeLast)
        gTimeLast = gTimeNow
        Console.WriteLine(gTimeNow.ToString() + " [" + span.TotalMilliseconds.ToString() + "] : " + debugStr)
    End Sub
#End Region


    ''' <summary>
    ''' The declaration order gives each grid column its index, from ID = 0 to ParamValue6 = 20, so
    ''' Max = 21 equals the number of columns. The Description attribute holds each column's display
    ''' text, and each ParamDesc/ParamValue pair shares one text.
    ''' </summary>
    Public Enum ColNames
        <ComponentModel.Description("ID")> ID = 0
        <ComponentModel.Description("A")> Action
        <ComponentModel.Description("设备别名")> DeviceAlias
        <ComponentModel.Description("节点")> Node
        <ComponentModel.Description("设备类型")> DeviceType
        <ComponentModel.Description("设备名称")> DeviceName
        <ComponentModel.Description("设备方法")> DeviceMothed
        <ComponentModel.Description("执行延时")> DelayTime
        <ComponentModel.Description("延时单位")> DelayUnit
        <ComponentModel.Description("方法参数1")> ParamDesc1
        <ComponentModel.Description("方法参数1")> ParamValue1
        <ComponentModel.Description("方法参数2")> ParamDesc2
        <ComponentModel.Description("方法参数2")> ParamValue2
        <ComponentModel.Description("方法参数3")> ParamDesc3
        <ComponentModel.Description("方法参数3")> ParamValue3
        <ComponentModel.Description("方法参数4")> ParamDesc4
        <ComponentModel.Description("方法参数4")> ParamValue4
        <ComponentModel.Description("方法参数5")> ParamDesc5
        <ComponentModel.Description("方法参数5")> ParamValue5
        <ComponentModel.Description("方法参数6")> ParamDesc6
        <ComponentModel.Description("方法参数6")> ParamValue6
        Max
    End Enum

    ''' <summary>
    ''' A plain row/column pair that is passed around as a value.
    ''' </summary>
    Public Structure GridCellLocation
        Public row As Integer
        Public col As Integer
    End Structure

    ''' <summary>
    ''' The error-list columns are indexed 0 to 4, and MAX = 5 gives their count.
    ''' </summary>
    Public Enum GridErrLstColNames
        fixedColume = 0
        ID
        ErrType
        RowNodeIdx
        ErrMsg
        MAX
    End Enum


    ''' <summary>
    ''' Explicit values keep 0, 1 and 2 stable even if members are reordered.
    ''' </summary>
    Public Enum RuleCheckErrTypeEnum
        RuleCheck_OK = 0
        RuleCheck_Warning = 1
        RuleCheck_Error = 2
    End Enum


    '检测结果保存在Grid1的最后一个Sheet
    Public Structure ErrCellSturc
        Public cell_Row As Integer
        Public cell_Col As Integer
        Public err_Type As RuleCheckErrTypeEnum
    End Structure
    '--错误检查结果
    Public Structure RuleCheckErrList
        ''' <summary>
        ''' RowNode is a class, so err_node refers to the live tree node and is not a copy of it.
        ''' </summary>
        Public err_rowRowIdx As Integer
        Public err_col As Integer
        Public err_errType As RuleCheckErrTypeEnum
        Public err_errMsg As String
        Public err_node As RowNode
    End Structure

End Class

End Namespace
