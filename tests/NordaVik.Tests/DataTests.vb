''' <summary>
''' Checks DbExecutor against a live MySQL database, then drives the main window to publish a room's
''' BLE device list and reads the resulting rows back. The first two tests use one executor: one
''' runs a query and a failing statement outside a transaction, the other runs an insert and a
''' failing statement inside a transaction that is then rolled back. The publishing test writes its
''' own host, peripheral and base model XML files under ModelDir, adds the peripheral to the host's
''' RS485 port, and publishes for room 3001. It then forces an insert failure to check the error
''' message. Its Finally block removes the rows and files it created.
''' </summary>
Public Class DataTests
    ''' <summary>
    ''' The model XML files are written under this absolute path, and the publishing test deletes
    ''' them again in its Finally block.
    ''' </summary>
    Private Const ModelDir As String = "/NordaVik/Data/Model/"
    ''' <summary>
    ''' The tests need a MySQL server at this address that already holds the rows they assert, such
    ''' as the Standard and Suite room types of hotel 101.
    ''' </summary>
    Private Const Conn As String = "Server=127.0.0.1;Port=3306;Database=pelretia_rcu_db;Uid=nordavik;Pwd=nordavik;charset=utf8;"

    <Fact>
    Public Sub DbExecutorQueriesAndReturnsNothingForAFailedStatement()
        Using db As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, Conn)
            db.Open()
            Dim dt = db.ExecuteDataTable(db.CmdHelper.SearchAll("tbl_room_type_list", "`HOTEL_OLD_ID` = '101'"), True)
            Dim names = dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ROOM_TYPE_NAME"))).ToList()
            Assert.Contains("Standard", names)
            Assert.Contains("Suite", names)
            Assert.DoesNotContain("Single", names)
            ' Outside a transaction a failing statement yields Nothing; inside one, the same
            ' statement throws, as the next test shows.
            Assert.Null(db.ExecuteDataTable("SELECT * FROM no_such_table", True))
        End Using
    End Sub

    <Fact>
    Public Sub DbExecutorRollsBackATransaction()
        Using db As New DbExecutor(DbExecutor.DbTypeEnum.Mysql, Conn)
            db.Open()
            db.BeginTransaction()
            db.ExecuteDataTable(db.CmdHelper.Insert("tbl_room_ble_devlist", New Dictionary(Of String, String) From {{"HotelID", "rollback-test"}}), True)
            ' The uncommitted insert is visible through the same executor while the transaction is
            ' still open.
            Assert.Equal(1, db.ExecuteDataTable("SELECT * FROM tbl_room_ble_devlist WHERE HotelID = 'rollback-test'", True).Rows.Count)
            Assert.ThrowsAny(Of Exception)(Sub() db.ExecuteDataTable("SELECT * FROM no_such_table", True))
            db.RollbackTransaction()
        End Using
        ' Query runs after the executor has been disposed, so an empty result shows that nothing
        ' was committed.
        Assert.Empty(Query(Conn, "SELECT * FROM tbl_room_ble_devlist WHERE HotelID = 'rollback-test'").Rows)
    End Sub

    <Fact>
    Public Sub PublishingARoomsDeviceListWritesItsBleDevices()
        ' A host model with one RS485 port and a peripheral model that is a BLE device at DIP address 7, BLE type 3.
        Dim rcu As New DeviceModel With {.Name = "C5"}
        rcu.Desc.Name = "C5"
        ' The base and condition files named here are written below as empty objects so that the
        ' host model can be opened.
        rcu.Desc.DevBasicClassFilename = "BleTestBase.xml"
        rcu.Desc.DevCondictionFilename = "BleTestCond.xml"
        rcu.Nodes.Add(New DeviceChildNodeClass With {.Name = "RS485"})
        rcu.Nodes(0).Nodes.Add(New DeviceChildNode With {.Name = "RS485_1", .Interface = "RS485Active"})
        Dim lamp As New DeviceModel With {.Name = "BleLamp"}
        lamp.Desc.DevInterface = "RS485Active"
        lamp.Config.Add(New DeviceModelConfigGroup With {.Name = "设备存在", .CFG_Type = "DeviceExists"})
        ' These defaults make the lamp a BLE device ("1") with DIP address 7 and BLE type 3, the
        ' values later expected in DeviceAdd and BleType.
        lamp.Config(0).Attributes.Add(New DeviceChildNodeAttribute With {.Name = "是否为BLE设备", .DataType = "String", .DataDefault = "1"})
        lamp.Config(0).Attributes.Add(New DeviceChildNodeAttribute With {.Name = "拨码地址", .DataType = "Integer", .DataDefault = "7"})
        lamp.Config(0).Attributes.Add(New DeviceChildNodeAttribute With {.Name = "BLE设备类型", .DataType = "Integer", .DataDefault = "3"})
        lamp.Nodes.Add(New DeviceChildNodeClass With {.Name = "Lamp", .DEV_TYPE_DATA = "12", .PROTOCOL_VER = "1"})
        Dim files = {"RCUModel/BleTestC5.xml", "485Model/BleTestLamp.xml", "BaseModel/BleTestBase.xml", "BaseModel/BleTestCond.xml"}.Select(Function(f) ModelDir & f).ToArray()
        For Each f In files
            Directory.CreateDirectory(Path.GetDirectoryName(f))
        Next
        NordaVik.XmlSerializer.SerializeToXml(files(0), rcu)
        NordaVik.XmlSerializer.SerializeToXml(files(1), lamp)
        NordaVik.XmlSerializer.SerializeToXml(files(2), New DeviceObjectClasses())
        NordaVik.XmlSerializer.SerializeToXml(files(3), New ConfigActionConcitons())
        Dim main = Session.Login()
        Try
            Session.PickHotel(main, "DemoGroup", "DemoHotel")
            Ui.Run(Sub() Ui.Click(main, "TsBtnNewFile"), Function(f) PickFile(f, files(0)))
            Dim grid = DirectCast(Ui.Member(main, "GrdEvent"), FlexCell.Grid)
            ' Finds the grid row of the host's RS485_1 port, so that the lamp is added under it.
            Dim port = Enumerable.Range(1, grid.Rows - 1).First(Function(r) grid.Cell(r, 3).Text = "设备：RS485_1")
            Ui.Run(Sub()
                       Ui.ClickCell(grid, port, 3)
                       Ui.Click(main, "TsBtnAddDev")
                   End Sub, Function(f) PickFile(f, files(1)))
            Dim rooms As String = Nothing
            Ui.Run(Sub()
                       Dim cb = DirectCast(Ui.Member(main, "CB_roomName"), ToolStripComboBox)
                       ' Invokes the protected OnDropDown through reflection so the combo box
                       ' fills its room list as if a user had opened it.
                       GetType(ComboBox).GetMethod("OnDropDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cb.ComboBox, {EventArgs.Empty})
                       rooms = String.Join(",", cb.Items.Cast(Of String))
                       cb.SelectedItem = "3001:8101"
                       Ui.Click(main, "Toopbt_Devlist")
                   End Sub)
            Assert.Empty(Ui.Messages)
            Assert.Equal("3001:8101,3002:8102", rooms)
            Dim row = Query(Conn, "SELECT * FROM tbl_room_ble_devlist WHERE HotelID = '1001' AND RoomID = '3001'").Rows.Cast(Of DataRow).Single()
            ' RoomTypeID 2001 comes from room 3001 of hotel 1001; DeviceAdd and BleType carry the
            ' lamp's defaults of 7 and 3.
            Assert.Equal({"2001", "7", "3", "E9-03-00-00-D1-07-00-00-B9-0B-00-00-00-00-00-00"}, {CStr(row("RoomTypeID")), CStr(row("DeviceAdd")), CStr(row("BleType")), CStr(row("BleKey"))})
            ' A second lamp after one whose name is too long for BleName: the first insert fails and the publish says so.
            Ui.Run(Sub()
                       Ui.ClickCell(grid, port, 3)
                       Ui.Click(main, "TsBtnAddDev")
                   End Sub, Function(f) PickFile(f, files(1)))
            Dim model = DirectCast(Ui.Member(main, "_grdModel"), GridModel.DeviceEventModel)
            Ui.Run(Sub()
                       ' Writes 101 characters into column 2 of the first external-model row,
                       ' which is the lamp added first, before publishing again.
                       grid.Cell(model._rootNode.RowList.First(Function(n) n.RowType = RowNode.RowTypeEnum.ExternalModel).RowListIndex, 2).Text = New String("灯"c, 101)
                       Ui.Click(main, "Toopbt_Devlist")
                   End Sub)
            Assert.Equal({"上传tbl_room_ble_devlistBLE设备列表失败,请重新发布"}, Ui.Messages)
        Finally
            Session.Close(main)
            ' Deletes the published rows for room 3001 so that the Single query above finds
            ' exactly one row on the next run.
            Query(Conn, "DELETE FROM tbl_room_ble_devlist WHERE HotelID = '1001' AND RoomID = '3001'")
            For Each f In files
                File.Delete(f)
            Next
        End Try
    End Sub
End Class
