' Plain stand-in for ARSoft.Tools.Net.Dns, written for NordaVik from its callers (CxDnsServer): compile-level types; DnsServer opens no socket and DnsClient.Resolve returns Nothing.
Namespace ARSoft.Tools.Net.Dns
    Public Enum RecordType
        A = 1
    End Enum

    Public Enum RecordClass
        [In] = 1
    End Enum

    Public Enum ReturnCode
        NoError = 0
        ServerFailure = 2
        NxDomain = 3
    End Enum

    Public Class DnsQuestion
        Public Property RecordType As RecordType
    End Class

    Public Class DnsRecordBase
    End Class

    Public Class ARecord
        Inherits DnsRecordBase
        Public Property Address As IPAddress
    End Class

    Public Class DnsMessageBase
        Public Property IsQuery As Boolean
        Public Property ReturnCode As ReturnCode
    End Class

    Public Class DnsMessage
        Inherits DnsMessageBase
        Public ReadOnly Property Questions As New List(Of DnsQuestion)
        Public ReadOnly Property AnswerRecords As New List(Of DnsRecordBase)
    End Class

    Public Class DnsClient
        ''' <summary>
        ''' Ignores all three arguments, while the ARSoft client sends its queries to that server
        ''' and port and waits up to the timeout.
        ''' </summary>
        Public Sub New(dnsServer As IPAddress, queryTimeout As Integer, port As Integer)
        End Sub

        Public Function Resolve(name As DomainName, recordType As RecordType, recordClass As RecordClass) As DnsMessage
            Return Nothing
        End Function
    End Class

    Public Class DnsServer
        Public Sub New(bindAddress As IPAddress, udpListenerCount As Integer, tcpListenerCount As Integer, port As Integer)
        End Sub

        Public Sub Start()
        End Sub

        Public Sub [Stop]()
        End Sub
    End Class
End Namespace
