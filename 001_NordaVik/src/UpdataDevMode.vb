''' <summary>
''' 更新模型：把模型文件上传到 FTP 的 \Data\Model\&lt;类型&gt;\，并写入 tbl_model_file_data，后台同步(pelretiaFtpServer)再下发到各电脑
''' </summary>
Public Class UpdataDevMode
    ''' <summary>
    ''' Each save writes this value into the row's Author column, and SaveModelRow turns Nothing
    ''' into an empty string.
    ''' </summary>
    Public Author As String

    Private Sub BtnBrowse_Click(sender As Object, e As EventArgs) Handles BtnBrowse.Click
        Using dia As New OpenFileDialog()
            dia.Filter = "模型文件(*.xml)|*.xml|所有文件(*.*)|*.*"
            If dia.ShowDialog() = DialogResult.OK Then TxtModelFile.Text = dia.FileName
        End Using
    End Sub

    Private Sub BtnUpload_Click(sender As Object, e As EventArgs) Handles BtnUpload.Click
        ' Spaces are trimmed first and then backslashes, so " \Hotel\ " becomes "Hotel" and the
        ' remote path gets no doubled separators.
        Dim modelType As String = CboModelType.Text.Trim().Trim("\"c)
        If modelType = "" OrElse Not IO.File.Exists(TxtModelFile.Text) Then
            MsgBox("请选择模型类型和模型文件")
            Return
        End If
        '与 pelretiaFtpServer 的约定：远程路径 = Directory + "\" + XML_FileName，XLM_MD5 为大写十六进制
        Dim dirPath As String = "\Data\Model\" & modelType
        Dim fileName As String = IO.Path.GetFileName(TxtModelFile.Text)
        ' The hash of the local file's bytes becomes uppercase hex with the dashes removed, so
        ' bytes 0A FF give "0AFF". It is taken before the upload, so the stored value matches the
        ' file sent.
        Dim md5 As String = BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(IO.File.ReadAllBytes(TxtModelFile.Text))).Replace("-", "")
        Try
            ' Connection parameters are set on the type before CreateObject is called, and the
            ' host is then set on the instance.
            TELROLIXModule.TelrolixFtp.InitConnectParams(My.Settings.FtpPort, My.Settings.FtpUser, My.Settings.FtpPassword)
            Dim ftp As TELROLIXModule.TelrolixFtp = TELROLIXModule.TelrolixFtp.CreateObject()
            ftp.FtpHost = My.Settings.FtpHost
            ' The remote path looks like \Data\Model\Hotel\a.xml. Any status other than Success
            ' returns before the database is touched, so no row is written for a file that failed
            ' to upload.
            If ftp.FtpUpload2(dirPath & "\" & fileName, TxtModelFile.Text) <> FluentFTP.FtpStatus.Success Then
                MsgBox("上传文件错误！")
                Return
            End If
            ' The row is saved only after a successful upload. Exceptions from the FTP step or the
            ' database step both end in the Catch message.
            SaveModelRow(dirPath, fileName, md5)
            MsgBox("模型更新完成")
        Catch ex As Exception
            MsgBox("模型更新失败：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 已有同目录同名的行则更新 MD5 与作者，否则新增一行
    ''' </summary>
    Private Sub SaveModelRow(dirPath As String, fileName As String, md5 As String)
        Using conn As New MySql.Data.MySqlClient.MySqlConnection(My.Settings.DbConnString)
            conn.Open()
            Using cmd As New MySql.Data.MySqlClient.MySqlCommand("UPDATE tbl_model_file_data SET XLM_MD5 = @md5, Available = 1, Author = @author WHERE Directory = @dir AND XML_FileName = @name", conn)
                cmd.Parameters.AddWithValue("@md5", md5)
                cmd.Parameters.AddWithValue("@author", If(Author, ""))
                cmd.Parameters.AddWithValue("@dir", dirPath)
                cmd.Parameters.AddWithValue("@name", fileName)
                ' When the update reports zero rows, the same command is reused with insert text,
                ' and its four bound parameters carry over unchanged.
                If cmd.ExecuteNonQuery() = 0 Then
                    cmd.CommandText = "INSERT INTO tbl_model_file_data (Directory, XML_FileName, XLM_MD5, Available, Author) VALUES (@dir, @name, @md5, 1, @author)"
                    cmd.ExecuteNonQuery()
                End If
            End Using
        End Using
    End Sub
End Class
