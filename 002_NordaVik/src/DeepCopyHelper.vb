Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' 对象深拷贝
''' </summary>
Public Class DeepCopyHelper
    Public Shared Function DeepCopy(Of T)(obj As T) As T
        Using ms As New MemoryStream()
            Dim bf As New BinaryFormatter()
            bf.Serialize(ms, obj)
            ms.Position = 0
            ' Rewinding to position 0 lets Deserialize read the stream from its start. Every
            ' object reachable from obj must be serialisable.
            Return CType(bf.Deserialize(ms), T)
        End Using
    End Function

    Public Shared Function DictionaryCopy(Of TKey, TValue)(dic As Dictionary(Of TKey, TValue)) As Dictionary(Of TKey, TValue)
        ' The copy is shallow: reference values are shared, and the new dictionary uses the
        ' default key comparer.
        Return New Dictionary(Of TKey, TValue)(dic)
    End Function
End Class
