''' <summary>
''' 调光测试的一路：勾选框、滑条、数值框
''' </summary>
Public Class C12Test_DimmingBLL
    ''' <summary>
    ''' The three controls of one dimming channel, kept together.
    ''' </summary>
    Public Dimming As CheckBox
    Public DimmingVal As HScrollBar
    Public DimmingInputVal As NumericUpDown
End Class
