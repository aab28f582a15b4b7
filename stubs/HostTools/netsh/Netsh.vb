' Stand-in for Windows' netsh, a host program this machine lacks: it reports the call it was given and
' exits 0. It changes nothing on this machine.
Module Netsh
    Sub Main(args As String())
        Console.WriteLine("netsh: " & String.Join(" ", args))
    End Sub
End Module
