''' <summary>
''' 轮询线程状态：0 检测在线，2 按网段扫描，9 空闲
''' </summary>
Public Enum PollingState
    Init
    Pause
    Forced
    Dlg
    Find
    StartConfig
    Change
    ChangeSourceLocked
    ChangedPassword
    Sleep
End Enum
