' Plain stand-in for ARSoft.Tools.Net.DomainName, written for NordaVik from its callers (CxDnsServer): Parse only splits the name into labels.
Namespace ARSoft.Tools.Net
    Public Class DomainName
        Private labels As String()

        Public Shared Function Parse(s As String) As DomainName
            Return New DomainName With {.labels = s.TrimEnd("."c).Split("."c)}
        End Function
    End Class
End Namespace
