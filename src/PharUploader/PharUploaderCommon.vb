' Helpers for posting to a web service and reading its text replies: getHttpResponseStr sends
' URL-encoded form data through createRequest, and getHttpResponseStrMultiForm uploads a file as
' multipart/form-data through createWebRequestMultiForm. Extra form fields for an upload are built
' with editPostStr and passed in as postData, and they must use the same boundary string as the
' upload call. Each request is given the caller's CookieContainer, so cookies returned by one
' call, such as a login, go out with later calls that reuse that container. Both request functions
' return False with errmsg set instead of throwing.
Imports System.Net
Imports System.Net.Security
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports ContCtrlLIB

Module PharUploaderCommon

    ''' <summary>
    ''' Used to encode the multipart body and to decode every response; createRequest encodes its
    ''' form body as ASCII instead.
    ''' </summary>
    Public Const C_ENCODING As String = "utf-8"
    Public Const C_CONTENTTYPE As String = "application/x-www-form-urlencoded"
    Public Const C_HTTPMETHOD As String = "POST"
    ''' <summary>
    ''' A boundary line is "--" plus the boundary, and the closing one also ends with "--", for
    ''' example "--123" and "--123--".
    ''' </summary>
    Public Const C_FORM_DV As String = "--"
    ''' <summary>
    ''' 12 * 60 * 60 * 1000 = 43,200,000 milliseconds, which fits in the Integer timeout properties
    ''' it is assigned to.
    ''' </summary>
    Public Const C_UPLOADTIMEOUT As Long = 12 * 60 * 60 * 1000  '新規追加 12時間のタイムアウト

    'API ページ
    ''' <summary>URL : サービストップ</summary>
    Public Const URL_JALTANEX As String = "https://portal.example/elassist"
    ''' <summary>URL : ログインＡＰＩ</summary>
    Public Const URL_LOGIN As String = "https://portal.example/elassist/member/pharstudio_login.php"
    ''' <summary>URL : コンテンツ登録確認ＡＰＩ</summary>
    Public Const URL_CONTENTSREGIST As String = "https://portal.example/elassist/member/pharstudio_regist.php"
    ''' <summary>URL : ファイルアップロードＡＰＩ</summary>
    Public Const URL_UPLOAD As String = "https://portal.example/elassist/member/pharstudio_flvupload.php"
    ''' <summary>URL : 削除ＡＰＩ</summary>
    Public Const URL_DELETE As String = "https://portal.example/elassist/member/pharstudio_delete.php"
    ''' <summary>URL : グループ取得ＡＰＩ</summary>
    Public Const URL_GETGROUP As String = "https://portal.example/elassist/member/pharstudio_getgroup.php"
    ''' <summary>URL : カテゴリー取得ＡＰＩ</summary>
    Public Const URL_GETCATEGORY As String = "https://portal.example/elassist/member/pharstudio_getcategory.php"

    ''' <summary>URL : 紹介ページ</summary>
    Public Const URL_INFOVELLETIX As String = "https://portal.example/elassist/cntmng/download_velletix.php"

    Public Const LOGIN_RETURN_OK As String = "ログインに成功しました。"
    Public Const LOGIN_RETURN_ERR As String = "ログインに失敗しました。"
    Public Const REGIST_RETURN_OK As String = "登録ＯＫ"
    Public Const REGIST_RETURN_DIV As String = ":"
    Public Const DELETE_RETURN_OK As String = "DeleteOK"
    Public Const UPLOAD_TIMEOUT As Integer = 5000
    ''' <summary>
    ''' 1024 * 1024 * 1024 bytes, matching the "1GB" text below.
    ''' </summary>
    Public Const UPLOAD_SIZELIMIT As Long = 1073741824
    Public Const UPLOAD_SIZELIMIT_STR As String = "1GB"
    Public Const UPLOAD_RETURN_OK As String = "アップロードＯＫ"

    '新規追加 追加のセキュリティ（証明書チェック等）チェックをカスタマイズするためのコールバック
    '戻り値　True：検証成功 　False：検証失敗
    Public Function OnRemoteCertificateValidationCallback(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        ' Returns True only when the TLS layer reported no policy errors; a name mismatch, a chain
        ' error or a missing certificate each make the handshake fail.
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

    '共通　HTTPレスポンス取得.変換済みTextを取得
    ' IN  url:要求ＵＲＬ、postData：本文、proxy：プロクシ
    ' I/O cc:Cookies(ＩＮ：認証済みCookie情報　ＯＵＴ:レスポンスとして返却されたCookies)
    ' OUT response:返却値　errmsg:エラーメッセージ
    ' 戻り値　True：正常終了  False:異常終了
    Public Function getHttpResponseStr(url As String, postData As String, proxy As System.Net.IWebProxy, ByRef cc As System.Net.CookieContainer, ByRef response As String, ByRef errmsg As String) As Boolean

        Dim enc As System.Text.Encoding
        Dim rtn As Boolean
        ' Declared outside Try so the Catch block can close a response that was received before
        ' the failure.
        Dim resp As HttpWebResponse = Nothing

        ' Any failure while building, sending or reading the request lands in Catch; response is
        ' then left as the caller passed it.
        Try
            '文字コードを指定する
            enc = System.Text.Encoding.GetEncoding(C_ENCODING)
            'POST送信する文字列を作成
            Dim req As HttpWebRequest = createRequest(url, postData, proxy, cc)

            '応答を受信するためのHttpWebResponseを取得
            resp = DirectCast(req.GetResponse(), HttpWebResponse)
            'HTMLを受信するためのStreamを取得
            Dim resStream As System.IO.Stream = resp.GetResponseStream()
            '指定の文字コードで取得する
            Dim readerResponse As New System.IO.StreamReader(resStream, enc)
            'HTMLを受信する
            response = readerResponse.ReadToEnd()
            readerResponse.Close()
            resStream.Close()
            ' errmsg is not cleared on success, so callers must check the return value rather than
            ' errmsg.
            rtn = True
        Catch ex As Exception
            errmsg = ex.Message
            rtn = False
            ' Closing the response closes its stream and frees the connection.
            If resp IsNot Nothing Then resp.Close()
        End Try

        Return rtn

    End Function

    ' POST送信済みのHttpWebRequestを作成
    ' IN  url:要求ＵＲＬ
    '     postData:post送信するパラメータ
    '     proxy:プロクシサーバ情報
    '     cc:Cookie情報
    ' 戻り値：応答を受信するためのHttpWebRequest
    Public Function createRequest(url As String, postData As String, proxy As System.Net.IWebProxy, ByRef cc As CookieContainer) As System.Net.HttpWebRequest

        'POST送信する文字列を作成
        Dim byteData As Byte() = System.Text.Encoding.ASCII.GetBytes(postData)

        'WebRequestの作成
        Dim request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)

        ' When proxy is Nothing the request keeps its default proxy setting; postData is encoded
        ' as ASCII, so it must already be URL-encoded, because other characters would become "?".
        If IsNothing(proxy) = False Then
            'プロキシサーバーの設定
            request.Proxy = proxy
        End If

        'Postメソッドにする
        request.Method = C_HTTPMETHOD
        'Cookieを設定する
        request.CookieContainer = cc
        'ContentTypeを"application/x-www-form-urlencoded"にする
        request.ContentType = C_CONTENTTYPE

        'POST送信するデータの長さを指定
        request.ContentLength = byteData.Length

        'データをPOST送信するためのStreamを取得
        Dim reqStream As System.IO.Stream = request.GetRequestStream()
        'データを書き込む
        reqStream.Write(byteData, 0, byteData.Length)
        ' Closing the stream completes the body, so the caller only needs to call GetResponse on
        ' the returned request.
        reqStream.Close()


        Return request

    End Function


    ' ファイルをmultipart/form-dataでアップロードし、応答を取得
    ' IN  url:要求ＵＲＬ
    '     postData:post送信するパラメータ
    '     proxy:プロクシサーバ情報
    '     cc:Cookie情報
    '     localFilePath:アップロードするファイルのフルパス
    '　　 remoteFileName:アップロードするファイル保存名称(省略可能)
    '     bnd:postData の境界線用の文字列(省略時は作成する)
    ' OUT response:返却値　errmsg:エラーメッセージ
    ' 戻り値：True 正常終了  False   異常終了
    Public Function getHttpResponseStrMultiForm( _
         ByVal url As String _
       , ByVal postData As String _
       , ByVal proxy As System.Net.IWebProxy _
       , ByRef cc As System.Net.CookieContainer _
       , ByRef response As String _
       , ByRef errmsg As String _
       , ByVal localFilePath As String _
       , Optional ByVal remoteFileName As String = "" _
       , Optional ByVal progressOn As Boolean = False _
       , Optional ByRef frm As System.Windows.Forms.Form = Nothing _
       , Optional ByVal progMsg As String = "アップロード中" _
       , Optional ByVal timeout As Long = C_UPLOADTIMEOUT _
       , Optional ByVal bnd As String = "" _
       ) As Boolean

        ' Stays False unless the response is fully read, so both cancellation and errors return
        ' False.
        Dim success As Boolean = False


        ' Shown before Try, so the Finally block is what hides the window again.
        If progressOn Then
            '処理中表示　ON : ONの場合は　progMsg　を表示する
            ContTool.C_Now_Exec_Win_Show(1, frm, progMsg)
        End If

        Dim fs As System.IO.FileStream = Nothing
        Dim reqStream As Stream = Nothing
        Dim resp As HttpWebResponse = Nothing

        ' A boundary generated here from Environment.TickCount (e.g. "123456789") cannot match
        ' fields already in postData, so pass the bnd used with editPostStr whenever postData has
        ' fields.
        Try

            '境界線用文字列を作成する
            If bnd = "" Then bnd = Environment.TickCount.ToString()

            '文字コードを指定する
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(C_ENCODING)

            'HttpWebRequestの作成
            Dim req As HttpWebRequest = createWebRequestMultiForm(url, proxy, cc, bnd)

            'リモート保存名称のファイル名をセット : セットなし
            If remoteFileName = "" Then
                ' For example, "C:\work\movie.flv" becomes "movie.flv".
                remoteFileName = System.IO.Path.GetFileName(localFilePath)
            End If


            'タイムアウト設定 省略時 12時間
            req.ReadWriteTimeout = timeout
            ' Timeout covers GetRequestStream and GetResponse, while ReadWriteTimeout covers each
            ' stream write and read.
            req.Timeout = timeout

            '送信するファイルのデータを作成
            '名前,ファイル名,Content-Typeを指定
            postData = postData & C_FORM_DV & bnd & vbCrLf & _
                    "Content-Disposition: form-data; name=""file""; filename=""" & remoteFileName & """" & vbCrLf & _
                    "Content-Type: application/octet-stream" & vbCrLf & _
                    "Content-Transfer-Encoding: binary" & vbCrLf & vbCrLf
            ' The header bytes hold the caller's fields plus the file part's header, which ends in
            ' a blank line. Encoding to UTF-8 means a non-ASCII file name adds several bytes per
            ' character, and the byte count is what ContentLength uses.
            Dim postDataBytes As Byte() = enc.GetBytes(postData)
            '境界線の後ろに付ける文字列を作成
            postData = vbCrLf & C_FORM_DV & bnd & C_FORM_DV & vbCrLf
            ' Body length = header bytes + closing bytes + file bytes, e.g. 300 + 20 + 1,000,000 =
            ' 1,000,320. Because buffering is off, exactly that many bytes must be written.
            Dim endBoundaryBytes As Byte() = enc.GetBytes(postData)

            'ファイルのデータを読み込むためのFileStreamを開く
            fs = New System.IO.FileStream(localFilePath, IO.FileMode.Open, IO.FileAccess.Read)

            '送信するデータの長さを指定
            req.ContentLength = postDataBytes.Length + endBoundaryBytes.Length + fs.Length

            'ポストデータ用ストリームを取得
            reqStream = req.GetRequestStream()
            'データを書き込む
            reqStream.Write(postDataBytes, 0, postDataBytes.Length)


            'ファイルを書き込む
            Dim readData As Byte() = New Byte(4096) {}
            Dim readDataLen As Integer = 0
            ' Counts the bytes sent so far; it is used only for the progress text.
            Dim totalReadLen As Long = 0


            ' Each pass writes exactly the bytes just read; Read returns 0 only at the end of the
            ' file.
            While True

                '新しいデータがあるか調べるため、バッファ長チェック
                'ファイル読込データ取
                readDataLen = fs.Read(readData, 0, readData.Length)
                If readDataLen = 0 Then
                    'データ終端の場合ループを終了
                    Exit While
                End If

                'データの書込み
                reqStream.Write(readData, 0, readDataLen)

                'バッファ長を加算
                totalReadLen = totalReadLen + readDataLen

                ' Progress is shown in whole megabytes, e.g. 5,767,168 of 10,485,760 bytes gives
                ' 5.5, shown as "[5/10] M byte". Cancellation is checked once per chunk.
                If progressOn Then

                    '処理中ウインドウのプログレス状況を更新
                    ContTool.C_Now_Exec_Win_Title_Change(progMsg & " [" & Int(totalReadLen / 1024 / 1024) _
                        & "/" & Int(fs.Length / 1024 / 1024) & "] M byte")

                    'キャンセルチェック
                    If ContTool.C_Now_Exec_Win_Cancel() Then
                        'キャンセルの場合
                        'ファイルを閉じる
                        Try

                            ' Errors during this cleanup are swallowed so that the cancel message
                            ' below is what the caller sees.
                            fs.Close()
                            'データの書込み
                            reqStream.Write(endBoundaryBytes, 0, endBoundaryBytes.Length)
                            'ストリームを閉じる
                            reqStream.Close()

                        Catch ex1 As Exception

                        End Try

                        'キャンセルされたらエラーフラグそのまま　処理を抜ける
                        errmsg = "キャンセルしました。"

                        ' Jumps straight to Finally: GetResponse is never called, success stays
                        ' False and response is unchanged.
                        Exit Try

                    End If

                End If

            End While

            'ファイルを閉じる
            fs.Close()

            '最後にバインダブル文字列を書き込む
            reqStream.Write(endBoundaryBytes, 0, endBoundaryBytes.Length)
            'ストリームを閉じる
            reqStream.Close()


            '応答を受信するためのHttpWebResponseを取得
            resp = DirectCast(req.GetResponse(), HttpWebResponse)
            'HTMLを受信するためのStreamを取得
            Dim resStream As System.IO.Stream = resp.GetResponseStream()
            '指定の文字コードで取得する
            Dim readerResponse As New System.IO.StreamReader(resStream, enc)
            'HTMLを受信する
            response = readerResponse.ReadToEnd()
            ' The reply text is decoded as UTF-8, as set by C_ENCODING.
            readerResponse.Close()
            resStream.Close()


            success = True


        Catch ex As Exception
            ' Each resource is closed only if it was opened before the failure.
            errmsg = ex.Message
            If Not (fs Is Nothing) Then
                fs.Close()
            End If
            If Not (reqStream Is Nothing) Then
                reqStream.Close()
            End If
            If Not (resp Is Nothing) Then
                resp.Close()
            End If
        Finally
            ' Runs on success, cancel and error alike; an exception while hiding the window is
            ' ignored so it cannot change the result.
            Try
                If progressOn Then
                    ContTool.C_Now_Exec_Win_Unload()
                End If
            Catch ex As Exception

            End Try

        End Try

        Return success

    End Function

    ' WebRequest:multipart/form-data POSTデータを書き込むためのHttpWebRequestを作成
    ' IN  url:要求ＵＲＬ
    '     proxy:プロクシサーバー情報
    '     cc:Cookie情報
    '     boundary:境界線用の文字列
    ' 戻り値：multipart/form-data POST用のHttpWebRequest
    Public Function createWebRequestMultiForm(url As String, proxy As System.Net.IWebProxy, ByRef cc As CookieContainer, boundary As String) As System.Net.HttpWebRequest


        ' Unlike createRequest, Proxy is assigned even when Nothing, and a Nothing proxy makes
        ' this request connect directly.
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)

        'Postメソッドにする
        request.Method = C_HTTPMETHOD
        'ContentTypeを"multipart/form-data"にする
        request.ContentType = "multipart/form-data; boundary=" + boundary
        ' The body is sent as it is written (ContentLength is set), not held in memory first.
        request.AllowWriteStreamBuffering = False

        'Proxy情報を入れる
        request.Proxy = proxy
        'Cookie情報を入れる
        request.CookieContainer = cc

        ' The request has no body yet; because write buffering is off, the caller must set
        ' ContentLength before calling GetRequestStream.
        Return request

    End Function

    ' ポスト送信パラメータを編集（追加）するsub
    ' IN  name  変数名　　value　変数値　　bnd  境界線用の文字列
    ' OUT postData
    Public Function editPostStr(name As String, value As String, bnd As String) As String

        ' Builds one text part; for example, name "title", value "abc" and bnd "123" give "--123",
        ' a Content-Disposition line naming "title", a blank line, then "abc". Concatenated parts
        ' go in as postData.
        Dim postData As String = ""
        'postDataに追加
        postData = postData & C_FORM_DV & bnd & vbCrLf & _
                "Content-Disposition: form-data; name=""" & name & """" & vbCrLf & vbCrLf & value & vbCrLf

        Return postData

    End Function

End Module
