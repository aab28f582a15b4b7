Namespace D7_FromAndControl
    ''' <summary>
    ''' 可由调用方传参并取回结果的窗体（PowerSupply 实现）。
    ''' </summary>
    Public Interface FromInterface1
        ''' <summary>
        ''' Sets up the form from the caller's arguments and reports with the Boolean whether that
        ''' setup succeeded.
        ''' </summary>
        Function SetFormPattern(ParamArray args() As Object) As Boolean
        ''' <summary>
        ''' Returns the form's result as an untyped object for the caller to cast.
        ''' </summary>
        Function GetFormData() As Object
    End Interface
End Namespace
