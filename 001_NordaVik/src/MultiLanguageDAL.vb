Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Registers the class's own type with XmlSerializer, which SerializeToXml and DeserializeFormXml
''' use to round-trip the whole object.
''' </summary>
<XmlInclude(GetType(MultiLanguageDAL))>
Public Class MultiLanguageDAL
    ''' <summary>
    ''' Members take implicit values from 0 in declaration order, so Language is 0 and Login is 1.
    ''' Inserting or reordering a member changes the value of every member after it.
    ''' </summary>
    Public Enum StringEnum
        Language
        Login
        UserName
        PassWord
        AutomaticLogin
        RememberPassWord
        LoginDetermine
        LoginCancel
        CSeriesConfigTools
        Manage
        SwitchHotel
        SwitchUser
        NetworkSettings
        SerialportSettings
        HomeExit
        HomeHelp
        About
        TheCurrentHotel
        ProjectCode
        HotelName
        WelcomeYou
        HotelList
        PleaseSelectYourHotel
        AllHotel
        Checked
        Loosen
        LocalIP
        LocalPort
        RemoteIP
        RemotePort
        OpenConnection
        CloseConnection
        SerialPortName
        Baud
        OpenTheSerialPort
        CloseTheSerialPort
        HostManage
        Search
        Radio
        DirectlyConn
        HostList
        SelectAll
        Ticked
        UpgradeProgress
        Buttons
        RoomNumberID
        RoomNumberRemark
        RoomTypeID
        RoomTypeRemark
        RoomStatus
        MAC
        ModelNumber
        SoftwareVersion
        ConfigVersion
        IPAddress
        Port
        Gateway
        SubnetMask
        DNS
        Server
        HostTime
        Season
        Lock
        PrivilegedTime
        AuthorizationExpirationTime
        RoomRemark
        Core
        Model
        FirmwareUpdate
        FilePath
        Browse
        Upgrade
        SettingProjectInfo
        Rent
        CheckingOut
        VacantRoom
        ForRent
        Spring
        Summer
        Autumn
        Winter
        Normal
        HomeSet
        Clear
        UpdateCloudData
        ChooseIssued
        MatchTheInformation
        CKS
        DataType
        HostData
        HexParsing
        Matching
        Mismatching
        ConfigIsIssued
        Prompt
        Waiting
        ReadSettings
        SetMAC
        ConfigIssuedInfo
        QueryDeviceStatus
        DeviceType
        DeviceAddress
        DeviceState
        Online
        Offline
        CommunicationTest
        SystemInfo
        DeviceInfo
        NetworkInfo
        LogicalInfo
        TemporaryInfo
        ClearRecord
        CommunicationRecords
        ModelTest
        C5
        RelayControl
        IOOutput
        IOInput
        Music
        ItinerateTest
        TheInputTest
        PlayFolder
        PlayFileNumber
        Play
        MusicFolder
        SoundPromptFolder
        SleepingFolder
        DoorbellFolder
        WelcomeMessageFolder
        SleepAidFolder1Meditate
        SleepAidFolder2SeaWave
        SleepAidFolder3Forest
        C12
        Dimming
        DimmingTest
        DevelopmentUse
        Enabled
        UseTheFollowingIPAddress
        MQTT
        AliCloud
        ProductKey
        DeviceName
        DeviceSecretKey
        ReleaseSession
        SubscribeSession
        OnlineTime
        DomainName
        ClientID
        SerialPortInfo
        SettingCoreParam
        HostModuleNumber
        MainboardModelNumber
        SetTheParam
        ReadTheParam
        LoginFailed
        NoSuchUser
        DatabaseConnectionSuccessful
        DatabaseConnectionFailed
        UnableToAccessCloudData
        IncorrectPasswordPleaseTryAgain
        PleaseEnterYourUserAccount
        PleaseEnterYourPassword
        PleaseSelectTheHotelUnderYourName
        SelectAValidSerialPortFirst
        SelectTheValidBaudRateFirst
        SerialPortOpenTheFailedReason
        SerialPortSendingErrorReason
        ReceiveSerialPortDataFailedReason
        ItinerateTestSucceed
        ItinerateTestFailed
        ThePortInputIsInvalid
        TheIPAddressIsInvalid
        PleaseOpenTheNetworkOrSerialPort
        UnknownCommand
        UnknownState
        ReadyUpgrade
        UpgradeAccomplish
        UpgradeFailed
        IncorrectNumberOfFileBlocks
        FileTypeError
        TheMD5ValueOfTheFileIsIncorrect
        SetTheSuccess
        SetTheFailed
        ReadAccomplish
        IssuedTheSuccessful
        IssuedTheFailure
        TheCurrentRoomIsNotConfigured
        PleaseSelectTheItemNumber
        PleaseSelectRoomNumber
        TheItemNumberIsEmpty
        TheConfigVersionIsEmpty
        ProjectCodesDoNotMatch
        EquipmentIsEmpty
        ReadyToFile
        RoomNumbersCannotBeDeliveredInBatches
        RoomNotesCannotBeDeliveredInBatches
        SelectTheInformationToBeDeliveredAndTheHost
        ParsingHexFile
        ParsingIsComplete
        SearchForTheHostToUpgrade
        PleaseScanTheMACAddress
        All
        RoomIDSDoNotMatch
        RoomIDDoesNotMatch
        TheRoomNumberDoesNotMatchTheRoomID
        TheRoomTypeDoesNotMatchTheRoomID
        TheRoomIDDoesNotMatchTheRoomTypeID
        TheRoomIDDoesNotMatchTheMACaddress
        SelectTheHostToBeConfigured
        NOTNULL
        ParsingBinFile
        SelectTheFileYouWantToUpgrade
        Test
        SerialPort
        Stops
        TheRoomNumberCannotBeEmpty
        PleaseSelectTheItemInfoItemToRead
        NoLoginInformationIsDisplayed
        CheckWhetherTheNetworkConnectionIsSuccessful
        LoginTimeout
        DHCP
        CustomCloud
        Cloud
        Background '备份
        BatchDataDelivery '批量发布
        CloudData '云数据
        Refresh '刷新
        Contrast '对比
        ''' <summary>
        ''' Adding new keys after BatchConfig leaves every existing value unchanged.
        ''' </summary>
        BatchConfig
    End Enum
    ''' <summary>
    ''' Name and Version are public read-write properties, so XmlSerializer writes them as elements
    ''' alongside StringList.
    ''' </summary>
    Public Property Name As String
    Public Property Version As Integer
    ''' <summary>
    ''' Created at construction, so it is never Nothing after New, and it is serialized as a public
    ''' field. InitializeByDataTable refills this same list rather than replacing it.
    ''' </summary>
    Public StringList As New List(Of String)


    ''' <summary>
    ''' Rebuilds StringList from the first column of the table in row order, so row i becomes entry
    ''' i. A table with no rows leaves the list empty.
    ''' </summary>
    Public Sub InitializeByDataTable(dtTable As DataTable)
        StringList.Clear()
        For i As Integer = 0 To dtTable.Rows.Count - 1
            ' A DBNull cell becomes an empty string through ToString, so a null cell still takes
            ' its position and later entries do not shift.
            StringList.Add(dtTable.Rows(i)(0).ToString())
        Next
    End Sub


    ''' <summary>
    ''' Writes srcObject as XML to path and replaces any existing file.
    ''' </summary>
    Public Shared Sub SerializeToXml(Of T)(path As String, srcObject As T)
        ' T needs a public parameterless constructor for XmlSerializer; MultiLanguageDAL has the
        ' implicit one.
        Dim xs As New XmlSerializer(GetType(T))
        Dim strXml As String
        ' Serializing into memory first means a serializer exception is raised before the file is
        ' opened, so a failed call leaves the previous file as it was.
        Using sw As New StringWriter()
            xs.Serialize(sw, srcObject)
            strXml = sw.ToString()

        End Using
        ' A StreamWriter given only a path creates or truncates the file and writes UTF-8.
        Using sw As New StreamWriter(path)
            sw.Write(strXml)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the file at path and rebuilds a T. The type argument must match what was serialized,
    ''' otherwise XmlSerializer throws InvalidOperationException.
    ''' </summary>
    Public Shared Function DeserializeFormXml(Of T)(path As String) As T
        ' The Using block closes the reader even when deserialization throws, so the file does not
        ' stay open.
        Using sr As New StreamReader(path)
            Dim xs As New XmlSerializer(GetType(T))
            ' The Return inside Using still disposes the reader before the value reaches the
            ' caller.
            Return CType(xs.Deserialize(sr), T)
        End Using
    End Function

End Class
