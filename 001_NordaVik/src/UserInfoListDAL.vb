''' <summary>
''' 登录用户的一条酒店权限（_loginData 的值），以及用户权限表名
''' </summary>
Public Class UserInfoListDAL
    ''' <summary>
    ''' The three constants are table names. The other public fields hold one hotel authority entry
    ''' per instance.
    ''' </summary>
    Public Const UserInfo As String = "dbo.Users"
    Public Const UserAuthoes As String = "dbo.UserAutho"
    Public Const Authority As String = "dbo.Authority"
    Public HotelGroupsName As String
    Public Code As String
    Public HotelName As String
    Public AuthorityId As Integer
    Public AuthotypeId As Integer
End Class
