' Holds one host found by a search, covering its network settings, software and configuration
' versions, room and type details, and state, season, lock and privilege values, all kept as
' strings. Every property starts as an empty string, so an instance made with the parameterless
' constructor reads "" and not Nothing. The second constructor fills all 28 properties from its
' arguments. GetHostInfo builds a combined MAC and IP text.
Imports System.Net
Imports System.Net.Sockets

Public Class SearchHostsListBLL
    ''' <summary>
    ''' The "" defaults only hold for the parameterless constructor; the full constructor overwrites
    ''' each one, even with Nothing.
    ''' </summary>
    Public Property BtnSatae As String = ""
    Public Property ModelNumber As String = ""
    Public Property IPAddress As String = ""
    Public Property ServiceAddress As String = ""
    Public Property Subnet As String = ""
    Public Property Gateway As String = ""
    Public Property Port As String = ""
    Public Property DNS As String = ""
    Public Property SoftwareVersion As String = ""
    Public Property HostsTime As String = ""
    Public Property MAC As String = ""
    Public Property ProjectCode As String = ""
    Public Property RoomNumberId As String = ""
    Public Property RoomNumber As String = ""
    Public Property RoomTypeId As String = ""
    Public Property RoomType As String = ""
    Public Property ConfigVersion As String = ""
    Public Property RoomState As String = ""
    Public Property Season As String = ""
    Public Property Lock As String = ""
    Public Property PrivilegedTime As String = ""
    Public Property PrivilegedDays As String = ""
    Public Property RoomRemarks As String = ""
    Public Property MCUName As String = ""
    Public Property CentralName As String = ""
    Public Property Launcher As String = ""
    Public Property pzholtename As String = ""
    Public Property pzroomname As String = ""

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Every argument is a String, so two swapped arguments still compile and land in the wrong
    ''' properties; keep this exact order. Some parameter names differ from their targets, for
    ''' example serviceAddr, softwareVer, configVer, mcu and central.
    ''' </summary>
    Public Sub New(btnSatae As String, modelNumber As String, iPAddress As String, serviceAddr As String,
                   subnet As String, gateway As String, port As String, dns As String,
                   softwareVer As String, hostsTime As String, mac As String, projectCode As String,
                   roomNumberId As String, roomNumber As String, roomTypeId As String, roomType As String,
                   configVer As String, roomState As String, season As String, lock As String,
                   privilegedTime As String, privilegedDays As String, roomRemarks As String,
                   mcu As String, central As String, Launcher As String, pzholtename As String, pzroomname As String)
        ' Visual Basic ignores case, so each parameter such as btnSatae hides the property of the
        ' same name; the Me. prefix is what makes the assignment reach the property.
        Me.BtnSatae = btnSatae
        Me.ModelNumber = modelNumber
        Me.IPAddress = iPAddress
        Me.ServiceAddress = serviceAddr
        Me.Subnet = subnet
        Me.Gateway = gateway
        Me.Port = port
        Me.DNS = dns
        Me.SoftwareVersion = softwareVer
        Me.HostsTime = hostsTime
        Me.MAC = mac
        Me.ProjectCode = projectCode
        Me.RoomNumberId = roomNumberId
        Me.RoomNumber = roomNumber
        Me.RoomTypeId = roomTypeId
        Me.RoomType = roomType
        Me.ConfigVersion = configVer
        Me.RoomState = roomState
        Me.Season = season
        Me.Lock = lock
        Me.PrivilegedTime = privilegedTime
        Me.PrivilegedDays = privilegedDays
        Me.RoomRemarks = roomRemarks
        Me.MCUName = mcu
        Me.CentralName = central
        ' The parameter is spelled exactly like the property here, so without Me. the line would
        ' only assign the parameter to itself.
        Me.Launcher = Launcher
        Me.pzholtename = pzholtename
        Me.pzroomname = pzroomname
    End Sub

    ''' <summary>
    ''' Joins the two values with an underscore, so mac "M1" and ipAddr "IP1" give "M1_IP1";
    ''' String.Format writes a Nothing argument as empty text, giving "_IP1".
    ''' </summary>
    Public Shared Function GetHostInfo(ByVal mac As String, ByVal ipAddr As String) As String
        Return String.Format("{0}_{1}", mac, ipAddr)
    End Function
End Class
