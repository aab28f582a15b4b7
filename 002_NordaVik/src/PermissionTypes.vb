Public Class PermissionTypes
    ''' <summary>
    ''' 权限对应的项目的ID
    ''' </summary>
    Public Enum PerID
        #Region "发布作品"
        ''' <summary>
        ''' 发布作品
        ''' </summary>
        PublishProject = 22
        #End Region


        #Region "高级开发"
        ''' <summary>
        ''' 高级开发
        ''' </summary>
        AdvancedDevelopment = 23
        #End Region

        #Region "项目锁定"
        ''' <summary>
        ''' 项目锁定
        ''' </summary>
        ProjectLock = 24
        #End Region
    End Enum

    ''' <summary>
    ''' Values are explicit, so reordering members keeps their numbers. Access rises from 0 to 3,
    ''' while 4 and 5 mean allow and refuse.
    ''' </summary>
    Public Enum PerType
        Per_Ban = 0 '完全禁止，隐藏，不显示
        Per_Onlyread = 1 '只读，不可操作
        Per_ReadWrite = 2 '读写删除，及普通授权
        Per_Manag = 3 '管理权限，编辑其他人的资料
        Per_Allow = 4 '允许，普通操作
        Per_Refused = 5 '不允许，拒绝操作
    End Enum
End Class
