''' <summary>
''' 机型测试页面：嵌入到 C 系列配置工具的测试选项卡中
''' </summary>
Public Interface IFrmTest
    Sub ShowForm(parentControl As Control)
    Sub ShowForm1(parentControl As Control, ftext As String)
End Interface
