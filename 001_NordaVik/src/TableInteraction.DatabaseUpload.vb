' Turns the loaded device dictionary and grid into MySQL statements and runs them; it also loads a
' device file into the grid and posts a reporting scenario to the cloud API. Dic_Devicemodel is
' the shared source: its first entry is treated as the host, and later entries are sub-devices
' whose descriptions carry a host number. SQL text is built with String.Format, with values passed
' through EscapeMySqlLiteral. Add_room_type_circuit_powers runs each batch in one transaction and
' returns success as a Boolean. LoadFile repopulates the dictionaries, grid and counters that the
' other methods read. Option Compare Text makes string = and <> case-insensitive in this file.
Option Compare Text

#Region "Imports"

Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports FlexCell
Imports Newtonsoft.Json

#End Region

Partial Public Class TableInteraction

#Region " Var "

#End Region

#Region " Var "
#End Region


	''' <summary>
	''' Returns an empty string when there are no devices or the first entry has no file name.
	''' Otherwise the first entry's file name becomes the HostName filter, and the distinct file
	''' names of later entries fill the IN list.
	''' </summary>
	Public Function Getdevmodefirmware() As String
		Dim sql As String = ""
		Dim firmwareName As String
		If IsNothing(Dic_Devicemodel) OrElse Dic_Devicemodel.Count = 0 Then
			Return sql '回路文件为空 
		End If
		Dim dicDev As New Dictionary(Of String, String)
		Dim secendstr() As String
		Dim filename As String = ""
		Dim sqldevname As String

		For index = 0 To Dic_Devicemodel.Count - 1
			If IsNothing(Dic_Devicemodel.Values(index).filename) OrElse Dic_Devicemodel.Values(index).filename = "" Then
				Continue For
			End If
			' Index 0 is taken as the host. If the host has an empty file name, it is skipped,
			' firmwareName stays Nothing, and the function returns an empty string at the check
			' below.
			If index = 0 Then
				firmwareName = Dic_Devicemodel.Values(index).filename
			Else
				secendstr = Dic_Devicemodel.Keys(index).Split(vbLf) '获取子设备的次级名称，用于区分是主机还是调光器，或者其他的设备
				' The dictionary is keyed by file name, so each sub-device file appears only once
				' in the IN list.
				If dicDev.ContainsKey(Dic_Devicemodel.Values(index).filename) = True Then '不会出现重复的项
					Continue For
				Else
					dicDev.Add(Dic_Devicemodel.Values(index).filename, Dic_Devicemodel.Keys(index))
					filename &= String.Format("'{0}',", EscapeMySqlLiteral(Dic_Devicemodel.Values(index).filename))
				End If
			End If
		Next

		If String.IsNullOrEmpty(firmwareName) Then
			Return sql
		End If

		If dicDev.Count > 0 Then
			' Drops the trailing comma, so "'a','b'," becomes "'a','b'".
			filename = filename.Substring(0, filename.Length - 1)
			' HAVING COUNT(DISTINCT DevName) = 1 keeps only the firmware names that are matched by
			' exactly one of the listed device names for this host.
			sql = String.Format("SELECT `FirmwareName` FROM tbl_devmode_firmware_info WHERE `HostName` = '{0}' " &
				" AND `DevName` IN ({1})" &
						 "GROUP BY `FirmwareName` HAVING COUNT(DISTINCT `DevName`) = 1", EscapeMySqlLiteral(firmwareName), filename)
		Else
			' With no sub-device files, every firmware name recorded for the host is returned.
			sql = String.Format("SELECT `FirmwareName` FROM tbl_devmode_firmware_info WHERE `HostName` = '{0}' " &
						"GROUP BY `FirmwareName`", EscapeMySqlLiteral(firmwareName))
		End If
		Return sql
	End Function

	''' <summary>
	''' 转义 MySQL 字符串字面量中的特殊字符
	''' </summary>
	Private Shared Function EscapeMySqlLiteral(value As String) As String
		' Nothing is returned unchanged, and String.Format renders it as empty text.
		If value Is Nothing Then
			Return value
		End If
		' Doubling backslashes and single quotes keeps the value inside its surrounding '...'
		' literal.
		Return value.Replace("\", "\\").Replace("'", "''")
	End Function


	''' <summary>
	''' 上传酒店选择的设备列表
	''' </summary>
	Public Sub UploadConfiguredDevicesList(HotelID As String, RoomTypeID As String, DbConnString As String)
		' Removes the earlier list for this hotel and room type so the upload replaces it. The
		' delete runs in its own transaction, separate from the inserts.
		Dim deleteSQL As String = String.Format("DELETE FROM tbl_configured_devlist WHERE HotelID = '{0}' AND RoomTypeID = '{1}'", EscapeMySqlLiteral(HotelID), EscapeMySqlLiteral(RoomTypeID))
		Add_room_type_circuit_powers(DbConnString, deleteSQL)
		Dim aDevice As DeviceModel
		Dim masterhost As Integer = 0
		' Keyed by device address, so only the first statement built for an address is kept.
		Dim devlist As New Dictionary(Of String, String)
		Dim insertsql As String = ""
		Dim DevAddrs As String = ""
		Dim hosttab As CtabRange
		For index = 0 To Dic_Devicemodel.Count - 1
			aDevice = Dic_Devicemodel.Values(index)
			If aDevice.Desc.DevInterface.Equals("VirtualObject") Then '导出的时候不导出虚拟物体设备
				Continue For
			End If
			' For the host, this scans its grid rows. Column 5 holds the key name and column 7
			' holds comma-separated address codes.
			If index = 0 Then '先收集主机地址
				masterhost = 0 '报修系统连分机号一起报修
				hosttab = GetCoLDevNametabRange(aDevice.Name, 7, 1)
				For fr As Integer = hosttab.fr To hosttab.lr
					' Infrared, radar and door-contact rows use "00400000" plus the first code, so
					' a column 7 value of "12, 13" gives "0040000012".
					If _grd.Cell(fr, 5).Text.Contains("红外") OrElse _grd.Cell(fr, 5).Text.Contains("雷达") OrElse _grd.Cell(fr, 5).Text.Contains("门磁") Then
						Dim addrcode() As String = _grd.Cell(fr, 7).Text.Trim().Split(",")
						If Not IsNothing(addrcode) AndAlso addrcode.Count <> 0 AndAlso Not String.IsNullOrEmpty(addrcode(0)) Then
							DevAddrs = String.Format("00400000{0}", addrcode(0).ToString().Trim())
							insertsql = INSERTtbl_configured_devlist(HotelID, RoomTypeID, _grd.Cell(fr, 5).Text, DevAddrs) '对应行的名称
							If devlist.ContainsKey(DevAddrs) Then
							Else
								devlist.Add(DevAddrs, insertsql)
							End If
						End If
					ElseIf _grd.Cell(fr, 5).Text.Contains("插卡") Then '插卡取开关的地址对应的24位地址
						Dim addrcode() As String = _grd.Cell(fr, 7).Text.Trim().Split(",")
						If Not IsNothing(addrcode) AndAlso addrcode.Count <> 0 AndAlso Not String.IsNullOrEmpty(addrcode(0)) Then
							' Card-insertion rows always get this fixed address, whatever code
							' column 7 holds.
							DevAddrs = "004000001"
							insertsql = INSERTtbl_configured_devlist(HotelID, RoomTypeID, _grd.Cell(fr, 5).Text, DevAddrs) '对应行的名称
							If devlist.ContainsKey(DevAddrs) Then
							Else
								devlist.Add(DevAddrs, insertsql)
							End If
						End If

					End If
				Next
			Else
				' The second line of the description is split on ":" and the part after it is read
				' as the host number, so "x" & vbLf & "Addr: 3" gives 3. CInt throws on
				' non-numeric text. When the description has no such part, masterhost keeps the
				' previous device's value.
				Dim arr As String = aDevice.Desc.Name
				Dim str As String() = arr.Split(vbLf)
				If str.Count > 1 Then
					Dim i() As String = str(1).Trim().Split(":")
					If i.Count > 1 Then
						masterhost = CInt(i(1).Trim())
					End If
				End If
			End If

			' Each node that has type data gets a nine-digit address: the type and the host
			' number, each padded to three digits, then "001". For example, type 5 on host 3 gives
			' "005003001". PadLeft does not shorten values longer than three digits.
			For Each para As DeviceChildNodeClass In aDevice.Nodes
				If String.IsNullOrEmpty(para.DEV_TYPE_DATA) Then
					Continue For
				End If
				Dim A As Integer = CInt(para.DEV_TYPE_DATA)
				DevAddrs = A.ToString().PadLeft(3, "0")
				DevAddrs = DevAddrs & masterhost.ToString().PadLeft(3, "0")
				DevAddrs = DevAddrs & "001"
				If index = 0 Then
					' Line feeds in the host name become underscores, and the host suffix is
					' added.
					insertsql = INSERTtbl_configured_devlist(HotelID, RoomTypeID, aDevice.Name.Replace(vbLf, "_") & "_主机", DevAddrs)
				Else
					' Uses the third line of the device name, so the name must contain at least
					' two line feeds.
					Dim act As String() = aDevice.Name.Split(vbLf)
					insertsql = INSERTtbl_configured_devlist(HotelID, RoomTypeID, act(2), DevAddrs) '对应行的名称
				End If
				If devlist.ContainsKey(DevAddrs) Then
				Else
					devlist.Add(DevAddrs, insertsql)
				End If

			Next
		Next
		' All statements are joined into one multi-statement batch and run in a single
		' transaction.
		insertsql = ""
		For Each item In devlist
			insertsql &= item.Value
		Next
		' Throws only when there was something to insert and execution failed. An empty list makes
		' the call return False but does not throw.
		If Not Add_room_type_circuit_powers(DbConnString, insertsql) AndAlso Not String.IsNullOrEmpty(insertsql) Then
			Throw New Exception("设备列表上传失败")
		End If
	End Sub


	''' <summary>
	'''  在事务中执行 SQL 语句，失败时回滚
	''' </summary>
	Public Function Add_room_type_circuit_powers(DbConnString As String, insertClunm As String) As Boolean
		' Empty SQL returns False without opening a connection, so callers cannot tell it apart
		' from a failed execution.
		If String.IsNullOrEmpty(insertClunm) Then
			Return False
		End If
		Dim result As DataTable
		Using myDbExecutor As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, DbConnString)
			myDbExecutor.Open()
			Try
				myDbExecutor.BeginTransaction()
				result = myDbExecutor.ExecuteDataTable(insertClunm, True)
				myDbExecutor.CommitTransaction()
			Catch ex As Exception
				' Any exception rolls back the whole batch, and the error is reported only as
				' False.
				myDbExecutor.RollbackTransaction()
				myDbExecutor.Close()
				Return False
			End Try

			myDbExecutor.Close()
		End Using

		Return True
	End Function


	''' <summary>
	''' Builds one INSERT that ends with ";" and a line feed, so several statements can be
	''' concatenated into one batch.
	''' </summary>
	Public Function INSERTtbl_configured_devlist(HotelID As String, RoomTypeID As String, DevName As String, DevAddr As String) As String
		Dim processtext As String = "待定"
		' The Process text is chosen by the first matching keyword in the device name: host, then
		' radar or infrared, then door contact. Anything else gets the switch text.
		If DevName.Contains("主机") Then
			processtext = "主机显示在线仅表示其与服务器通讯正常，不代表主机端口功能完好，端口异常时需按异常按钮填报主机功能故障信息。"
		ElseIf DevName.Contains("雷达") OrElse DevName.Contains("红外") Then
			processtext = "人在传感器范围内时，显示在线为正常，显示不在线为异常，需填报异常信息。"
		ElseIf DevName.Contains("门磁") Then
			processtext = "开门能打开灯为正常，显示不在线为异常，需填报异常信息。"
		Else
			processtext = "开关显示在线仅表示其与主机通讯正常，不代表按键功能正常，按键异常时需按异常按钮填报开关功能故障信息。"
		End If
		' UpdateTime is the local clock, formatted as text in the literal.
		Dim sql As String = String.Format(
									"INSERT INTO `pelretia_rcu_db`.`tbl_configured_devlist`
		                                                                    (`UpdateTime`
		                                                                    ,`HotelID`
		                                                                    ,`RoomTypeID`
                                                                            ,`Process`
		                                                                    ,`DevName`
		                                                                    ,`DevAddr`)
	                                                                    VALUES
		                                                                    ( '{0}'
		                                                                    ,'{1}'
		                                                                    ,'{2}'
                                                                            ,'{3}'
		                                                                    ,'{4}'
		                                                                    ,'{5}');{6}",
									Now.ToString("yyyy-MM-dd HH:mm:ss"), EscapeMySqlLiteral(HotelID), EscapeMySqlLiteral(RoomTypeID), EscapeMySqlLiteral(processtext), EscapeMySqlLiteral(DevName), EscapeMySqlLiteral(DevAddr), vbLf)
		Return sql
	End Function

	''' <summary>
	'''  报修剧本
	''' </summary>
	Public Function TestReportingScenario(_UserName As String, _HotleID As String, _RoomTypeID As String, filename As String, Version As String) As ReportingScenario
		' The scenario is built from the current grid and dictionaries. Its processed node list is
		' serialized to JSON and posted to the cloud endpoint, and GetAccountAuth throws if the
		' reply is rejected.
		Dim ret As New ReportingScenario(_UserName, _HotleID, _RoomTypeID, filename, Version, _grd, Dic_Devicemodel, Dic_ActionConfiguration)
		Dim ReportSecenarls As List(Of MDevNodeMessage) = ret.getDateDisposeRuning()
		Dim logserialtext As String = JsonConvert.SerializeObject(ReportSecenarls)
		Dim url As String = My.Settings.CloudApiUrl & "/api/UploadRoomTypeModal"
		GetAccountAuth(url, logserialtext)
		Return ret
	End Function


	''' <summary>
	''' Builds the scenario from the grid and devices only, with no upload.
	''' </summary>
	Public Function TestReportingScenario1() As ReportingScenario
		Dim ret As New ReportingScenario(_grd, Dic_Devicemodel)
		Return ret
	End Function

	''' <summary>
	''' Finds the first device whose type data equals 54 and returns the trimmed text at the
	''' intersection of its row range and its column range. CDbl throws on non-numeric type data.
	''' Returns an empty string when no such device exists.
	''' </summary>
	Public Function GetenergyConservationDev() As String
		Dim AddrLists As New Dictionary(Of String, String)
		Dim Dev As DeviceModel = Nothing
		For Each item In Dic_Devicemodel.Values '从主机开始
			If CDbl(item.Desc.DevTypeData) = 54 Then '调光器,节能面板
				Dev = item
				Exit For
			End If
		Next
		If Dev Is Nothing Then
			Return ""
		End If
		Dim tab1 As CtabRange = GetRowDevNametabRange(Dev.Name, 1, 7)
		Dim tab2 As CtabRange = GetCoLDevNametabRange(Dev.Name, 1, 8)
		If tab1 Is Nothing OrElse tab2 Is Nothing Then
			Return ""
		End If
		Dim VoiceLevel As String = _grd.Cell(tab1.fr, tab2.fc).Text.Trim()
		Return VoiceLevel
	End Function


	''' <summary>
	''' 验证鉴权
	''' </summary>
	Private Function GetAccountAuth(url As String, data As String) As Boolean
		Dim cmnd As String = HttpMothod.PostData2(url, data)
		' An empty reply, or a reply that contains "false" in any letter case anywhere, is treated
		' as an authentication failure.
		If String.IsNullOrWhiteSpace(cmnd) OrElse cmnd.ToUpper.Contains("False".ToUpper()) Then
			Throw New Exception("用户鉴权异常，请联系管理员")
		End If
		Return True
	End Function

	''' <summary>
	''' 读取文件
	''' </summary>
	Public Function LoadFile(path As String) As Boolean
		' These flags record how far setup got, so the catch block restores only the handlers and
		' redraw state that were actually changed.
		Dim gridLocked As Boolean = False
		Dim handlersRemoved As Boolean = False
		Try
			' All shared state is reset before loading. The catch block does not restore it, so
			' after a failure the fields keep whatever was cleared or loaded.
			Dic_Devicemodel.Clear()
			Dic_ActionConfiguration.Clear()
			_ServerAction.Clear()
			ColumnAnothername.Clear()
			hostname = ""
			_ServerInsertRows = 0
			_SceneID = 1 '初始为1
			_ColumnStartLoad = 8
			initGrid1()
			LockGridAutoRedraw() '锁定表格不刷新，在使用ExPasteGrids等方法时执行比较块不会频繁刷新
			gridLocked = True
			Dim aloader As New DrSeverGrid(Dic_Devicemodel, Dic_ActionConfiguration, _grd, BasicClassFilename, ConditionFileName)
			' Grid event handlers are detached while the loader fills cells, so edits made during
			' loading do not fire them.
			grdRemoveHandler()
			handlersRemoved = True
			aloader.LoadFile(path)
			' Row 1 is the device-name row, and column 8 is the first loaded column, which holds
			' the host name.
			hostname = _grd.Cell(1, 8).Text
			Dic_Devicemodel = aloader.Dic_Devicemodel
			' Row 5 is the child-node alias row, which holds the comma-joined list of device
			' names.
			_grd.Cell(5, 1).Text = getFunctionChildNodeAnother(Dic_Devicemodel)
			_ColumnStartLoad = aloader.InsertColumn
			BasicClassFilename = aloader.Dic_Bname
			ConditionFileName = aloader.Dic_Cname
			_SceneID = aloader.G_SceneID
			ColumnAnothername = aloader.ColumnAnothername

			' Counts every grid row except row 0.
			_ServerInsertRows = _grd.Rows - 1
			ChangeTheServiceLineNumber()
			grdAddHandler()
			UnLockGridAutoRedraw() '解锁定表格不刷新，在使用ExPasteGrids等方法时执行比较块不会频繁刷新
			Return True
		Catch ex As Exception
			If handlersRemoved Then grdAddHandler()
			If gridLocked Then UnLockGridAutoRedraw()
			MsgBox(String.Format("打开文件失败：{0}", ex.Message))
			Return False
		End Try

	End Function

	''' <summary>
	''' 获取子设备名称 不处理场景控制键
	''' </summary>
	Public Function getFunctionChildNodeAnother(Devicemodel As Dictionary(Of String, DeviceModel)) As String
		' A device with exactly one node is listed if that node has no child nodes or its type
		' data is "48" or "46". The names are joined with commas, so devices "A" and "B" give
		' "A,B".
		Dim FuncName As String = String.Empty '主备模式
		For Each dev As DeviceModel In Devicemodel.Values
			If dev.Nodes.Count = 1 Then
				If (Not (dev.Nodes(0).Nodes.Count <> 0 AndAlso (Not dev.Nodes(0).DEV_TYPE_DATA.Equals("48")))) OrElse dev.Nodes(0).DEV_TYPE_DATA.Equals("46") Then
					If String.IsNullOrEmpty(FuncName) Then
						FuncName = dev.Name
					Else
						FuncName &= "," & dev.Name
					End If
				End If
			End If
		Next
		Return FuncName
	End Function

