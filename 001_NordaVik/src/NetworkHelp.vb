Imports System.Net.NetworkInformation

''' <summary>
''' 直连模式下设置本机网卡：固定 My.Settings.DirectConnectIP/255.255.0.0，退出时恢复自动获取
''' </summary>
Public Class NetworkHelp
    ''' <summary>
    ''' Holds the adapter that SetNetworkAdapter changed. Nothing means no static address is pending
    ''' a DHCP restore.
    ''' </summary>
    Private Shared _adapterName As String

    Public Shared Function SetNetworkAdapter() As Boolean
        ' Takes the first Ethernet adapter that is up, in the order GetAllNetworkInterfaces
        ' returns them. Wireless adapters are not considered.
        Dim nic = NetworkInterface.GetAllNetworkInterfaces().FirstOrDefault(Function(n) n.NetworkInterfaceType = NetworkInterfaceType.Ethernet AndAlso n.OperationalStatus = OperationalStatus.Up)
        ' The netsh arguments are address, mask and gateway. The name is stored only when netsh
        ' succeeds.
        If nic Is Nothing OrElse Not RunNetsh(nic.Name, $"static {My.Settings.DirectConnectIP} 255.255.0.0 192.168.1.1") Then Return False
        _adapterName = nic.Name
        Return True
    End Function

    Public Shared Function SetNetworkAdapterDHCP() As Boolean
        ' Without a stored adapter this returns False and runs nothing, so a second call after a
        ' successful restore also returns False.
        If _adapterName Is Nothing OrElse Not RunNetsh(_adapterName, "dhcp") Then Return False
        _adapterName = Nothing
        Return True
    End Function

    Private Shared Function RunNetsh(adapter As String, args As String) As Boolean
        Try
            Using p = Process.Start(New ProcessStartInfo("netsh", $"interface ip set address name=""{adapter}"" {args}") With {.UseShellExecute = False, .CreateNoWindow = True})
                p.WaitForExit()
                ' Success means netsh exits with code 0. An exception, such as netsh failing to
                ' start, is logged and gives False.
                Return p.ExitCode = 0
            End Using
        Catch ex As Exception
            Console.WriteLine($"网卡设置失败：{ex.Message}")
            Return False
        End Try
    End Function
End Class
