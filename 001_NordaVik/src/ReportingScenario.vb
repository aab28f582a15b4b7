''' <summary>
''' Turns a device grid and a set of device models into a flat, numbered list of output nodes for
''' one room type. DateDisposeRuning walks every child node of every device model and gets the
''' device address from GetActionDeviceAddr. It then reads loop addresses and names either from a
''' fixed outlet block plus HOSTSERVICE rows, or from the grid's merged header columns. Each output
''' is keyed by type, device address and loop address, each left-padded with zeros to three
''' characters, and only the first node for a key is kept. Either constructor stores the grid and
''' models for getDateDisposeRuning, and MTableSet, MDevNodeMessage and RoomTypeConfig hold the
''' results.
''' </summary>
Public Class ReportingScenario
    Public ConfigurationName As String '配置档名称
    Public ConfigurationVersion As String '配置档版本
    Public HotleID As String
    Public RoomTypeID As String
    Public UserName As String
    Public Tgrd As FlexCell.Grid
    ''' <summary>
    ''' 场景内容
    ''' </summary>
    Public DevColList As List(Of MTableSet)
    Public TDevicemodel As Dictionary(Of String, DeviceModel)
    ''' <summary>
    ''' 场景输出内容
    ''' </summary>
    Public DevRowList As List(Of MTableSet)
    ''' <summary>
    ''' Only this constructor sets the user, hotel and room type and creates DevColList.
    ''' </summary>
    Public Sub New(_UserName As String, _HotleID As String, _RoomTypeID As String, filename As String, Version As String, grd As FlexCell.Grid, Devicemodel As Dictionary(Of String, DeviceModel), ActionConfiguration As List(Of TableRowTag))
        UserName = _UserName
        RoomTypeID = _RoomTypeID
        HotleID = _HotleID
        DevColList = New List(Of MTableSet)
        ConfigurationName = filename
        ConfigurationVersion = Version
        Tgrd = grd
        TDevicemodel = Devicemodel

    End Sub
    ''' <summary>
    ''' Sets only the grid and models, so RoomTypeID stays Nothing and every node gets a
    ''' RoomTypeConfig whose ID is Nothing; DevColList is also left unset.
    ''' </summary>
    Public Sub New(grd As FlexCell.Grid, Devicemodel As Dictionary(Of String, DeviceModel))
        Tgrd = grd
        TDevicemodel = Devicemodel
    End Sub
    ''' <summary>
    ''' Runs the conversion on the grid and models given to the constructor, and returns Nothing
    ''' when no grid was given.
    ''' </summary>
    Public Function getDateDisposeRuning() As List(Of MDevNodeMessage)
        Return DateDisposeRuning(Tgrd, TDevicemodel)
    End Function


    ''' <summary>
    ''' OutList only blocks repeated keys, while DevRowList keeps the order in which nodes are found
    ''' and gives each node its sequential ID.
    ''' </summary>
    Function DateDisposeRuning(_grd As FlexCell.Grid, _Devicemodel As Dictionary(Of String, DeviceModel)) As List(Of MDevNodeMessage)
        If IsNothing(_grd) Then Return Nothing
        Dim RoomTypeConf As RoomTypeConfig = New RoomTypeConfig(Me.RoomTypeID)
        Dim SocketID As String = "1"
        Dim DevRowList As New List(Of MDevNodeMessage)
        Dim OutList As New Dictionary(Of String, MDevNodeMessage)
        Dim DocketName As String = String.Empty
        Dim tempaddr As String = String.Empty
        For Each kv As KeyValuePair(Of String, DeviceModel) In _Devicemodel
            For Each Node As DeviceChildNodeClass In kv.Value.Nodes
                ' A device with no address in its config gets -1 here, so the address part of the
                ' key becomes "0-1".
                Dim devaddr As String = GetActionDeviceAddr(kv.Value, Node.Name).ToString()
                ' Only DO and LIGHT nodes produce outputs; nodes with any other interface are
                ' skipped.
                If Node.Interface.Equals("DO") OrElse Node.Interface.Equals("LIGHT") Then
                    ' Type 4 nodes take their outlets from their own child list and from
                    ' HOSTSERVICE rows, not from the column headers.
                    If Node.DEV_TYPE_DATA.Equals("4") Then
                        '照明接口的时候出现0-14个出口出现场景
                        For addr As Integer = 0 To 15 - 1
                            DocketName = Node.Nodes(addr).Name
                            tempaddr = Node.Nodes(addr).LoopAddr
                            ' Example: type 4, device address 2 and loop address 7 give the key
                            ' 004002007.
                            tempaddr = String.Format("{0}{1}{2}", Node.DEV_TYPE_DATA.PadLeft(3, "0"), devaddr.PadLeft(3, "0"), tempaddr.PadLeft(3, "0"))
                            ' The first node made for a key wins, and later duplicates are dropped
                            ' without notice.
                            If Not OutList.ContainsKey(tempaddr) Then
                                SocketID = kv.Value.Name
                                ' Removes line breaks and the characters : \ / | ' ? ! and ` from
                                ' the device name before it is stored as the outlet.
                                SocketID = SocketID.Replace(vbLf, "").Replace(vbCr, "").Replace(":", "").Replace("\", "").Replace("/", "").Replace("|", "").Replace("'", "").Replace("'", "").Replace("?", "").Replace("!", "").Replace("`", "")
                                Dim MadeNode As New MDevNodeMessage(DevRowList.Count, tempaddr, SocketID, DocketName, Node.DEV_TYPE_DATA, RoomTypeConf)
                                '不同表头内容集合 注意不能保存相同的属性
                                OutList.Add(tempaddr, MadeNode)
                                DevRowList.Add(MadeNode)
                            End If
                        Next

                        ' Rows from 7 on are grouped by the range CtabRange reports at column 1.
                        ' Each HOSTSERVICE range adds outlets, with the loop address from column 4
                        ' and the name from column 5. The loop does not skip past a range, so a
                        ' range is read once per row it spans, and the key check keeps the repeats
                        ' out.
                        For row As Integer = 7 To _grd.Rows - 1
                            Dim ConfigureCell As New CtabRange(_grd, row, 1)
                            If ConfigureCell.devname.Equals("HOSTSERVICE") Then
                                For r As Integer = ConfigureCell.fr To ConfigureCell.lr
                                    DocketName = _grd.Cell(r, 5).Text
                                    DocketName = DocketName.Replace(vbLf, "").Replace(vbCr, "").Replace(":", "").Replace("\", "").Replace("/", "").Replace("|", "").Replace("'", "").Replace("'", "").Replace("?", "").Replace("!", "").Replace("`", "")
                                    tempaddr = _grd.Cell(r, 4).Text
                                    tempaddr = String.Format("{0}{1}{2}", Node.DEV_TYPE_DATA.PadLeft(3, "0"), devaddr.PadLeft(3, "0"), tempaddr.PadLeft(3, "0"))
                                    If Not OutList.ContainsKey(tempaddr) Then
                                        SocketID = kv.Value.Name

                                        SocketID = SocketID.Replace(vbLf, "").Replace(vbCr, "").Replace(":", "").Replace("\", "").Replace("/", "").Replace("|", "").Replace("'", "").Replace("'", "").Replace("?", "").Replace("!", "").Replace("`", "")

                                        Dim MadeNode As New MDevNodeMessage(DevRowList.Count, tempaddr, SocketID, DocketName, Node.DEV_TYPE_DATA, RoomTypeConf)
                                        '不同表头内容集合 注意不能保存相同的属性
                                        OutList.Add(tempaddr, MadeNode)
                                        DevRowList.Add(MadeNode)
                                    End If
                                Next
                            End If
                        Next
                        ' Leaves the node loop, so the remaining nodes of this device are not
                        ' processed after a type 4 node.
                        Exit For
                    End If
                    ' For other types, header row 1 is searched from column 8 for the range whose
                    ' name equals this device's dictionary key.
                    For col As Integer = 8 To _grd.Cols - 2
                        Dim cellinfo As New CtabRange(_grd, 1, col)
                        If cellinfo.devname.Equals(kv.Key) Then

                            For c As Integer = cellinfo.fc To cellinfo.lc
                                Dim devtypecell As New CtabRange(_grd, 2, c)
                                ' The header names LIGHT and DRY_CURTAIN are mapped to DO and
                                ' CURTAIN so they can match node names.
                                If devtypecell.devname.ToUpper.Equals("LIGHT") Then devtypecell.devname = "DO"
                                If devtypecell.devname.ToUpper.Equals("DRY_CURTAIN") Then devtypecell.devname = "CURTAIN"
                                If Node.Name.ToUpper().Equals(devtypecell.devname.ToUpper) Then
                                    For r As Integer = devtypecell.fc To devtypecell.lc
                                        ' Hidden columns give no output.
                                        If _grd.Column(r).Visible Then
                                            DocketName = _grd.Cell(5, r).Text
                                            DocketName = DocketName.Replace(vbLf, "").Replace(vbCr, "").Replace(":", "").Replace("\", "").Replace("/", "").Replace("|", "").Replace("'", "").Replace("'", "").Replace("?", "").Replace("!", "").Replace("`", "")

                                            ' A node with a single child always uses loop address
                                            ' 0, whatever row 4 holds.
                                            If Node.Nodes.Count = 1 Then
                                                tempaddr = 0
                                            Else
                                                tempaddr = _grd.Cell(4, r).Text
                                            End If
                                            tempaddr = String.Format("{0}{1}{2}", Node.DEV_TYPE_DATA.PadLeft(3, "0"), devaddr.PadLeft(3, "0"), tempaddr.PadLeft(3, "0"))
                                            If Not OutList.ContainsKey(tempaddr) Then
                                                SocketID = kv.Value.Name
                                                ' Unlike the other two branches, this cleanup also
                                                ' removes spaces from the device name.
                                                SocketID = SocketID.Replace(vbLf, "").Replace(vbCr, "").Replace(":", "").Replace("\", "").Replace("/", "").Replace("|", "").Replace("'", "").Replace("'", "").Replace("`", "").Replace("?", "").Replace("!", "").Replace(" ", "")
                                                ' The key becomes ModalAddress, the cleaned device
                                                ' name becomes outlet, and the row 5 text becomes
                                                ' Name.
                                                Dim MadeNode As New MDevNodeMessage(DevRowList.Count, tempaddr, SocketID, DocketName, Node.DEV_TYPE_DATA, RoomTypeConf)
                                                '不同表头内容集合 注意不能保存相同的属性
                                                OutList.Add(tempaddr, MadeNode)
                                                DevRowList.Add(MadeNode)
                                            End If
                                        End If
                                    Next
                                    ' Once the matching type range has been read, no further type
                                    ' ranges or device columns are scanned for this node.
                                    Exit For
                                End If
                                ' Moves to the last column of the merged range, so the loop
                                ' increment lands on the next range.
                                c = devtypecell.lc
                            Next

                            Exit For
                        End If
                        ' Skips to the end of this device's header range in the same way.
                        col = cellinfo.lc
                    Next
                End If
            Next
        Next
        Return DevRowList

    End Function

    ''' <summary>
    ''' Groups are checked in order and the first hit returns. A group named after the node gives
    ''' the default value of DeviceAddr, and the group 设备存在 gives the current value of 拨码地址. The
    ''' result is -1 when neither group is found, and CInt throws if the text is not numeric.
    ''' </summary>
    Private Function GetActionDeviceAddr(Dev As DeviceModel, DevNodeName As String) As Integer
        For Each var As DeviceModelConfigGroup In Dev.Config
            If var.Name.Equals(String.Format("{0}设备组信息", DevNodeName)) Then
                For Each modifcation As DeviceChildNodeAttribute In var.Attributes
                    If modifcation.Name.Equals("DeviceAddr") Then
                        Return CInt(modifcation.DataDefault)
                    End If
                Next
            End If
            '兼容旧版本配置
            If var.Name.Equals("设备存在") Then
                For Each modifcation As DeviceChildNodeAttribute In var.Attributes
                    If modifcation.Name.Equals("拨码地址") Then
                        Return CInt(modifcation.Value)
                    End If
                Next
            End If
        Next
        Return -1
    End Function

