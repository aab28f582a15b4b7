''' <summary>
''' 装订时，校验函数
''' </summary>
''' <remarks></remarks>
Public Class ParameterTesting
    ''' <summary>
    ''' Its only member is none, valued 1; an unset ParType holds 0.
    ''' </summary>
    Public Enum ParType
        none = 1
    End Enum

    Public Shared Function ParameterTest(parval As String, party As ParType) As Boolean

    End Function

End Class
