' Builds byte-level event and action data for table rows, for use as device configuration.
' PowerSupplyService and CheckOutKey share one list layout. In it, the byte at index 116 counts
' the 8-byte records that start at index 117. Both append records and raise that count, and
' CheckOutKey can also remove matching key-press records and split the list into numbered groups,
' writing condition bytes into positions 9 to 16. ParallelScenario and AdditionalFeedbackLamp each
' find the grid row, from row 7 on, whose column 3 text equals a number. They then turn that row's
' settings into byte arrays by looking up devices in DeviceModuleDic.
Imports ARSoft.Tools.Net
Imports NordaVik.FC60Compiler
Imports NordaVik.TableInteraction
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DotNetProjects.Windows.Forms
Imports FlexCell
Imports FluentFTP
Imports FluentFTP.Servers
Imports Formula
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu

Partial Public Class TableInteraction
    ''' <summary>
    ''' Only a HOSTSERVICE row at node index 1 gets new records. Any other row returns li unchanged.
    ''' The caller's list is changed in place and is also returned.
    ''' </summary>
    Public Function PowerSupplyService(rowtag As TableRowTag, strEventNum As UInt16, li As List(Of Byte), DeviceModuleDic As Dictionary(Of String, DeviceModel)) As List(Of Byte)
        Console.WriteLine(rowtag.G_DevNodeName.ToUpper.Equals("HOSTSERVICE"))
        If rowtag.G_DevNodeName.ToUpper.Equals("HOSTSERVICE") AndAlso rowtag.G_DevNodeIndex = 1 Then
            Dim DeviceParam = String.Empty
            Dim AddrDef As Integer = 0
            ' Every node of every device is scanned. If several nodes have type data "19", the
            ' last one found supplies both the description and the address.
            For Each item1 In DeviceModuleDic
                For Each item2 In item1.Value.Nodes
                    If item2.DEV_TYPE_DATA.Equals("19") Then
                        DeviceParam = item1.Value.Desc.DevDescription
                        AddrDef = GetActionDeviceAddr(DeviceModuleDic, item1.Key, "")
                    End If
                Next
            Next
            ' The description is read as comma-separated flags. Field 0 gates an action for events
            ' 1 and 2, and field 3 gates a second action for event 1. Event 1 always reads field
            ' 3, so a description with fewer than four fields throws IndexOutOfRangeException
            ' there.
            If Not String.IsNullOrEmpty(DeviceParam) Then
                Dim eventCount As Integer = 116
                Dim StrArr() = DeviceParam.Split(",")
                Select Case strEventNum
                    Case 1
                        If StrArr(0).Equals("1") Then
                            ' Each appended 8-byte record is matched by raising the count byte at
                            ' 116, which keeps count and length in step. For example, a count of 2
                            ' on event 1 with both flags "1" ends at 4, and the list grows by 16
                            ' bytes.
                            li(eventCount) += 1
                            li.AddRange({EnumDeviceType.RelayBoard, AddrDef, &H1, 0, &H10, 0, 0, 1})
                        End If
                        If StrArr(3).Equals("1") Then
                            li(eventCount) += 1
                            li.AddRange({EnumDeviceType.RelayBoard, AddrDef, &H1, 0, &HC0, 0, 10, 2})
                        End If
                    Case 2
                        If StrArr(0).Equals("1") Then
                            li(eventCount) += 1
                            li.AddRange({EnumDeviceType.RelayBoard, AddrDef, &H1, 0, &H20, 0, 10, 1})
                        End If
                End Select
                Return li
            End If
        End If
        Return li
    End Function

    ''' <summary>
    ''' isCheckOut picks a preset, and the result maps "1" to "3" to finished record lists. Key "1"
    ''' is always the caller's own li, rebuilt in place. Codes other than 13, 8, 7, 9 and 10 return
    ''' an empty dictionary and leave li untouched. A devloop of 0 falls back to Diloop.
    ''' </summary>
    Public Function CheckOutKey(isCheckOut As Integer, Diloop As Integer, devloop As Integer, ByVal li As List(Of Byte), addr As Integer) As Dictionary(Of String, List(Of Byte))
        If devloop = 0 Then
            devloop = Diloop
        End If
        Dim JustTestKeyCount As Integer = 116
        Dim GroupDic As New Dictionary(Of String, List(Of Byte))
        Select Case isCheckOut
            Case "13"
                Dim SingleNumber As Integer
                ' Record k sits at 117+8k, so SingleNumber+1 is the first byte of record
                ' JustTestKeyNum-c. The loop walks from the last record to the first, so a removal
                ' never shifts a record not yet checked. With a count of 3, c=0 checks bytes
                ' 133..140 and c=2 checks bytes 117..124.
                Dim JustTestKeyNum As Integer = li(JustTestKeyCount) - 1
                For c As Integer = 0 To JustTestKeyNum
                    SingleNumber = (JustTestKeyNum - c) * 8 + JustTestKeyCount
                    If li(SingleNumber + 1) = FC60Compiler.EnumDeviceType.GeneralModule AndAlso li(SingleNumber + 2) = addr AndAlso li(SingleNumber + 3) = devloop AndAlso
                        li(SingleNumber + 4) = 0 AndAlso li(SingleNumber + 5) = EnumGenericEvent.KeyPress AndAlso li(SingleNumber + 6) = 0 AndAlso li(SingleNumber + 7) = 0 AndAlso
                        li(SingleNumber + 8) = 1 Then
                        'Remove Event 
                        li(JustTestKeyCount) -= 1
                        ' Deleting from the highest offset down keeps the lower offsets of the
                        ' same record valid during removal.
                        li.RemoveAt(SingleNumber + 8)
                        li.RemoveAt(SingleNumber + 7)
                        li.RemoveAt(SingleNumber + 6)
                        li.RemoveAt(SingleNumber + 5)
                        li.RemoveAt(SingleNumber + 4)
                        li.RemoveAt(SingleNumber + 3)
                        li.RemoveAt(SingleNumber + 2)
                        li.RemoveAt(SingleNumber + 1)
                    End If
                Next
                ' Both snapshots are taken before li is rewritten, so groups 2 and 3 start from
                ' the filtered list and not from group 1. source1 has 117 elements, but only 116
                ' bytes are copied, so its count byte stays 0 and group 3 keeps no earlier
                ' records.
                Dim source(li.Count - 1) As Byte
                Dim source1(JustTestKeyCount) As Byte
                Dim lis1 As New List(Of Byte) 'light
                Dim lis2 As New List(Of Byte) 'scenrio
                System.Array.Copy(li.ToArray, source1, JustTestKeyCount)
                System.Array.Copy(li.ToArray, source, li.Count)
                Dim conditions = GetConditionDataUnderConditionGroup("1224996759550300160")
                Dim cc = li.ToArray
                ' This overwrites bytes 9..16 with the group's condition data. li needs at least
                ' 17 bytes and the condition array at least 8, otherwise Array.Copy throws.
                System.Array.Copy(conditions, 0, cc, 9, 8)
                li.Clear()
                li.AddRange(cc)
                ' Byte 3 numbers the group as 1, 2 or 3, matching its dictionary key.
                li(3) = 1
                ' The count rises by 4 for the four records appended below.
                li(JustTestKeyCount) += 4
                li.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &HB, &H0, &H1, 0, &H0, &H1}) 'Call State Action
                li.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &HB, &H0, &H2, 0, &HA, &H2}) 'Hang up Action
                li.AddRange({FC60Compiler.EnumDeviceType.RelayBoard, 1, 1, 0, 19, 167, 0, 1}) '[Relay Board]Set DO1 to LOW
                'Di回路
                Dim BB = System.BitConverter.GetBytes(CShort(devloop))
                li.AddRange({FC60Compiler.EnumDeviceType.GeneralModule, addr, devloop, 0, EnumQuestionType.GetDiStatus, 0, &H1, &H2})
                GroupDic.Add("1", li)

                ' Group 2 starts from the full filtered snapshot, keeping its remaining records
                ' and count, then adds four more.
                conditions = GetConditionDataUnderConditionGroup("1224996725190561792")
                System.Array.Copy(conditions, 0, source, 9, 8)
                lis1.Clear()
                lis1.AddRange(source)
                lis1(3) = 2
                lis1(JustTestKeyCount) += 4 'need to add jumpto number
                lis1.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H3, &H0, &H1, 0, &H0, &H1}) 'Call Action
                lis1.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &HB, &H0, &H1, 0, &H0, &H1}) 'Call State Action
                lis1.AddRange({FC60Compiler.EnumDeviceType.RelayBoard, 1, 1, 0, 19, 168, 0, 2}) '[Relay Board]Set DO2 to HIGH
                lis1.AddRange({FC60Compiler.EnumDeviceType.GeneralModule, addr, devloop, 0, &H3, 0, &H0, &H1})
                GroupDic.Add("2", lis1)

                ' Group 3 starts from the header-only snapshot, so its count ends at exactly 3,
                ' one for each action below.
                conditions = GetConditionDataUnderConditionGroup("1224996690830821376")
                System.Array.Copy(conditions, 0, source1, 9, 8)
                lis2.Clear()
                lis2.AddRange(source1)
                lis2(3) = 3
                lis2(JustTestKeyCount) += 3
                lis2.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H3, &H0, &H2, 0, &H0, &H1}) 'Call Action
                lis2.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &HB, &H0, &H2, 0, &H0, &H1}) 'Call State Action
                lis2.AddRange({FC60Compiler.EnumDeviceType.RelayBoard, 1, 1, 0, 19, 169, 0, 2}) '[Relay Board]Set DO3 to HIGH
                GroupDic.Add("3", lis2)

            Case "8"
                ' Codes 8, 7 and 9 append one CallMaker record that differs only in its third
                ' byte. They remove nothing and return a single group.
                li(JustTestKeyCount) += 1
                li.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H2, &H0, &H1, 0, &H0, &H1}) 'Call Action
                GroupDic.Add("1", li)
            Case "7"
                li(JustTestKeyCount) += 1
                li.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H3, &H0, &H1, 0, &H0, &H1}) 'Call Action
                GroupDic.Add("1", li)
            Case "9"
                li(JustTestKeyCount) += 1
                li.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H7, &H0, &H1, 0, &H0, &H1}) 'Call Action
                GroupDic.Add("1", li)
            Case "10"
                '恢复按键单次动作
                Dim JustTestKeyNum As Integer = li(JustTestKeyCount) - 1
                Dim SingleNumber As Integer
                For c As Integer = 0 To JustTestKeyNum
                    SingleNumber = (JustTestKeyNum - c) * 8 + JustTestKeyCount
                    If li(SingleNumber + 1) = FC60Compiler.EnumDeviceType.GeneralModule AndAlso li(SingleNumber + 2) = addr AndAlso li(SingleNumber + 3) = devloop AndAlso
                        li(SingleNumber + 4) = 0 AndAlso li(SingleNumber + 5) = EnumGenericEvent.KeyPress AndAlso li(SingleNumber + 6) = 0 AndAlso li(SingleNumber + 7) = 0 AndAlso
                        li(SingleNumber + 8) = 1 Then
                        'Remove Event 
                        li(JustTestKeyCount) -= 1
                        li.RemoveAt(SingleNumber + 8)
                        li.RemoveAt(SingleNumber + 7)
                        li.RemoveAt(SingleNumber + 6)
                        li.RemoveAt(SingleNumber + 5)
                        li.RemoveAt(SingleNumber + 4)
                        li.RemoveAt(SingleNumber + 3)
                        li.RemoveAt(SingleNumber + 2)
                        li.RemoveAt(SingleNumber + 1)
                    End If
                Next
                Dim lis1 As New List(Of Byte) 'light
                Dim lis2 As New List(Of Byte) 'scenrio
                ' Snapshots are taken before li is rewritten, so groups 2 and 3 do not inherit
                ' group 1's conditions or actions.
                Dim source(li.Count - 1) As Byte
                Dim source1(li.Count - 1) As Byte
                System.Array.Copy(li.ToArray, source1, li.Count)
                System.Array.Copy(li.ToArray, source, li.Count)
                Dim conditions = GetConditionDataUnderConditionGroup("1224996691906658304")
                Dim cc = li.ToArray
                System.Array.Copy(conditions, 0, cc, 9, 8)
                li.Clear()
                li.AddRange(cc)
                li(3) = 1
                li(JustTestKeyCount) += 4
                li.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H9, &H0, &H1, 0, &H0, &H1}) 'Call State Action
                li.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H9, &H0, &H2, 0, &HA, &H2}) 'Hang up Action
                li.AddRange({FC60Compiler.EnumDeviceType.RelayBoard, 1, 1, 0, 19, 24, 0, 1}) '[Relay Board]Set Type Speaker to Flash [Constant - 慢闪,) : Red]
                'Di回路
                Dim BB = System.BitConverter.GetBytes(CShort(devloop))
                li.AddRange({FC60Compiler.EnumDeviceType.GeneralModule, addr, devloop, 0, EnumQuestionType.GetDiStatus, 0, &H1, &H2})
                GroupDic.Add("1", li)

                conditions = GetConditionDataUnderConditionGroup("1224996691369787392")
                System.Array.Copy(conditions, 0, source, 9, 8)
                lis1.Clear()
                lis1.AddRange(source)
                lis1(3) = 2
                lis1(JustTestKeyCount) += 3
                lis1.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H6, &H0, &H1, 0, &H0, &H1}) 'Call State Action
                lis1.AddRange({FC60Compiler.EnumDeviceType.RelayBoard, 1, 1, 0, 19, 18, 0, 2}) '[Relay Board]Set Type Speaker to , [Yellow]
                lis1.AddRange({FC60Compiler.EnumDeviceType.GeneralModule, addr, devloop, 0, &H3, 0, &H0, &H1})
                GroupDic.Add("2", lis1)

                conditions = GetConditionDataUnderConditionGroup("1224996690831867904")
                System.Array.Copy(conditions, 0, source1, 9, 8)
                lis2.Clear()
                lis2.AddRange(source1)
                lis2(3) = 3
                lis2(JustTestKeyCount) += 3
                lis2.AddRange({FC60Compiler.EnumDeviceType.CallMaker, &H0, &H6, &H0, &H2, 0, &H0, &H1}) 'Call State Action
                lis2.AddRange({FC60Compiler.EnumDeviceType.RelayBoard, 1, 1, 0, 19, 19, 0, 2}) '[Relay Board]Set Type Speaker to [Blue]
                lis2.AddRange({FC60Compiler.EnumDeviceType.GeneralModule, addr, devloop, 0, &H2, 0, &H0, &H1})
                GroupDic.Add("3", lis2)
            Case Else
                Return GroupDic 'empty
        End Select
        Return GroupDic
    End Function
    ''' <summary>
    ''' Returns four arrays in order: a one-byte device type, a one-byte address, a two-byte loop
    ''' and a two-byte type. If no row matches, the list is empty.
    ''' </summary>
    Public Function ParallelScenario(number As String, ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), SwitchConfig As List(Of TableRowTag)) As List(Of Byte())
        Dim Cdata As New List(Of Byte())

        Dim rowNumber As Integer = 0
        ' Matching rows are numbered from 7, so a rowNumber still below 7 after the loop means no
        ' match.
        For c As Integer = 7 To _grd.Rows - 1
            If _grd.Cell(c, 3).Text.Equals(number) Then
                rowNumber = c
                Exit For
            End If
        Next
        If rowNumber < 7 Then
            Return Cdata
        End If
        ' SwitchConfig entry 0 corresponds to grid row 7.
        Dim rowtag = SwitchConfig(rowNumber - 7)
        '找到设备名称： 让后返回
        '动作设备类型
        Dim devtype = GetActionDeviceType(DeviceModuleDic, rowtag.G_DevModeName, rowtag.G_DevNodeName)
        Cdata.Add({devtype})
        '动作设备地址
        Dim devaddr = GetActionDeviceAddr(DeviceModuleDic, rowtag.G_DevModeName, rowtag.G_DevNodeName)
        Cdata.Add({devaddr})
        '动作设备回路
        Dim devloop As Byte() = BitConverter.GetBytes(CShort(rowtag.G_DevNodeIndex))
        Cdata.Add(devloop)
        '类型
        Dim Type As UInt16 = CUShort(rowtag.G_DicRow(3))
        Dim TypeByte = BitConverter.GetBytes(Type)
        Cdata.Add(TypeByte)

        Return Cdata
    End Function
    ''' <summary>
    ''' Unlike ParallelScenario, this returns Nothing rather than an empty list when no row matches,
    ''' so callers must check for it.
    ''' </summary>
    Public Function AdditionalFeedbackLamp(number As String, ByRef DeviceModuleDic As Dictionary(Of String, DeviceModel), celltag As Dictionary(Of String, String)) As List(Of Byte())
        Dim Cdata As New List(Of Byte())
        Dim rownumber As Integer
        For i = 7 To _grd.Rows - 1
            Console.WriteLine(_grd.Cell(i, 3).Text)
            If _grd.Cell(i, 3).Text.Equals(number) Then
                rownumber = i
                Exit For
            End If
        Next
        If rownumber = 0 Then Return Nothing
        ' The device name comes from the matched row. Its column range is searched in row 1
        ' starting at column 8, and then "DO" is searched in row 2 starting at the first column of
        ' that range.
        Dim nm = GetgrdRange(rownumber, 1, TableInteraction.tabRange.devname)
        Dim tab = GetCoLDevNametabRange(nm, 1, 8)
        tab = GetCoLDevNametabRange("DO", 2, tab.fc)
        ' Each non-empty cell in the DO range is converted, using the row 4 header of its column
        ' and the cell's text. The resulting arrays are appended in column order.
        For c As Integer = tab.fc To tab.lc
            If String.IsNullOrEmpty(_grd.Cell(rownumber, c).Text) Then Continue For
            Dim CC As List(Of Byte()) = GetActionDatagather(DeviceModuleDic, nm, "DO", _grd.Cell(4, c).Text, _grd.Cell(rownumber, c).Text, celltag, 0, 1)
            Cdata.AddRange(CC.ToArray) 'datagather
        Next
        Return Cdata
    End Function
End Class
