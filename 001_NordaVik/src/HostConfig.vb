''' <summary>
''' Checks host network text fields before they are stored. Each check returns False and leaves the
''' ByRef target unchanged on bad input, and writes the value into it only when the check passes.
''' </summary>
Public Class HostConfig
    Public Ischeck As Boolean = False
    Public LoadIP As String ''内网IP
    Public IPType As String ''DHCP/静态
    Public IPMask As String ''子网掩码ipmask
    Public IPGateway As String ''网关
    Public IPDNS As String ''DNS
    Public Port As String ''内网端口
    Public Remark As String ''主机备注
    Public ServerIP As String ''远程主机
    Public ServerPort As String ''远程端口
    Public Function IFNetworkFormat(ByRef attribute As String, val As String) As Boolean
        If String.IsNullOrEmpty(val) Then
            Return False
        End If
        Dim ips As String() = val.Trim.Split("."c)
        If ips.Length = 4 Then
            For Each ip As String In ips
                If Not IsNumeric(ip) Then

                    Return False
                Else
                    If CDbl(ip) < 0 OrElse CDbl(ip) > 255 Then

                        Return False
                    End If
                End If
            Next
        Else
            Return False
        End If
        attribute = val.Trim
        Return True
    End Function

    Public Function IFPortisNumber(ByRef attribute As String, val As String) As Boolean

        If String.IsNullOrEmpty(val) Then
            Return False
        End If
        ' Accepts 0 to 65535 after trimming, but the value stored into attribute is the untrimmed
        ' input.
        If Not IsNumeric(val.Trim) Then
            Return False
        ElseIf CInt(val.Trim) < 0 OrElse CInt(val.Trim) > 65535 Then
            Return False
        End If
        attribute = val
        Return True
    End Function

End Class
