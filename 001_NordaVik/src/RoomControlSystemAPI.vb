''' <summary>
''' 后台管理接口（My.Settings.CloudApiUrl）：表单方式 POST，返回 JSON
''' </summary>
Public Class RoomControlSystemAPI
    ''' <summary>
    ''' Joins the base URL and path, posts the form string and deserializes the response body into
    ''' T. Exceptions reach the caller.
    ''' </summary>
    Public Shared Function Post(Of T)(path As String, form As String) As T
        Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of T)(HttpMothod.PostData(My.Settings.CloudApiUrl & path, form))
    End Function

    ''' <summary>
    ''' 获取房间的网络设置，失败返回 Nothing
    ''' </summary>
    Public Shared Function API_AllocationBarCode(roomNumber As String, hotelID As String) As APIRoomNode
        Try
            ' Both values are URL-escaped, and Nothing is sent as empty; a room number of "A 1" is
            ' sent as "RoomNumber=A%201".
            Return Post(Of APIRoomNode)("/api/AllocationBarCode", $"RoomNumber={Uri.EscapeDataString(If(roomNumber, ""))}&HotelID={Uri.EscapeDataString(If(hotelID, ""))}")
        Catch ex As Exception
            Console.WriteLine($"AllocationBarCode Error:{ex.Message}")
            Return Nothing
        End Try
    End Function
End Class