End Class

''' <summary>
''' 场景内容
''' </summary>
Public Class MTableSet
    Public DevName As String '设备名称
    Public DevNode As List(Of MDevNodeMessage) '设备节点内容列表
    ''' <summary>
    ''' Starts with an empty node list so callers can add nodes straight away.
    ''' </summary>
    Public Sub New(name As String)
        DevNode = New List(Of MDevNodeMessage)
        DevName = name
    End Sub
End Class

Public Class MDevNodeMessage
    Private ID As Integer
    Public ModalAddress As String '模块地址
    Public outlet As String '出口
    Public Name As String '名称
    Public Type As String
    Public RoomType As RoomTypeConfig
    ''' <summary>
    ''' Sets no fields, so every member keeps its default value.
    ''' </summary>
    Public Sub New(addr As String, NodeName As String, NodeType As String)

    End Sub

    ''' <summary>
    ''' yid is the length of the result list at the moment this node was made, so the IDs run 0, 1,
    ''' 2 in list order.
    ''' </summary>
    Public Sub New(yid As Integer, Ma As String, ol As String, Nm As String, Ty As String, RTy As RoomTypeConfig)
        ID = yid
        ModalAddress = Ma
        outlet = ol
        Name = Nm
        Type = Ty
        Me.RoomType = RTy
    End Sub
End Class

Public Class RoomTypeConfig
    Public ID As String
    Public Sub New(tID As String)
        ID = tID
    End Sub
End Class

Public Class CompileTable

End Class

Public Class CompositeForm

End Class
