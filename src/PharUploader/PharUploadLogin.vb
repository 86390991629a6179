Option Strict Off
Option Explicit On

Imports System
Imports System.Security
Imports System.Text
Imports System.Web
Imports System.Net.Security
Imports System.Net

Public Class PharUploadLogin

#Region " レジストリのセクション、キー名 "

    ''' <summary>
    ''' GetSetting and SaveSetting keep these values under the current user's VB and VBA Program
    ''' Settings registry key, so the remembered login address is per Windows user.
    ''' </summary>
    Private Const CREG_APPNAME As String = "PHARDISPMAIN"     'レジストリのルート領域
    Private Const CREG_S_LOGININFO As String = "LOGININFO"    'ログイン情報
    Private Const CREG_S_LOGINUSER As String = "LASTLOGINUSER" 'ログインユーザー

#End Region

    ''' <summary>
    ''' Selects what the login button does: a site login in Login mode, or setting proxy credentials
    ''' in LoginProxy mode.
    ''' </summary>
    Private m_DispMode As enmDispMode = enmDispMode.Login

    Public Enum enmDispMode
        Login
        LoginProxy
        LoginRemoteErr
    End Enum

    ''' <summary>
    ''' Set only by a successful login or by the demo button; callers read it through checkLogin
    ''' after the form closes.
    ''' </summary>
    Private m_LoginFlg As Boolean = False
    ''' <summary>
    ''' Starts as the system proxy; in proxy mode the entered credentials are attached to this same
    ''' object, so every later request through it authenticates.
    ''' </summary>
    Private m_proxy As System.Net.IWebProxy = Net.WebRequest.GetSystemWebProxy
    Private m_Cookie As Net.CookieContainer = Nothing
    Private m_one_disp As Boolean = False
    Public m_UserName As String
    Public m_ManarokouVer() As String
    ''' <summary>
    ''' Must be set before the form loads: 0 selects the first-time check wording, keeps the demo
    ''' button and lets an outdated version still log in; any other value hides the demo button and
    ''' blocks outdated versions.
    ''' </summary>
    Public m_LoginChkMode As Integer
    Public m_demomode As Boolean = False
    ''' <summary>
    ''' Activated fires each time the form regains focus, so m_one_disp limits the connection probe
    ''' to the first activation.
    ''' </summary>
    Private Sub PharUploadLogin_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If (m_one_disp = True) Then
            Exit Sub
        End If
        m_one_disp = True
        lbl_Message1.Text = "サーバーへ接続中..."
        lbl_Message2.Text = ""
        ' Lets the status text paint before the blocking network probe below.
        Application.DoEvents()

        '証明書エラー対応
        System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf PharUploaderCommon.OnRemoteCertificateValidationCallback)

        ' One container is created before the probe so the probe, the later logins and callers
        ' using the cookie property share the same session cookies.
        m_Cookie = New Net.CookieContainer 'クッキー対応

        ' The probe result picks the starting mode: 0 is a normal login, 1 means proxy credentials
        ' are needed, and anything else disables input.
        Select Case checkProxyExists()
            Case 0
                setDispMode(enmDispMode.Login)
            Case 1
                setDispMode(enmDispMode.LoginProxy)
            Case Else
                setDispMode(enmDispMode.LoginRemoteErr)
        End Select
    End Sub

    Private Sub PharUploadLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If m_LoginChkMode <> 0 Then
            btn_Demo.Visible = False
            m_demomode = False
        End If
    End Sub

    ''' <summary>
    ''' Posts dummy credentials with error display off, so only the returned message is examined: a
    ''' proxy-authentication 407 gives 1, the server's login-failed text shows the server was
    ''' reached and gives 0, and any other text or exception message gives -1.
    ''' </summary>
    Private Function checkProxyExists() As Integer
        Dim res As String = ""
        login("dammy", "dammy", res, False)
        If checkProxyReturn(res) = False Then
            Return 1 'プロキシ認証
        End If

        If res.IndexOf("ログインに失敗しました。") >= 0 Then
            Return 0 '通常のログイン
        End If

        Return -1 '拒否
    End Function

    Private Function checkProxyReturn(ByVal res As String) As Boolean
        ' Both markers must appear in the text, either an exception message or a response body; a
        ' bare 407 without the proxy-authentication wording is not treated as a proxy request.
        If res.IndexOf("407") >= 0 And res.IndexOf("プロキシ認証") >= 0 Then
            Return False 'プロキシが必要
        End If
        Return True
    End Function

    ''' <summary>
    ''' Clears both inputs on every switch, so proxy credentials never stay in the boxes when moving
    ''' on to the site login.
    ''' </summary>
    Private Sub setDispMode(ByVal mode As enmDispMode)
        CTxt_Id.Text = ""
        CTxt_Passwd.Text = ""
        m_DispMode = mode
        Select Case mode
            Case enmDispMode.Login
                lbl_Id.Text = "メールアドレス"
                If m_LoginChkMode = 0 Then
                    lbl_Message1.Text = "初期「制作者確認」を行います。メールアドレス・パスワードを"
                    lbl_Message2.Text = "入力して【ログイン】をクリックしてください。"
                    CTxt_Id.Focus()
                Else
                    ' Prefills the address saved after the last successful login, then focuses the
                    ' password box so only the password needs typing.
                    CTxt_Id.Text = GetSetting(CREG_APPNAME, CREG_S_LOGININFO, CREG_S_LOGINUSER)
                    If CTxt_Id.Text <> "" Then
                        CTxt_Passwd.Focus()
                    Else
                        CTxt_Id.Focus()
                    End If
                    lbl_Message1.Text = "メールアドレス・パスワードを入力して"
                    lbl_Message2.Text = "【ログイン】をクリックしてください。"
                End If

            Case enmDispMode.LoginProxy
                lbl_Id.Text = "ユーザＩＤ"
                lbl_Message1.Text = "インターネットに接続するには、プロキシ認証が必要です。"
                lbl_Message2.Text = "プロキシ認証を入力して【ログイン】をクリックしてください。"
                CTxt_Id.Focus()
            Case enmDispMode.LoginRemoteErr
                lbl_Id.Text = "メールアドレス"
                lbl_Message1.Text = "サーバーに接続できませんでした。"
                lbl_Message2.Text = "インターネットに接続出来るか確認して再起動してください。"
                btn_Login.Enabled = False
                CTxt_Id.Enabled = False
                CTxt_Passwd.Enabled = False

        End Select
    End Sub

    ''' <summary>
    ''' The ID is re-read and trimmed from the text box; after a demo close it may be empty while
    ''' the result is True.
    ''' </summary>
    Public Function checkLogin(ByRef id As String) As Boolean
        'ログインチェック
        id = Trim(Me.CTxt_Id.Text)
        Return m_LoginFlg
    End Function

    Public ReadOnly Property cookie() As System.Net.CookieContainer
        Get
            Return Me.m_Cookie
        End Get
    End Property

    Public ReadOnly Property proxy() As System.Net.IWebProxy
        Get
            Return Me.m_proxy
        End Get
    End Property

    ''' <summary>
    ''' Both values are trimmed and written back, so the address saved to the registry on success is
    ''' the trimmed one.
    ''' </summary>
    Private Sub btn_Login_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Login.Click

        Dim msg As String = ""
        Dim id As String = Trim(Me.CTxt_Id.Text)
        Dim passwd As String = Trim(Me.CTxt_Passwd.Text)
        Me.CTxt_Id.Text = id
        Me.CTxt_Passwd.Text = passwd

        If id = "" Then
            ContCtrlLIB.ContTool.C_MSGBOX("メールアドレスを入力してください。", "E", 0, MsgBoxStyle.OkOnly)
            Me.CTxt_Id.Focus()
            Exit Sub
        End If

        If passwd = "" Then
            ContCtrlLIB.ContTool.C_MSGBOX("パスワードを入力してください。", "E", 0, MsgBoxStyle.OkOnly)
            Me.CTxt_Passwd.Focus()
            Exit Sub
        End If

        Select Case m_DispMode
            Case enmDispMode.Login
                ' A False return means login already showed its own message or the
                ' outdated-version dialog, so the form simply stays open.
                If login(id, passwd, msg) = False Then
                    Exit Sub
                End If
                If m_LoginFlg Then
                    'レジストリに保存
                    SaveSetting(CREG_APPNAME, CREG_S_LOGININFO, CREG_S_LOGINUSER, CTxt_Id.Text)
                    Me.Close()
                End If

            Case enmDispMode.LoginProxy
                If loginProxy(id, passwd, msg) = False Then
                    ContCtrlLIB.ContTool.C_MSGBOX(msg, "E", 0, MsgBoxStyle.OkOnly)
                Else
                    ' Proxy credentials stay on m_proxy; switching to Login mode lets the user now
                    ' sign in to the site through that proxy.
                    setDispMode(enmDispMode.Login)
                End If

        End Select

    End Sub

    Private Function login(ByVal id As String, ByVal passwd As String, ByRef msg As String, Optional ByVal disp_err As Boolean = True) As Boolean
        Dim i As Integer
        ' Reset first so a failed or rejected attempt never leaves an earlier True in place.
        m_LoginFlg = False
        Try
            Dim getCheckStr(3) As String
            ' 送信文字列の作成
            Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
            Dim formdata As String = "id=" & id & "&passwd=" & passwd
            Dim postString As String = System.Web.HttpUtility.UrlEncode(formdata, encode)
            Dim req As HttpWebRequest = PharUploaderCommon.createRequest(PharUploaderCommon.URL_LOGIN, formdata, m_proxy, m_Cookie)
            Dim res As HttpWebResponse = CType(req.GetResponse, HttpWebResponse)
            '正常なら
            'response = 成功します。
            'stauts = OK
            Dim resStream As System.IO.Stream = res.GetResponseStream
            Dim sr As New System.IO.StreamReader(resStream, encode)
            Dim resP As String = sr.ReadToEnd
            sr.Close()
            resStream.Close()
            ' Success is judged only by this phrase in the response body; any other body is
            ' treated as the error message and passed back in msg.
            If InStr(resP, "ログインに成功しました。") > 0 Then
                m_UserName = ContCtrlLIB.ContTool.C_Get_ItemAfter(resP, ":")

                ' Everything after the last colon is split as CSV into m_ManarokouVer; indices 0
                ' to 5 are read below, so a list with fewer than six entries raises an exception,
                ' which the Catch turns into a False return.
                i = resP.LastIndexOf(":")
                Dim manarakuVer As String = resP.Substring(i + 1)
                i = ContCtrlLIB.ContTool.C_PartCsv(manarakuVer, m_ManarokouVer)
                ' Each of the three parts becomes two digits and they are compared as strings:
                ' version 1.2.3 gives 010203. Entries 3 to 5 give the minimum version, and entries
                ' 0 to 2 give the latest version. The ordering holds only while every part stays
                ' below 100.
                getCheckStr(0) = Val(My.Application.Info.Version.Major).ToString("00") & Val(My.Application.Info.Version.Minor).ToString("00") & Val(My.Application.Info.Version.Build).ToString("00")
                getCheckStr(1) = Val(m_ManarokouVer(3)).ToString("00") & Val(m_ManarokouVer(4)).ToString("00") & Val(m_ManarokouVer(5)).ToString("00")
                getCheckStr(2) = Val(m_ManarokouVer(0)).ToString("00") & Val(m_ManarokouVer(1)).ToString("00") & Val(m_ManarokouVer(2)).ToString("00")
                ' Example: app 010203 against minimum 010300 is smaller, so this blocking branch
                ' runs; against latest 010205 alone only the notice branch below would run.
                If getCheckStr(0) < getCheckStr(1) Then
                    getCheckStr(0) = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
                    getCheckStr(1) = (Val(m_ManarokouVer(0)).ToString() & "." & Val(m_ManarokouVer(1)).ToString() & "." & Val(m_ManarokouVer(2)).ToString())
                    getCheckStr(2) = (Val(m_ManarokouVer(3)).ToString() & "." & Val(m_ManarokouVer(4)).ToString() & "." & Val(m_ManarokouVer(5)).ToString())
                    msg = "学録のバージョンが古いため、アップロード機能が利用できません。" & vbCrLf
                    msg = msg & "「最新の学録」をダウンロードし、インストールしてください。" & vbCrLf & vbCrLf
                    msg = msg & "お使いの学録バージョン Ver." & getCheckStr(0) & vbCrLf
                    msg = msg & "最新の学録バージョン 　Ver." & getCheckStr(1)
                    Dim frmDlg As New PharVerInfoMes
                    frmDlg.Lbl_Message.Text = msg
                    frmDlg.ShowDialog(Me)
                    frmDlg.Dispose()
                    frmDlg = Nothing
                    ' In first-time check mode an outdated version still counts as logged in after
                    ' the dialog; otherwise the form stays open with the flag False.
                    If m_LoginChkMode = 0 Then
                        m_LoginFlg = True
                        Return True
                    Else
                        Return False
                    End If
                ElseIf getCheckStr(0) < getCheckStr(2) Then
                    getCheckStr(0) = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
                    getCheckStr(1) = (Val(m_ManarokouVer(0)).ToString() & "." & Val(m_ManarokouVer(1)).ToString() & "." & Val(m_ManarokouVer(2)).ToString())
                    msg = "学録の最新バージョンがリリースされております。" & vbCrLf
                    msg = msg & "是非「最新の学録」をダウンロードし、インストールしてください。" & vbCrLf & vbCrLf
                    msg = msg & "お使いの学録バージョン Ver." & getCheckStr(0) & vbCrLf
                    msg = msg & "最新の学録バージョン 　Ver." & getCheckStr(1)
                    Dim frmDlg As New PharVerInfoMes
                    frmDlg.Lbl_Message.Text = msg
                    frmDlg.ShowDialog(Me)
                    frmDlg.Dispose()
                    frmDlg = Nothing
                End If
                m_LoginFlg = True
                Return True
            Else
                msg = resP
                If disp_err = True Then
                    ContCtrlLIB.ContTool.C_MSGBOX(msg, "E", 0, MsgBoxStyle.OkOnly)
                End If
                Return False
            End If

        Catch ex As Exception
            ' Network failures such as a 407 from a proxy arrive here; the message in msg is what
            ' checkProxyExists inspects.
            msg = ex.Message
            If disp_err = True Then
                ContCtrlLIB.ContTool.C_MSGBOX(msg, "E", 0, MsgBoxStyle.OkOnly)
            End If
            Return False 'エラー
        End Try

    End Function

    ''' <summary>
    ''' Any response that does not raise an exception counts as success, because the body is read
    ''' but never checked; the dummy form data only serves to make a request through the proxy.
    ''' </summary>
    Private Function loginProxy(ByVal id As String, ByVal passwd As String, ByRef msg As String) As Boolean

        Try

            Me.m_proxy.Credentials = New Net.NetworkCredential(id, passwd)

            Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
            Dim formdata As String = "id=dam&passwd=dam"
            Dim postString As String = System.Web.HttpUtility.UrlEncode(formdata, encode)
            Dim req As HttpWebRequest = PharUploaderCommon.createRequest(PharUploaderCommon.URL_LOGIN, formdata, m_proxy, m_Cookie)
            Dim res As HttpWebResponse = CType(req.GetResponse, HttpWebResponse)
            Dim resStream As System.IO.Stream = res.GetResponseStream
            Dim sr As New System.IO.StreamReader(resStream, encode)
            Dim resP As String = sr.ReadToEnd
            sr.Close()
            resStream.Close()

            Return True 'ログイン成功
        Catch ex As Exception

            ' A proxy-authentication failure gets a fixed hint to re-enter the proxy ID and
            ' password; any other error passes its own message through.
            If checkProxyReturn(ex.Message) = False Then
                msg = "ユーザＩＤ又はパスワードが間違えている可能性があります。" & vbCrLf & "プロキシ認証に使用するユーザＩＤ又はパスワードを入力してください。"
            Else
                msg = ex.Message
            End If
            Return False

        End Try
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Ignores double-clicks on the non-client area so the borderless window cannot be
        ' maximized that way.
        If m.Msg = &HA3 Then Exit Sub
        MyBase.WndProc(m)
        ' Hits reported on the client area are turned into caption hits, so the window can be
        ' dragged by its body.
        If m.Msg = &H84 And m.Result.ToInt32() = 1 Then
            m.Result = New System.IntPtr(2)
        End If
    End Sub

    Private Sub CBtn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Close.Click
        Me.Close()
    End Sub

    Private Sub CBtn_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub manaraku_link_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles manaraku_link.LinkClicked
        Try
            '既定のブラウザで開く
            System.Diagnostics.Process.Start("https://service.example/elassist/cntmng/download.php")
            'クリック後、リンクの色を変更する
            manaraku_link.LinkVisited = True
        Catch
            ' エラー情報を表示する
            ContCtrlLIB.ContTool.C_MSGBOX("ブラウザが起動しませんでした。" & vbCrLf & "(URL) https://service.example/elassist/cntmng/download.php" & vbCrLf & Err.Description, "E", 0, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub CTxt_Passwd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CTxt_Passwd.KeyDown

        If (e.KeyCode = Windows.Forms.Keys.Enter) Then
            ' Enter in the password box runs the same validation and login path as the button;
            ' Handled stops further processing of the key.
            btn_Login_Click(sender, e)
            e.Handled = True
        End If

    End Sub

    Private Sub btn_Demo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Demo.Click
        ' Both flags are set so checkLogin reports True and callers can see demo mode through
        ' m_demomode.
        m_demomode = True
        m_LoginFlg = True
        Me.Close()
    End Sub
End Class
