' Sends a string body by HTTP POST with HttpWebRequest and returns the whole response body as
' text. PostData encodes the body as UTF-8 and takes the content type as a parameter, which
' defaults to form encoding. PostData2 calls it with a JSON content type.
Imports System.Net
Imports System.IO
Imports System.Text

Public NotInheritable Class HttpMothod

    Public Shared Function PostData(url As String, data As String, Optional contentType As String = "application/x-www-form-urlencoded") As String
        '取消"Expect: 100-continue"验证，防止返回"远程服务器返回错误: (417)"
        ServicePointManager.Expect100Continue = False
        Dim repData As HttpWebRequest = WebRequest.Create(url)
        '请求方式
        repData.Method = "POST"
        '内容类型
        repData.ContentType = contentType
        '把字符串转为字节
        Dim bp As New UTF8Encoding()
        ' ContentLength must be the byte count, not the character count. For example, "é" is one
        ' character but two UTF-8 bytes.
        Dim byteReq As Byte() = bp.GetBytes(data)
        '请求长度
        repData.ContentLength = byteReq.Length
        '请求流
        Dim reqStream As Stream = repData.GetRequestStream()
        reqStream.Write(byteReq, 0, byteReq.Length)
        ' The request stream is closed before GetResponse so that the whole body is sent first.
        reqStream.Close()
        '获得响应流
        Using sr As New StreamReader(repData.GetResponse().GetResponseStream())
            ' GetResponse throws a WebException for HTTP error statuses, so this function returns
            ' text only for success responses.
            Return sr.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' 以 JSON 正文（UTF-8）POST，返回整个响应文本。
    ''' </summary>
    Public Shared Function PostData2(url As String, data As String) As String
        Return PostData(url, data, "application/json")
    End Function

End Class
