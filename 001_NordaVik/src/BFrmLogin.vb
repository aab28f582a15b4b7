''' <summary>
''' Login window that collects an account and password, checks them against a login web API and, on
''' success, opens FrmMain with the account, the password and the returned authorization data before
''' closing itself. Saved credentials are read from application settings at load. They are written
''' back AES-encrypted on closing when password recording is on. Placeholder text stands in for
''' empty boxes, so the login path maps it back to empty before validation. _isLogging blocks
''' re-entrant login clicks, and clicking login or editing either box stops the auto-login timer.
''' </summary>
Public Class BFrmLogin
    Private _isRecordPassWord As Boolean
    Private _isAutoLogin As Boolean
    Private _isLogging As Boolean
    ''' <summary>
    ''' Value posted as the appid form field by GetAccountAuth.
    ''' </summary>
    Private _appid As Integer = 6

    Private Sub FrmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadSettings()
        Try
            TxtUserName.ForeColor = Color.FromArgb(0, 155, 134)
            ' Any decryption error is swallowed, so a missing or unreadable saved value just
            ' leaves the box as it was.
            TxtUserName.Text = Aes128.DecryptStr(My.Settings.UserAccount, Aes128.ServerAesKey)
        Catch ex As Exception
        End Try
        Try
            TxtPwd.ForeColor = Color.FromArgb(0, 155, 134)
            TxtPwd.Text = Aes128.DecryptStr(My.Settings.UserPassword, Aes128.ServerAesKey)
        Catch ex As Exception
        End Try
        '设置初始值
        Me.TxtUserName_Leave(Nothing, Nothing)
        ' Called directly to put placeholders into boxes still blank after loading; the password
        ' placeholder also appears whenever the account box holds its placeholder.
        Me.TxtPwd_Leave(Nothing, Nothing)

        Me.ChkAutoLogin.Checked = _isAutoLogin
        Me.ChkRecordPwd.Checked = _isRecordPassWord

        Text = String.Format("{0} {1}", Application.ProductName, Application.ProductVersion)
    End Sub

    Private Sub LoginForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If _isAutoLogin Then Me.TmrAutoLogin.Start()
    End Sub

    Private Sub FrmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.SaveSettings()
    End Sub


    Private Sub BtnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLogin.Click
        CloseAutoLogin()
        ' A second click while a login is running returns at once.
        If (_isLogging) Then Return

        _isLogging = True
        BtnLogin.BackgroundImage = My.Resources._6

        ' Placeholder text counts as empty so the checks below reject it; real input is passed on
        ' untrimmed.
        Dim userAccount As String = If(TxtUserName.Text.Trim.Equals("请输入账号"), String.Empty, TxtUserName.Text)
        Dim userPassword As String = If(TxtPwd.Text.Trim.Equals("请输入密码"), String.Empty, TxtPwd.Text)

        Try
            CheckUserAccount(userAccount)
            CheckUserPassword(userPassword)

            ' Throws on an empty response, unparsable JSON or a status other than 200; the catch
            ' shows that message to the user.
            Dim authdata = GetAccountAuth(userAccount, userPassword, _appid)

            Dim formMain As New FrmMain()

            formMain.Account = userAccount
            formMain.Pawss = userPassword
            formMain.AccountAuth = authdata.Data
            formMain.Show()

            ' Closing runs the FormClosing handlers, which save the settings.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, , "登录失败")
            ' Restores the button image only on failure; on success the form has already closed.
            BtnLogin.BackgroundImage = My.Resources._5
        End Try

        _isLogging = False
    End Sub

    ''' <summary>
    ''' Posts Uid and Pwd, each URL-escaped, plus _appid as a form body to the configured login URL,
    ''' and returns the parsed result only when its Status is 200.
    ''' </summary>
    Private Function GetAccountAuth(user As String, pwd As String, appid As Integer) As LoginReturn
        'Post
        Dim res = HttpMothod.PostData(My.Settings.LoginApiUrl, $"Uid={Uri.EscapeDataString(user)}&Pwd={Uri.EscapeDataString(pwd)}&appid={_appid}")

        If String.IsNullOrWhiteSpace(res) Then
            Throw New Exception($"用户鉴权异常，请联系管理员")
        End If

        Dim loginreturn = Newtonsoft.Json.JsonConvert.DeserializeObject(Of LoginReturn)(res)
        If loginreturn Is Nothing Then
            Throw New Exception($"解析用户权限错误!")
        End If

        If loginreturn.Status <> 200 Then
            Throw New Exception($"Status: {loginreturn.Status} Msg:{loginreturn.Message}")
        End If

        Return loginreturn
    End Function

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub ChkKeepPwd_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkRecordPwd.CheckedChanged
        _isRecordPassWord = ChkRecordPwd.Checked
    End Sub

    Private Sub Chk_AutoLogin_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkAutoLogin.CheckedChanged
        _isAutoLogin = ChkAutoLogin.Checked
    End Sub

    Private Sub TxtPwd_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPwd.TextChanged, TxtUserName.TextChanged
        CloseAutoLogin()
    End Sub

    Private Sub LoginForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    Private Sub TmrAutoLogin_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrAutoLogin.Tick
        If String.IsNullOrEmpty(TxtUserName.Text) Then
            Return
        End If
    End Sub

    Private Sub CheckUserAccount(ByVal userAccount As String)
        If String.IsNullOrWhiteSpace(userAccount) Then Throw New Exception("请输入用户账号!")
    End Sub

    Private Sub CheckUserPassword(ByVal userPassword As String)
        If String.IsNullOrWhiteSpace(userPassword) Then Throw New Exception("请输入密码!")
    End Sub

    Private Sub LoadSettings()
        My.Settings.Reload()

        ' Auto-login is reset to off at every load whatever was saved, so Shown does not start the
        ' timer.
        _isAutoLogin = False
        _isRecordPassWord = My.Settings.IsRecordPassWord
    End Sub

    Private Sub SaveSettings()
        My.Settings.IsAutoLogin = _isAutoLogin
        My.Settings.IsRecordPassWord = _isRecordPassWord
        ' When recording is on, the current box text is encrypted as is, which can include the
        ' placeholder strings; otherwise both stored values are cleared.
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
            ' The title changes only when the timer was actually running.
            Text = String.Format("{0} Login [Auto Login Cancelled...]", My.Application.Info.ProductName)
        End If
    End Sub

    Private Sub TxtPwd_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPwd.Enter
        If TxtPwd.Text.Trim.Equals("请输入密码") Then
            TxtPwd.Text = ""
            ' Masking starts once the placeholder is cleared.
            TxtPwd.PasswordChar = "*"c
        End If
    End Sub

    Private Sub TxtUserName_Enter(sender As Object, e As EventArgs) Handles TxtUserName.Enter
        If TxtUserName.Text.Trim.Equals("请输入账号") Then TxtUserName.Text = ""
    End Sub

    Private Sub TxtUserName_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtUserName.Leave
        If String.IsNullOrWhiteSpace(TxtUserName.Text) Then
            TxtUserName.ForeColor = Color.FromArgb(0, 155, 134)
            TxtUserName.Text = "请输入账号"
        End If
    End Sub

    Private Sub TxtPwd_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPwd.Leave
        TxtPwd.PasswordChar = "*"c
        ' The placeholder is shown unmasked when the password is blank or the account still shows
        ' its own placeholder; otherwise the text stays masked.
        If String.IsNullOrWhiteSpace(TxtPwd.Text) OrElse
            TxtUserName.Text.Trim.Equals("请输入账号") Then
            TxtPwd.ForeColor = Color.FromArgb(0, 155, 134)
            TxtPwd.PasswordChar = String.Empty
            TxtPwd.Text = "请输入密码"
        End If
    End Sub
End Class
