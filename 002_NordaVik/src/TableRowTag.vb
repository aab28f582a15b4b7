''' <summary>
''' 表装订时，表行参数
''' </summary>
''' <remarks></remarks>
Public Class TableRowTag
    Public Sub New()
    End Sub
    Public G_DicRow As New Dictionary(Of Integer, String)
    Public G_DevModeName As String '设备大类名
    Public G_DevNodeName As String '设备节点大类名
    Public G_DevNodeIndex As Integer '即可播放时间编号
    ''' <summary>
    ''' Entries have the form "DataValue Name". Neither overload clears this list, so repeated calls
    ''' append duplicates.
    ''' </summary>
    Public G_KeyType As New List(Of String)


    ''' <summary>
    ''' Adds every event of each device type with that name, so several types sharing the name all
    ''' contribute their events.
    ''' </summary>
    Public Sub Set_G_Attributes(ByVal devtypeName As String, ByVal gDeviceObjectClasses As DeviceObjectClasses)

        For Each type As DeviceObjectType In gDeviceObjectClasses.DeviceClass
            If type.Name.Equals(devtypeName) Then
                For Each evn As DeviceChildNodeEvent In type.Events
                    G_KeyType.Add(String.Format("{0} {1}", evn.DataValue, evn.Name))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' The match is by whole value, so an index of "12" takes only events whose DataValue is
    ''' "12".
    ''' </summary>
    Public Sub Set_G_Attributes(ByVal devtypeName As String, ByVal gDeviceObjectClasses As DeviceObjectClasses, ByVal index As String)

        For Each type As DeviceObjectType In gDeviceObjectClasses.DeviceClass
            If type.Name.Equals(devtypeName) Then
                For Each evn As DeviceChildNodeEvent In type.Events
                    ' The index must not be Nothing, since Equals is called on it.
                    If index.Equals(evn.DataValue) Then
                        G_KeyType.Add(String.Format("{0} {1}", evn.DataValue, evn.Name))
                    End If
                Next
            End If
        Next
    End Sub
End Class
