Imports MySql.Data.MySqlClient

Partial Public Class FrmMain

    ''' <summary>
    ''' 编译逻辑表：刷新配置信息，保存 .pelretia 到 savePath，并在旁边写出 .dat
    ''' </summary>
    Public Function TableInteractionprojectCompile(savePath As String, IsShowCompileResult As Boolean, ifCfgVerPlusPlus As Boolean, dic As List(Of Dictionary(Of String, String))) As Boolean
        ' Without a loaded table nothing is refreshed, created or written, and the caller sees
        ' False.
        If IsNothing(_TableInteraction) Then
            MsgBox("未选择模型")
            Return False
        End If
        ' The configuration info is refreshed first. The version-increment flag is passed through,
        ' and a failed refresh stops before any folder or file is touched.
        If UpdateConfigInfo(Now, ifCfgVerPlusPlus) = False Then Return False
        ' The refreshed info is attached before Save, so the written .pelretia carries it.
        _TableInteraction.ConfigInfo = _ConfigInfo
        ' Directory.CreateDirectory creates every missing level of the folder and does nothing if
        ' it already exists, so the Save below has a folder to write into.
        IO.Directory.CreateDirectory(GetFilePath(savePath))
        ' AndAlso makes the byte compile run only after Save succeeds, and either failure returns
        ' False.
        Return _TableInteraction.Save(savePath) AndAlso _TableInteraction.TableCompiletoByte(savePath, IsShowCompileResult, ifCfgVerPlusPlus)
    End Function

    ''' <summary>
    ''' 逻辑表发布后更新房型记录，并写入 tbl_profile_upload_logs
    ''' </summary>
    Private Function UpdateDatabasePelretia(fileName As String, fileMd5 As String, datMd5 As String, newcfgVer As String, notes As String, fromDic As Dictionary(Of String, String()), roomTypeId As String, loadPath As String) As Boolean
        ' A key missing from the release dialog's result defaults to four empty strings, so
        ' indexes 1 (name) and 2 (MD5) below can always be read.
        Dim l2 As String() = If(fromDic.ContainsKey("App_Cfg_For_L2"), fromDic("App_Cfg_For_L2"), {"", "", "", ""})
        Dim l4 As String() = If(fromDic.ContainsKey("App_Cfg_For_L4"), fromDic("App_Cfg_For_L4"), {"", "", "", ""})
        ' Every ".pelretia" in the name is replaced; for example "8_Config-A.pelretia" becomes
        ' "8_Config-A.dat".
        Dim datName As String = fileName.Replace(".pelretia", ".dat")
        ' One timestamp with milliseconds is taken once and bound into both statements, so the
        ' room-type row and its log row carry the same time.
        Dim nowText As String = Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
        Try
            ' Both statements share this one connection without a transaction. If the log insert
            ' throws, the room-type update already executed stays in place while False is
            ' returned.
            Using conn As New MySqlConnection(DbConnString)
                conn.Open()
                ' The row is matched by ROOM_TYPE_OLD_ID. The affected-row count is not checked,
                ' so an ID that matches nothing still reaches Return True.
                Using cmd As New MySqlCommand("UPDATE TBL_ROOM_TYPE_LIST SET CONFIG_XML=@file,CONFIG_XML_MD5=@filemd5,CONFIG_BIN=@dat,CONFIG_BIN_MD5=@datmd5,CFG_CURR_VER=@ver,ConfigUploadDateTime=@now,DESCRIPTION=@notes,Cfg_Type='CFG_TYPE_PELRETIA',App_Cfg_For_L2=@l2,App_Cfg_For_L2_MD5=@l2md5,App_Cfg_For_L4=@l4,App_Cfg_For_L4_MD5=@l4md5,APPTYPE='App_Cfg' WHERE ROOM_TYPE_OLD_ID=@id", conn)
                    cmd.Parameters.AddWithValue("@file", fileName)
                    cmd.Parameters.AddWithValue("@filemd5", fileMd5)
                    cmd.Parameters.AddWithValue("@dat", datName)
                    cmd.Parameters.AddWithValue("@datmd5", datMd5)
                    cmd.Parameters.AddWithValue("@ver", newcfgVer)
                    cmd.Parameters.AddWithValue("@now", nowText)
                    cmd.Parameters.AddWithValue("@notes", notes)
                    cmd.Parameters.AddWithValue("@l2", l2(1))
                    cmd.Parameters.AddWithValue("@l2md5", l2(2))
                    cmd.Parameters.AddWithValue("@l4", l4(1))
                    cmd.Parameters.AddWithValue("@l4md5", l4(2))
                    cmd.Parameters.AddWithValue("@id", roomTypeId)
                    cmd.ExecuteNonQuery()
                End Using
                ' The log row adds, on top of the values in the update, the upload directory, RCU
                ' model, hotel code, application version, logged-in account, Windows user name and
                ' MAC address.
                Using cmd As New MySqlCommand("INSERT INTO tbl_profile_upload_logs (Directory,XML_FileName,DAT_FileName,Version,UploadDateTime,XLM_MD5,DAT_MD5,RoomTypeID,Remark,RCU_Model,HotelID,ConfigApp_Ver,Author,PC_NAME,PC_MAC) VALUES (@dir,@file,@dat,@ver,@now,@filemd5,@datmd5,@id,@notes,@model,@hotel,@appver,@author,@pc,@mac)", conn)
                    cmd.Parameters.AddWithValue("@dir", loadPath)
                    cmd.Parameters.AddWithValue("@file", fileName)
                    cmd.Parameters.AddWithValue("@dat", datName)
                    cmd.Parameters.AddWithValue("@ver", newcfgVer)
                    cmd.Parameters.AddWithValue("@now", nowText)
                    cmd.Parameters.AddWithValue("@filemd5", fileMd5)
                    cmd.Parameters.AddWithValue("@datmd5", datMd5)
                    cmd.Parameters.AddWithValue("@id", roomTypeId)
                    cmd.Parameters.AddWithValue("@notes", notes)
                    cmd.Parameters.AddWithValue("@model", _TableInteraction._RcuModelName)
                    cmd.Parameters.AddWithValue("@hotel", _project.HotelCode)
                    cmd.Parameters.AddWithValue("@appver", Application.ProductVersion)
                    cmd.Parameters.AddWithValue("@author", Account)
                    cmd.Parameters.AddWithValue("@pc", Environment.UserName)
                    cmd.Parameters.AddWithValue("@mac", GetMACaddress)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            ' An exception from opening or from either statement ends here, and the caller gets
            ' False.
            MsgBox(String.Format("更新数据库失败,请重新发布：{0}", ex.Message))
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 把选定的固件写入房型记录的 lv 列（App_Cfg_For_L2 / App_Cfg_For_L4）
    ''' </summary>
    Function TableUploadFirmwareToSql(insertClunm As Dictionary(Of String, String), lv As String) As Boolean
        ' The dictionary indexer throws if the "FileName" key is absent. An empty name returns
        ' False without opening a connection.
        If String.IsNullOrEmpty(insertClunm("FileName")) Then Return False
        Using conn As New MySqlConnection(DbConnString)
            conn.Open()
            ' lv is pasted into two column names, lv and lv + "_MD5", so it must be a real column
            ' name such as App_Cfg_For_L2. The other values go in as parameters.
            Using cmd As New MySqlCommand($"UPDATE TBL_ROOM_TYPE_LIST SET `Cfg_Type`='CFG_TYPE_PELRETIA',`{lv}`=@file,`{lv}_MD5`=@md5,`APPTYPE`=@type WHERE `ROOM_TYPE_OLD_ID`=@id", conn)
                cmd.Parameters.AddWithValue("@file", insertClunm("FileName"))
                cmd.Parameters.AddWithValue("@md5", insertClunm("MD5Val"))
                cmd.Parameters.AddWithValue("@type", insertClunm("AppType"))
                cmd.Parameters.AddWithValue("@id", insertClunm("ROOM_TYPE_ID"))
                ' True means at least one row matched. There is no Catch, so connection or query
                ' errors reach the caller.
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Using
    End Function

End Class
