Imports Newtonsoft.Json
Public Class FrmLogin
    Private _isRecordPassWord As Boolean '是否记住密码
    Private _isAutoLogin As Boolean '是否自动登录
    ''' <summary>
    ''' Set while BtnLogin_Click runs, so a nested click or timer tick during a login attempt
    ''' returns early instead of starting a second request.
    ''' </summary>
    Private _isLogging As Boolean
    ''' <summary>
    ''' Sent as the appid field of every login request.
    ''' </summary>
    Private _appid As Integer = 6

    Private Sub FrmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Runs first so the two flags hold the stored values before the check boxes are set from
        ' them below.
        LoadSettings()
        Try
            ' If decrypting the stored account throws, the box is left empty and the form still
            ' loads; the password box below works the same way.
            TxtUserName.Text = Aes128.DecryptStr(My.Settings.UserAccount, Aes128.ServerAesKey)

        Catch ex As Exception
            TxtUserName.Text = String.Empty
        End Try

        Try
            TxtPwd.Text = Aes128.DecryptStr(My.Settings.UserPassword, Aes128.ServerAesKey)

        Catch ex As Exception
            TxtPwd.Text = String.Empty
        End Try

        ' Setting Checked raises CheckedChanged, which writes the same value back into the field,
        ' so the flags and boxes stay in step.
        ChkAutoLogin.Checked = _isAutoLogin
        ChkRecordPwd.Checked = _isRecordPassWord
        Me.Text = String.Format("{0} {1}", Application.ProductName, Application.ProductVersion)

    End Sub

    Private Sub LoginForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If _isAutoLogin Then
            ' The timer starts only after the form is visible; each tick tries a login through the
            ' button.
            TmrAutoLogin.Start()
        End If
    End Sub

    Private Sub FrmLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()

    End Sub

    Private Sub BtnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLogin.Click
        ' Any login attempt cancels a pending auto-login, so the timer cannot start another
        ' attempt afterwards.
        CloseAutoLogin()
        If _isLogging Then
            Return
        End If
        _isLogging = True

        Dim account As String = TxtUserName.Text
        Dim password As String = TxtPwd.Text
        Try
            CheckUserAccount(account)
            CheckUserPassword(password)
            ' The checks above throw before any network call; failures from checks, request or
            ' parsing all reach the Catch and are shown to the user.
            Dim result = GetAccountAuth(account, password, _appid)
            Dim f As FrmMain = New FrmMain()
            f.Account = account
            f.AccountAuth = result.Data
            f.Show()
            ' FrmMain gets the account and auth data before it is shown, and closing this form
            ' raises FormClosing, which saves the settings.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, , "登录失败")
        End Try


        ' Cleared after both success and failure, so the user can try again after an error.
        _isLogging = False

    End Sub


    Private Function GetAccountAuth(user As String, pwd As String, appid As Integer) As LoginReturn
        ' Both values are URL-escaped for the form body, so an account such as "a&b" is sent as
        ' "a%26b" and cannot add extra fields.
        Dim raw = HttpMothod.PostData(My.Settings.LoginApiUrl, $"Uid={Uri.EscapeDataString(user)}&Pwd={Uri.EscapeDataString(pwd)}&appid={_appid}")
        If String.IsNullOrWhiteSpace(raw) Then Throw New Exception("用户鉴权异常，请联系管理员")
        Dim result As LoginReturn = JsonConvert.DeserializeObject(Of LoginReturn)(raw)
        If result Is Nothing Then Throw New Exception("解析用户权限错误!")
        ' Only status 200 counts as success; any other status becomes an exception carrying the
        ' server's status and message.
        If result.Status <> 200 Then Throw New Exception($"Status: {result.Status} Msg:{result.Message}")
        Return result
    End Function

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        Me.Close()

    End Sub

    Private Sub ChkKeepPwd_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkRecordPwd.CheckedChanged
        _isRecordPassWord = ChkRecordPwd.Checked

    End Sub

    Private Sub Chk_AutoLogin_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkAutoLogin.CheckedChanged
        _isAutoLogin = ChkAutoLogin.Checked

    End Sub

    ''' <summary>
    ''' Editing either box cancels a pending auto-login.
    ''' </summary>
    Private Sub TxtPwd_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtUserName.TextChanged, TxtPwd.TextChanged
        CloseAutoLogin()

    End Sub


    Private Sub LoginForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()

    End Sub

    Private Sub TmrAutoLogin_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TmrAutoLogin.Tick
        ' With no user name the tick does nothing and the timer keeps running, so it checks again
        ' on the next tick.
        If String.IsNullOrEmpty(TxtUserName.Text) Then Return
        BtnLogin.PerformClick()

    End Sub

    Private Sub CheckUserAccount(ByVal userAccount As String)
        If String.IsNullOrWhiteSpace(userAccount) Then Throw New Exception("请输入用户账号!")

    End Sub

    Private Sub CheckUserPassword(ByVal userPassword As String)
        If String.IsNullOrWhiteSpace(userPassword) Then Throw New Exception("请输入密码!")

    End Sub

    Private Sub LoadSettings()
        My.Settings.Reload()
        _isAutoLogin = My.Settings.IsAutoLogin
        _isRecordPassWord = My.Settings.IsRecordPassWord

    End Sub

    Private Sub SaveSettings()
        My.Settings.IsAutoLogin = _isAutoLogin
        My.Settings.IsRecordPassWord = _isRecordPassWord
        ' The account and password are stored encrypted only when remember-password is on;
        ' otherwise both are cleared, so the next load shows empty boxes.
        If _isRecordPassWord Then
            My.Settings.UserAccount = Aes128.EncryptStr(TxtUserName.Text, Aes128.ServerAesKey)
            My.Settings.UserPassword = Aes128.EncryptStr(TxtPwd.Text, Aes128.ServerAesKey)
        Else
            My.Settings.UserAccount = String.Empty
            My.Settings.UserPassword = String.Empty

        End If

        My.Settings.Save()
    End Sub

    Private Sub CloseAutoLogin()
        If TmrAutoLogin.Enabled Then
            TmrAutoLogin.Stop()
            ' The title changes only if the timer was running, so calling this again does nothing.
            Me.Text = String.Format("{0} Login [Auto Login Cancelled...]", My.Application.Info.ProductName)
        End If

    End Sub

End Class
