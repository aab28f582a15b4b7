' Runs DNS work on the ARSoft.Tools.Net library. runingDnsClient resolves the A records of the
' domain field against the server in dnsAddr and shows each address in a message box, so both
' fields must be set before it is called. runingDnsServer starts a DnsServer on a given address
' and keeps it in the dnsServer field, stopping any earlier one first. ProcessQuery turns an
' incoming message into a reply.
Imports ARSoft.Tools.Net
Imports ARSoft.Tools.Net.Dns
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class CxDnsServer
    Public dnsAddr As String
    Public domain As String
    ''' <summary>
    ''' Timeout handed to DnsClient, in milliseconds, so 1000 allows one second per query.
    ''' </summary>
    Public QUERY_TIMEOUT As Integer = 1000
    Public G_DnsThread As Thread
    Public dnsServer As DnsServer

    Public Sub runingDnsClient()
        If String.IsNullOrEmpty(domain) Then
            MsgBox("待解析的域名不可为空")
            Exit Sub
        End If

        If (String.IsNullOrEmpty(dnsAddr)) Then
            MessageBox.Show("DNS地址不可为空")
            Exit Sub
        End If

        Dim name As DomainName = DomainName.Parse(domain)
        ' IPAddress.Parse throws FormatException when dnsAddr is not a literal IP address, so a
        ' host name fails here; the query goes to port 53.
        Dim dns As DnsClient = New DnsClient(IPAddress.Parse(dnsAddr), QUERY_TIMEOUT, 53)
        Dim response As DnsMessage = dns.Resolve(name, RecordType.A, RecordClass.[In])

        ' 检查返回是否正确，没有出现错误
        If IsNothing(response) OrElse ((response.ReturnCode <> ReturnCode.NoError) And (response.ReturnCode <> ReturnCode.NxDomain)) Then
            MsgBox("没有解析成功")
            Exit Sub
        End If

        For Each record As DnsRecordBase In response.AnswerRecords

            ' TryCast yields Nothing for answers that are not A records, so those answers are
            ' skipped.
            Dim aRecord = TryCast(record, ARecord)

            If Not IsNothing(aRecord) Then
                MsgBox(String.Format("解析成功{0}{1}", aRecord.Address.ToString, vbNewLine))
            Else
            End If
        Next

    End Sub

    Public Sub runingDnsServer(ipadd As System.Net.IPAddress)
        ' Stops the previous server before replacing it, so the field refers to only one started
        ' instance.
        If Not IsNothing(dnsServer) Then
            dnsServer.Stop()

        End If

        dnsServer = New DnsServer(ipadd, 50, 50, 53)
        dnsServer.Start()
    End Sub

    Private Function ProcessQuery(message As DnsMessageBase, clientAddress As IPAddress, protocol As ProtocolType) As DnsMessageBase
        ' Clearing IsQuery turns the incoming message itself into the response.
        message.IsQuery = False

        Dim DnsMessage As DnsMessage
        DnsMessage = TryCast(message, DnsMessage)

        ' A message that is not a DnsMessage, or that has no questions, gets ServerFailure; any
        ' other message comes back with only IsQuery changed.
        If DnsMessage Is Nothing OrElse Not DnsMessage.Questions.Count > 0 Then
            message.ReturnCode = ReturnCode.ServerFailure
        Else
            If DnsMessage.Questions(0).RecordType = RecordType.A Then
                For Each question As DnsQuestion In DnsMessage.Questions
                Next question

            Else
            End If
        End If
        Return message
    End Function

End Class
