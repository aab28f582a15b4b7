' Declares the main form's tree-level enum and FTP icon callback delegate, plus serializable data
' classes: a demo object holding a RoomType, a RoomType record whose fields are all strings, and
' an XML-mapped list of device classes that can be searched by name. Deserializing a
' "DeviceObjects" root turns each repeated "DeviceClass" element into one list entry.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices
Imports System.Byte
Imports System.Xml
Imports System.Text
Imports System.Text.RegularExpressions 'using 正则表达式的包	
Imports System.Runtime.InteropServices
Imports FlexCell

Imports System.Management
Imports System.Xml.Serialization

Imports FluentFTP

Imports System.Windows.Forms.VisualStyles
Imports System.Threading.Thread
Imports VB = Microsoft.VisualBasic

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


#Region "form Method"
    ''' <summary>
    ''' Numbered 0 to 3, from hotel down to device.
    ''' </summary>
    Public Enum EnumTreeLevel
        HotelName = 0
        RoomType = 1
        RCU = 2
        Device = 3
    End Enum

    Public Delegate Sub setFtpIcon_lab(ByVal ftpFlag As Integer)
#End Region


#Region "Table Method"

#End Region


End Class
#Region "Class"
<Serializable()>
Public Class DemoClass
    Public Name As String = "N"
    Public Age As String = "A"
    Public Room As New RoomType
    ''' <summary>
    ''' The integers become the strings "1" through "5" on assignment.
    ''' </summary>
    Public Sub New()
        Room.HotelID = 1
        Room.RoomType = 2
        Room.XmlFile = 3
        Room.BinFile = 4
        Room.BinFileMd5 = 5
    End Sub
    ''' <summary>
    ''' With the defaults this yields "Name:N,Age:A,HID:1,HT:2".
    ''' </summary>
    Overrides Function ToString() As String
        Return String.Format("Name:{0},Age:{1},HID:{2},HT:{3}", Name, Age, Room.HotelID, Room.RoomType)
    End Function
End Class
<Serializable()>
Public Class RoomType
    Public Property HotelID As String
    Public Property HotelCode As String
    Public Property RoomType As String
    Public Property RoomTypeIdx As String
    Public Property XmlFile As String
    Public Property BinFile As String
    Public Property BinFileMd5 As String
    Public Property CfgCurrVer As String
    Public Property PassWord As String
    Public Property CfgVersion As String
    Public Property App_Cfg_For_L2 As String
    Public Property App_Cfg_For_L4 As String
    Public Property APP_Type As String
End Class
<XmlRoot("DeviceObjects")>
Public Class DeviceObjectClasses
    ''' <summary>
    ''' Creating the list here lets FindDeviceClass on a new instance loop over nothing instead of
    ''' failing.
    ''' </summary>
    Public Sub New()
        DeviceClass = New List(Of DeviceObjectType)
    End Sub
    <XmlElement("DeviceClass")>
    Public DeviceClass As List(Of DeviceObjectType)

    ''' <summary>
    ''' Returns the first name match, ignoring case, or Nothing when none matches or the list is
    ''' empty.
    ''' </summary>
    Public Function FindDeviceClass(ByVal name As String) As DeviceObjectType
        For Each iii As DeviceObjectType In DeviceClass
            If String.Compare(name, iii.Name, True) = 0 Then
                Return iii
            End If
        Next
        Return Nothing
    End Function

End Class
#End Region
