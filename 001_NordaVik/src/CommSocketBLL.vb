' Bundles a socket with its local and remote endpoints and a connection flag that starts False.
Imports System.Net

Public Class CommSocketBLL
    Public Property Sockets As Net.Sockets.Socket
    Public Property LocalEP As IPEndPoint
    Public Property ReomteEP As IPEndPoint
    Public Property ConnSocket As Boolean = False

End Class
