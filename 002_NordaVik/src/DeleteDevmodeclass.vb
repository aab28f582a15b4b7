''' <summary>
''' Keeps a two-level switch configuration (text key, then integer key), a text-keyed map of
''' DeviceModel objects and an integer flag, all set once by the constructor.
''' </summary>
Public Class DeleteDevmodeclass


    '2.定义全局变量
    Public G_SwitchConfig As Dictionary(Of String, Dictionary(Of Integer, String))
    Public G_DeviceModuleDic As Dictionary(Of String, DeviceModel)
    Public G_DevModeInserfilag As Integer


    Public Sub New(ByVal SwitchConfig As Dictionary(Of String, Dictionary(Of Integer, String)), ByVal DeviceModuleDic As Dictionary(Of String, DeviceModel), ByVal DevModeInserfilag As Integer)

        ' Assignment keeps the caller's dictionary objects rather than copies, so edits made
        ' through either reference show in both.
        G_SwitchConfig = SwitchConfig
        G_DeviceModuleDic = DeviceModuleDic
        G_DevModeInserfilag = DevModeInserfilag
    End Sub


End Class
