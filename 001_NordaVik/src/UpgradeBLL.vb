' Groups an index, a remote endpoint, a port and a socket for one upgrade target.
Imports System.Net
Imports System.Net.Sockets
Public Class UpgradeBLL
    Public Property Index As Integer
    Public Property ReomteEP As IPEndPoint
    Public Property port As Integer
    Public Property socket As Socket
End Class
