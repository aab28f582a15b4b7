Option Compare Text
Imports FlexCell
Imports System.Net
Imports System.Threading

''' <summary>
''' A background worker loops over a state value. The UI moves it between states through
''' SetPollingState, and replies arriving from hosts are reported back through SetRemoteIP.
''' </summary>
Public Class PollingHostThread
    ''' <summary>
    ''' These delegate types let worker-thread calls re-enter their methods on the UI thread through
    ''' Invoke.
    ''' </summary>
    Delegate Sub Setg_GridTextStyle(ByVal row As Integer, ByVal txt As String, ByVal txtcolor As Color)
    Delegate Sub ToolStripButton6PerformClick()
    Private g_Grid As Grid
    Private g_PollingThread As Threading.Thread
    ''' <summary>
    ''' Holds a PollingState value as an Integer. The UI writes it through SetPollingState without
    ''' locking, and the worker rereads it inside its loops so a state change stops the current pass
    ''' early.
    ''' </summary>
    Private g_PollingState As Integer = PollingState.Sleep
    Private IsThreadRunning As Boolean
    ''' <summary>
    ''' Holds the IPs that have been probed but not yet answered, each mapped to the time it was
    ''' recorded. SetRemoteIP removes an entry when a reply arrives.
    ''' </summary>
    Private DicOnlineIP As Dictionary(Of String, DateTime)
    Private g_fcsconfig As FrmCSeriesConfig
    ''' <summary>
    ''' g_PollingState2 reads four integers from this list. Indexes 0 and 1 bound the third octet of
    ''' the scanned address, and indexes 2 and 3 bound the fourth. Setg_listobjPar must fill it
    ''' before the state is set to Forced.
    ''' </summary>
    Private g_listobj As List(Of Object) = New List(Of Object)
    Public Sub New(fcsconfig As FrmCSeriesConfig, Grid As Grid)
        g_Grid = Grid
        g_fcsconfig = fcsconfig
        DicOnlineIP = New Dictionary(Of String, DateTime)()
        IsThreadRunning = True
        ' The worker starts immediately, but the initial state is Sleep, so it idles until the UI
        ' changes the state.
        g_PollingThread = New Threading.Thread(New Threading.ThreadStart(AddressOf StartPolling))
        g_PollingThread.Start()
    End Sub
    ''' <summary>
    ''' Init is not reset after a pass, so row probing repeats until another state is set; an
    ''' exception during a pass drops the loop to Sleep. Forced scans once and then steps through
    ''' Dlg, Find, StartConfig, Change, ChangeSourceLocked and ChangedPassword, one state per
    ''' iteration with no waiting, ending in Sleep.
    ''' </summary>
    Private Sub StartPolling()
        While IsThreadRunning
            Select Case g_PollingState
                Case PollingState.Init
                    Try
                        g_PollingState0()
                    Catch ex As Exception
                        g_PollingState = PollingState.Sleep
                    End Try
                Case PollingState.Pause
                    Thread.Sleep(2000)
                Case PollingState.Forced
                    Thread.Sleep(3000)
                    g_PollingState2()
                    g_PollingState = PollingState.Dlg
                Case PollingState.Dlg
                    g_PollingState = PollingState.Find
                Case PollingState.Find
                    g_PollingState = PollingState.StartConfig
                Case PollingState.StartConfig
                    g_PollingState = PollingState.Change
                Case PollingState.Change
                    g_PollingState = PollingState.ChangeSourceLocked
                Case PollingState.ChangeSourceLocked
                    g_PollingState = PollingState.ChangedPassword
                Case PollingState.ChangedPassword
                    g_PollingState = PollingState.Sleep
                Case PollingState.Sleep
                    Thread.Sleep(1000)
            End Select
        End While
    End Sub
    ''' <summary>
    ''' Grid row 0 is skipped. Column 8 gives each row's IP and column 19 its port. After sending a
    ''' probe, the method records the IP and waits one second. If SetRemoteIP has not removed the IP
    ''' by then, the row is marked in red. The pass stops as soon as the state differs from 0.
    ''' </summary>
    Private Sub g_PollingState0()
        DicOnlineIP.Clear()
        If IsNothing(g_Grid) OrElse g_Grid.Rows = 0 Then Exit Sub
        For i = 1 To g_Grid.Rows - 1
            If g_PollingState <> 0 Then
                Exit Sub
            End If
            Dim remoteip As String = g_Grid.Cell(i, 8).Text
            _RemoteIP = Net.IPAddress.Parse(g_Grid.Cell(i, 8).Text)
            _RemotePort = g_Grid.Cell(i, 19).Text
            TimeSynchronization()
            DicOnlineIP(remoteip) = DateAndTime.Now
            Setg_GridTextStyleMethod(i, $"检测是否在线中", Color.Blue)
            Thread.Sleep(1000)
            If DicOnlineIP.ContainsKey(remoteip) Then
                Setg_GridTextStyleMethod(i, $"离线", Color.Red)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Requires exactly one local address and keeps its first two octets. For a local a.b.x.y and
    ''' list {1,2,10,12}, it probes a.b.1.10 through a.b.1.12 and then a.b.2.10 through a.b.2.12.
    ''' Each probe goes to port 3341, 20 ms apart. Leaving Forced mid-scan exits before the final
    ''' click.
    ''' </summary>
    Private Sub g_PollingState2()
        DicOnlineIP.Clear()
        If IsNothing(g_Grid) OrElse g_Grid.Rows = 0 Then Exit Sub
        Dim localips As List(Of Net.IPAddress) = GetLocalIp()
        If localips.Count <> 1 Then Exit Sub
        ' The flag is set on the form before scanning begins and is not reset here.
        g_fcsconfig._searchHosts = True
        Dim l = localips.Item(0).ToString.Split(".")
        Dim ipPrefix As String = $"{l(0)}.{l(1)}."
        Dim leftvalue As Integer = g_listobj(0)
        Dim rightvalue As Integer = g_listobj(1)
        For i = leftvalue To rightvalue
            Dim ipsecondPrefix As String = $"{ipPrefix}{i.ToString()}."
            Dim thirdMinValue As Integer = g_listobj(2)
            Dim thirdMaxValue As Integer = g_listobj(3)
            For thirdvalue = thirdMinValue To thirdMaxValue
                If g_PollingState <> PollingState.Forced Then
                    Exit Sub
                End If
                Dim remoteip As String = $"{ipsecondPrefix}{thirdvalue.ToString()}"
                _RemoteIP = Net.IPAddress.Parse(remoteip)
                _RemotePort = 3341
                TimeSynchronization()
                Threading.Thread.Sleep(20)
            Next
        Next
        ' Only a completed scan reaches this point, and it triggers the form's button handler on
        ' the UI thread.
        ToolStripButton6PerformClickMethod()
    End Sub
    Public Sub ToolStripButton6PerformClickMethod()
        If g_fcsconfig.InvokeRequired Then
            Dim h As ToolStripButton6PerformClick = New ToolStripButton6PerformClick(AddressOf ToolStripButton6PerformClickMethod)
            g_fcsconfig.Invoke(h, New Object() {})
        Else
            g_fcsconfig.ToolStripButton6_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' The probe is command byte &amp;HB1 plus the form's read payload. Send errors are swallowed
    ''' so that one unreachable host does not end the pass or the loop.
    ''' </summary>
    Private Sub TimeSynchronization()
        Dim cmdtype As Byte = &HB1
        Dim datbytes = g_fcsconfig.FillReadCmdData()
        Dim sends() As Byte = g_fcsconfig.FillSendData(cmdtype, datbytes)
        Try
            g_fcsconfig.SendUDPData1(sends)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Acts only while probes are pending. Removing the key is what stops the one-second check in
    ''' g_PollingState0 from marking the row red. Only the first row whose column 8 matches is
    ''' turned green.
    ''' </summary>
    Public Sub SetRemoteIP(ip As String)
        If Not IsNothing(DicOnlineIP) AndAlso DicOnlineIP.Count <> 0 AndAlso Not IsNothing(g_Grid) AndAlso g_Grid.Rows <> 0 Then
            If DicOnlineIP.ContainsKey(ip.ToString()) Then
                DicOnlineIP.Remove(ip.ToString())
                For i = 1 To g_Grid.Rows - 1
                    If g_Grid.Cell(i, 8).Text = ip.ToString() Then
                        Setg_GridTextStyleMethod(i, $"在线", Color.Green)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' When called off the UI thread, the method re-invokes itself on it and then writes the status
    ''' text and colour into column 2. Exceptions, such as a disposed grid, are ignored.
    ''' </summary>
    Public Sub Setg_GridTextStyleMethod(ByVal row As Integer, ByVal txt As String, ByVal txtcolor As Color)
        Try
            If g_Grid.InvokeRequired Then
                Dim setcgt As Setg_GridTextStyle = New Setg_GridTextStyle(AddressOf Setg_GridTextStyleMethod)
                g_Grid.Invoke(setcgt, New Object() {row, txt, txtcolor})
            Else
                g_Grid.Cell(row, 2).Text = txt
                g_Grid.Cell(row, 2).ForeColor = txtcolor
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The loop ends only after its current iteration, so the thread can keep running for up to 3
    ''' seconds in Forced, or until a whole pass completes in Init.
    ''' </summary>
    Public Sub StopPolling()
        IsThreadRunning = False
    End Sub
    ''' <summary>
    ''' Aborts the worker immediately, wherever it is, instead of waiting for StopPolling's flag to
    ''' be seen.
    ''' </summary>
    Public Sub PollingThreadClosed()
        If IsNothing(g_PollingThread) Then Exit Sub
        g_PollingThread.Abort()
    End Sub
    Public Sub SetPollingState(state As Integer)
        g_PollingState = state
    End Sub
    ''' <summary>
    ''' Replaces the whole list, so all four scan bounds must be passed together in a single call.
    ''' </summary>
    Public Sub Setg_listobjPar(ParamArray listobj() As Object)
        g_listobj.Clear()
        g_listobj.AddRange(listobj)
    End Sub
End Class
