' Stand-in for Windows' explorer.exe, a host program this machine lacks: it prints the folder or file it
' is asked to show ("/select,<file>" names a file in its folder) and exits 0. It opens no window.
Module Explorer
    Sub Main(args As String())
        Dim target = String.Join(" ", args)
        If target.StartsWith("/select,") Then
            target = target.Substring(8).Trim(""""c)
            Console.WriteLine($"explorer: folder {IO.Path.GetDirectoryName(target)}, selected {IO.Path.GetFileName(target)}")
        Else
            Console.WriteLine($"explorer: folder {target.Trim(""""c)}")
        End If
    End Sub
End Module
