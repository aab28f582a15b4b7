''' <summary>
''' 逻辑表编译用到的 8 字节动作记录常量：设备类型、地址、回路(2)、执行方式、执行信息、延时、延时单位。
''' </summary>
Public NotInheritable Class FC60Compiler
    ''' <summary>动作记录的设备类型字节</summary>
    Public Enum EnumDeviceType As Byte
        ''' <summary>弱电输入（按键 DI 所在模块）</summary>
        GeneralModule = 2
        ''' <summary>服务信息（呼叫、SOS 等服务状态）</summary>
        CallMaker = 4
        ''' <summary>继电器板（节点类型 19 的设备）</summary>
        RelayBoard = 19
    End Enum

    ''' <summary>查询类执行方式</summary>
    Public Enum EnumQuestionType As Byte
        GetDiStatus = 1
    End Enum

    ''' <summary>按键事件类型（1 点按、2 长按释放、3 长按）</summary>
    Public Enum EnumGenericEvent As Byte
        KeyPress = 1
    End Enum
End Class
