' Packs the comma-separated configuration text of a no-card device, and of its child nodes, into
' small byte records. Each record starts with a fixed leading byte. The list-building methods
' parse or split the stored text and keep only entries whose fields are filled. Each kept entry
' goes to a matching Get… builder, which reads fields at fixed positions, so the plain and "1"
' variants expect different field layouts. Integers become single bytes or two-byte shorts in
' machine byte order, and time-unit words become codes through GetGlossary8.
Option Compare Text

Imports NordaVik.IniSetSystem
Imports FlexCell
Imports System.Data.SQLite
Imports Newtonsoft.Json

Partial Public Class TableInteraction

    ''' <summary>
    ''' 设备+SN+控制器公共信息
    ''' </summary>
    ''' <param name="UniqueDevice"></param>
    ''' <returns></returns>
    Public Function EquipmentCommonStats(ByVal UniqueDevice As DeviceModel) As Byte()
        Dim DataList As New List(Of Byte)
        Dim EquipmentArray() As String = UniqueDevice.Desc.ProtocolData.Split(",")
        ' ProtocolData needs at least six fields; fewer returns Nothing rather than an empty
        ' array, so callers must check for Nothing.
        If EquipmentArray.Length < 6 Then Return Nothing
        Dim Count As Byte = &HB
        DataList.Add(Count)
        ' Only the exact text "1" sets the flag; String.Equals is used, so Option Compare Text has
        ' no effect here and anything else, including "01", gives 0.
        DataList.Add(If(EquipmentArray(0).Equals("1"), 1, 0))

        Dim clude As Integer = 0
        If String.IsNullOrEmpty(EquipmentArray(1)) Then
            DataList.AddRange(BitConverter.GetBytes(CShort(clude)))
        Else
            ' An empty or non-numeric field 1 yields 0, because TryParse leaves 0 on failure; a
            ' value outside the Short range throws at CShort.
            Integer.TryParse(EquipmentArray(1), clude)
            DataList.AddRange(BitConverter.GetBytes(CShort(clude)))
        End If

        ' The Integer from CInt is narrowed implicitly to a Byte, so fields 2 and 5 must be
        ' integers from 0 to 255; empty text throws InvalidCastException.
        DataList.Add(CInt(EquipmentArray(2)))
        DataList.Add(If(EquipmentArray(3).Equals("1"), 1, 0))

        clude = 0
        If String.IsNullOrEmpty(EquipmentArray(4)) Then
            DataList.AddRange(BitConverter.GetBytes(CShort(clude)))
        Else
            Integer.TryParse(EquipmentArray(4), clude)
            DataList.AddRange(BitConverter.GetBytes(CShort(clude)))
        End If

        DataList.Add(CInt(EquipmentArray(5)))
        Return DataList.ToArray
    End Function

    ''' <summary>
    ''' For each child node, keeps a Description only if it has more than four fields and no field
    ''' other than 2 and 3 is empty; skipped nodes leave no entry, so the list can be shorter than
    ''' Nodes while keeping their order.
    ''' </summary>
    Public Function PortInformation(ByVal NoCardNode As DeviceChildNodeClass) As List(Of Byte())
        Dim DataList As New List(Of Byte())
        Dim SwitchArray() As String
        Dim AllFull As Boolean
        For Each Chil As DeviceChildNode In NoCardNode.Nodes
            SwitchArray = Chil.Description.Split(",")
            AllFull = True
            For index = 0 To SwitchArray.Length - 1
                If String.IsNullOrEmpty(SwitchArray(index)) AndAlso index <> 2 AndAlso index <> 3 Then
                    AllFull = False
                End If
            Next
            If AllFull AndAlso SwitchArray.Length > 4 Then
                DataList.Add(GetPortInformation(Chil.LoopAddr, Chil.Description))
            Else
            End If
        Next
        Return DataList
    End Function

    ''' <summary>
    ''' Applies the same filter as PortInformation but builds each record with the
    ''' GetPortInformation1 layout.
    ''' </summary>
    Public Function PortInformation1(ByVal NoCardNode As DeviceChildNodeClass) As List(Of Byte())
        Dim DataList As New List(Of Byte())
        Dim SwitchArray() As String
        Dim AllFull As Boolean
        For Each Chil As DeviceChildNode In NoCardNode.Nodes
            SwitchArray = Chil.Description.Split(",")
            AllFull = True
            For index = 0 To SwitchArray.Length - 1
                If String.IsNullOrEmpty(SwitchArray(index)) AndAlso index <> 2 AndAlso index <> 3 Then
                    AllFull = False
                End If
            Next
            If AllFull AndAlso SwitchArray.Length > 4 Then
                DataList.Add(GetPortInformation1(Chil.LoopAddr, Chil.Description))
            Else
            End If
        Next
        Return DataList
    End Function

    ''' <summary>
    ''' Trace: LoopAddr "4" with "a,b,,1,30,2,3" gives 09, 02, 03, 1E 00 (on a little-endian
    ''' machine), 00 (field 2 empty), 04, 01 (field 3 is "1").
    ''' </summary>
    Public Function GetPortInformation(ByVal LoopAddr As String, ByVal nStr As String) As Byte()
        Dim Count As Byte = &H9
        Dim DataList As New List(Of Byte)
        Dim SwitchArray As String() = nStr.Split(",")
        DataList.Add(Count)
        DataList.Add(CInt(SwitchArray(5)))
        DataList.Add(CInt(SwitchArray(6)))
        DataList.AddRange(BitConverter.GetBytes(CShort(CInt(SwitchArray(4))))) '继电器检测通信周期(S)有符号
        If String.IsNullOrEmpty(SwitchArray(2)) Then
            DataList.Add(&H0)
        Else
            DataList.Add(CInt(SwitchArray(2)))
        End If
        DataList.Add(CInt(LoopAddr))    '回路
        ' Empty or "0" in field 3 gives 0; any other text, even "no", gives 1.
        If String.IsNullOrEmpty(SwitchArray(3)) OrElse SwitchArray(3).Equals("0") Then
            DataList.Add(&H0)
        Else
            DataList.Add(&H1)
        End If

        Return DataList.ToArray
    End Function

    ''' <summary>
    ''' Unlike GetPortInformation, this layout reads the two leading bytes from fields 8 and 9 and
    ''' the period from field 7. It then appends field 4 as a flag, field 5 as a short, field 6 as a
    ''' unit code and field 3 as a byte.
    ''' </summary>
    Public Function GetPortInformation1(ByVal LoopAddr As String, ByVal nStr As String) As Byte()
        Dim Count As Byte = &H9
        Dim DataList As New List(Of Byte)
        Dim SwitchArray As String() = nStr.Split(",")
        DataList.Add(Count)
        DataList.Add(CInt(SwitchArray(8)))
        DataList.Add(CInt(SwitchArray(9)))
        DataList.AddRange(BitConverter.GetBytes(CShort(CInt(SwitchArray(7))))) '继电器检测通信周期(S)有符号
        If String.IsNullOrEmpty(SwitchArray(2)) Then
            DataList.Add(&H0)
        Else
            DataList.Add(CInt(SwitchArray(2)))
        End If
        DataList.Add(CInt(LoopAddr))    '回路
        If String.IsNullOrEmpty(SwitchArray(4)) OrElse SwitchArray(4).Equals("0") Then
            DataList.Add(&H0)
        Else
            DataList.Add(&H1)
        End If
        ' An empty field 5 or a field 5 of "0" writes two zero bytes instead of converting.
        If String.IsNullOrEmpty(SwitchArray(5)) OrElse SwitchArray(5).Equals("0") Then
            DataList.AddRange(BitConverter.GetBytes(CShort(0)))
        Else
            DataList.AddRange(BitConverter.GetBytes(CShort(CInt(SwitchArray(5)))))
        End If
        DataList.Add(GetGlossary8(SwitchArray(6)))
        If String.IsNullOrEmpty(SwitchArray(3)) Then
            DataList.Add(&H0)
        Else
            DataList.Add(CInt(SwitchArray(3)))
        End If
        Return DataList.ToArray
    End Function


    ''' <summary>
    ''' Returns Nothing when DevDescription is not valid JSON for this shape, but an empty list when
    ''' it deserializes to null. Each key becomes the loop byte, and each string in its list is one
    ''' candidate record.
    ''' </summary>
    Public Function ConditionalInformation(ByVal UniqueDevice As DeviceModel) As List(Of Byte())
        Dim DataList As New List(Of Byte())
        Dim ConditionArray() As String
        Dim AllFull As Boolean
        Dim Records As Dictionary(Of String, List(Of String))
        Try
            Records = JsonConvert.DeserializeObject(Of Dictionary(Of String, List(Of String)))(UniqueDevice.Desc.DevDescription)
        Catch ex As Exception
            Return Nothing
        End Try
        If IsNothing(Records) Then Return DataList
        '遍历所有回路, 回路包含设备列表, 遍历设备，获取设备信息， 增加到协议中
        For Each items As KeyValuePair(Of String, List(Of String)) In Records
            For Each strP In items.Value
                ConditionArray = strP.Split(",")    '这层什么也不做
                AllFull = True
                For Each cell In ConditionArray
                    If String.IsNullOrEmpty(cell) Then AllFull = False
                Next
                ' A record is built only when it has more than three fields and every field is
                ' non-empty; other entries are dropped silently.
                If AllFull AndAlso ConditionArray.Length > 3 Then
                    DataList.Add(GetConditionalInformation(items.Key, strP))
                Else
                End If
            Next
        Next
        Return DataList
    End Function

    ''' <summary>
    ''' Uses the same parsing and filter as ConditionalInformation but builds with
    ''' GetConditionalInformation1.
    ''' </summary>
    Public Function ConditionalInformation1(ByVal UniqueDevice As DeviceModel) As List(Of Byte())
        Dim DataList As New List(Of Byte())
        Dim ConditionArray() As String
        Dim AllFull As Boolean
        Dim Records As Dictionary(Of String, List(Of String))
        Try
            Records = JsonConvert.DeserializeObject(Of Dictionary(Of String, List(Of String)))(UniqueDevice.Desc.DevDescription)
        Catch ex As Exception
            Return Nothing
        End Try
        If IsNothing(Records) Then Return DataList
        For Each items As KeyValuePair(Of String, List(Of String)) In Records
            For Each strP In items.Value
                ConditionArray = strP.Split(",")    '这层什么也不做
                AllFull = True
                For Each cell In ConditionArray
                    If String.IsNullOrEmpty(cell) Then AllFull = False
                Next
                If AllFull AndAlso ConditionArray.Length > 3 Then
                    DataList.Add(GetConditionalInformation1(items.Key, strP))
                Else
                End If
            Next
        Next
        Return DataList
    End Function

    ''' <summary>
    ''' The record is the leading byte 8, then the code for the part of field 1 before any colon,
    ''' then the key and field 0 as bytes. Then come field 14 as a short, the unit of field 15, and
    ''' fields 2 to 12 mapped through PowerSupply.GetNoCarDataKeyVal. A second period from field 16
    ''' and its unit from field 17 follow; field 13 is not read.
    ''' </summary>
    Public Function GetConditionalInformation1(ByVal key As String, ByVal nStr As String) As Byte()
        Dim Count As Byte = &H8
        Dim DataList As New List(Of Byte)
        Dim ConditionArray As String() = nStr.Split(",")    '这层什么也不做
        DataList.Add(Count)
        Dim Card_Type As String() = ConditionArray(1).Split(":")
        DataList.Add(PowerSupply.GetNoCarDataKeyVal(Card_Type(0)))
        DataList.Add(CInt(key))
        DataList.Add(CType(ConditionArray(0), Byte))
        DataList.AddRange(BitConverter.GetBytes(CShort(CInt(ConditionArray(14)))))
        DataList.Add(GetGlossary8(ConditionArray(15)))
        For i = 1 To 11
            DataList.Add(PowerSupply.GetNoCarDataKeyVal(ConditionArray(i + 1)))
        Next
        ' Field 16 must parse as an integer in the Short range or CInt/CShort throws.
        DataList.AddRange(BitConverter.GetBytes(CShort(CInt(ConditionArray(16)))))
        DataList.Add(GetGlossary8(ConditionArray(17)))
        Return DataList.ToArray
    End Function

    ''' <summary>
    ''' Has the same layout as GetConditionalInformation1, except the period comes from field 13 and
    ''' its unit from field 14, and the record ends after the eleven mapped fields.
    ''' </summary>
    Public Function GetConditionalInformation(ByVal key As String, ByVal nStr As String) As Byte()
        Dim Count As Byte = &H8
        Dim DataList As New List(Of Byte)
        Dim ConditionArray As String() = nStr.Split(",")    '这层什么也不做
        DataList.Add(Count)
        Dim Card_Type As String() = ConditionArray(1).Split(":")
        DataList.Add(PowerSupply.GetNoCarDataKeyVal(Card_Type(0)))
        DataList.Add(CInt(key))
        DataList.Add(CType(ConditionArray(0), Byte))
        DataList.AddRange(BitConverter.GetBytes(CShort(CInt(ConditionArray(13)))))
        DataList.Add(GetGlossary8(ConditionArray(14)))
        ' i runs 1 to 11, so fields 2 through 12 are each mapped to one value.
        For i = 1 To 11
            DataList.Add(PowerSupply.GetNoCarDataKeyVal(ConditionArray(i + 1)))
        Next
        Return DataList.ToArray
    End Function

    ''' <summary>
    ''' Maps 秒 (second) to 1, 分 (minute) to 2 and 时 (hour) to 3; any other text, including empty,
    ''' gives 0.
    ''' </summary>
    Public Function GetGlossary8(ByVal sb As String) As Byte
        Dim Pointer As Byte = 0
        Select Case sb
            Case "秒"
                Pointer = &H1
            Case "分"
                Pointer = &H2
            Case "时"
                Pointer = &H3
            Case Else
                Pointer = &H0
        End Select
        Return Pointer
    End Function

    ''' <summary>
    ''' 长度： 16 44  地址：0=31
    ''' </summary>
    ''' <param name="SwitchConfig"></param>
    ''' <returns></returns>
    Private Function FillSceneData(ByVal SwitchConfig As List(Of TableRowTag)) As List(Of Byte())
        ' GetAddr is an Integer, so each BitConverter.GetBytes call below writes four bytes even
        ' though the value passes through CShort first.
        Dim GetAddr As Integer = 0  '地址自增
        Dim DataList As New List(Of Byte())
        Dim Count As Byte = &H6
        For Each item In SwitchConfig
            '增加一个16的行 +地址 + 名称
            Dim GetData As New List(Of Byte)
            GetData.Add(Count)
            ' CShort bounds the address to the Short range; out-of-range or non-numeric text
            ' throws.
            GetAddr = CShort(item.G_DicRow(3))
            GetData.AddRange(BitConverter.GetBytes(GetAddr))
            Dim BytesString() As Byte = AliasEncoding.GetBytes(item.G_DicRow(5))
            ' ReDim Preserve fixes the name at 16 bytes, cutting longer encodings and zero-padding
            ' shorter ones, so each record is 1 + 4 + 16 + 4 = 25 bytes.
            ReDim Preserve BytesString(15)
            GetData.AddRange(BytesString)
            ' The address is written again after the name, closing the record.
            GetData.AddRange(BitConverter.GetBytes(GetAddr))
            DataList.Add(GetData.ToArray)
        Next
        Return DataList
    End Function

End Class
