' Uses reflection to read the DescriptionAttribute text of enum members, falling back to the
' member name when a member has none. One function does this for a single value and the other for
' every member of an enum type.
Imports System.Reflection
Imports System.ComponentModel

Namespace EnumExtend
''' <summary>
''' 枚举扩展
''' </summary>
Public Module EnumExtender

    ''' <summary>
    ''' 获取枚举对应描述值
    ''' </summary>
    <Runtime.CompilerServices.Extension> Public Function GetEnumDescription(enumValue As [Enum]) As String
        ' Finds the enum member by the name ToString gives for this value, so the lookup depends
        ' on the value matching a named member.
        Dim fieldInfo As FieldInfo = enumValue.GetType().GetField(enumValue.ToString())
        Dim attributes() As DescriptionAttribute = CType(fieldInfo.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        If attributes.Length > 0 Then
            Return attributes(0).Description
        Else
            Return fieldInfo.Name
        End If
    End Function
    ''' <summary>
    ''' 获取枚举类的所有 描述
    ''' </summary>
    Public Function GetEnumAllDesc(enumType As [Type]) As String()
        ' The Static flag leaves out the enum's hidden instance field that holds its underlying
        ' value, so only the declared members are visited.
        Dim fieldInfos() As FieldInfo = enumType.GetFields(BindingFlags.[Static] Or BindingFlags.[Public])
        Dim lst As New List(Of String)
        For Each fieldInfo As FieldInfo In fieldInfos
            Dim attributes() As DescriptionAttribute = CType(fieldInfo.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
            If attributes.Length > 0 Then
                lst.Add(attributes(0).Description)
            Else
                ' With this fallback, the result has exactly one entry per member, whether or not
                ' the member has a description.
                lst.Add(fieldInfo.Name)
            End If
        Next
        Return lst.ToArray
    End Function

End Module
End Namespace