#Region " Enum "
	Public Enum TableColDateType As Integer
		Music = 0
		SwitchKey = 1
		ServiceCondition = 2
	End Enum

	''' <summary>
	''' These column indexes match the fixed numbers used above: column 5 for key names, column 7
	''' for service attributes, and column 8 as the starting load column.
	''' </summary>
	Public Enum TableColNumber As Integer
		RowID = 0
		<Description("设备地址")>
		DeviceName = 1
		<Description("启用")>
		choose = 2
		<Description("场景号")>
		SceneID = 3
		<Description("键值")>
		KeyVal = 4
		<Description("按键名称")>
		KeyName = 5
		<Description("场景属性")>
		SceneAttribute = 6
		<Description("服务属性")>
		ServerAttribute = 7
		InsertColumn = 8
		Max = 9
	End Enum

	Public Enum TableColSwitchKeyDate As Integer
		TurnOn = -24116
		TurnDrown = -23592
	End Enum

	''' <summary>
	''' These row indexes match the grid reads and writes above: row 1 for the host name and row 5
	''' for the child-node aliases.
	''' </summary>
	Public Enum TableRowNumber As Integer
		DeviceName = 1
		FunctionName = 2
		FunctionAnotherName = 3
		FunctionChildNodeID = 4
		FunctionChildNodeAnother = 5
		ConditionalColumnName = 6
		Max = 7
	End Enum

	''' <summary>
	''' These ordinals follow the order of the fields in CtabRange.
	''' </summary>
	Public Enum tabRange As Integer
		devname = 0
		fr = 1
		lr = 2
		fc = 3
		lc = 4
	End Enum
#End Region
End Class
