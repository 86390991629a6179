' Windows Forms dialog that converts a recorded AVI into an FLV with the bundled ffmpeg, then
' uploads it to a web server together with course details and a JPEG thumbnail. On load it shows a
' login dialog and keeps that dialog's cookie container and proxy for every later request. It then
' fills the group check list and the category array from two XML replies. The upload button runs a
' fixed chain: input checks, saving the text fields to the registry, conversion, a size check, a
' multipart registration post that returns a content id, and the movie upload under that id, with
' a delete request if the movie upload fails. Paths given through setPath must be in place before
' the form loads, and the AVI length read through avifil32 can fill the course time field.
Imports System.IO
Imports ContCtrlLIB.ContTool

Public Class PharUploader
    ''' <summary>
    ''' Layout handed to AVIFileInfoA. The field order and the 64-character fixed string make
    ''' Len(pfi) equal the size passed to the call, so fields must not be reordered or added.
    ''' </summary>
    Private Structure AVIFileInfo
        Dim dwMaxBytesPerSec As Integer
        Dim dwFlags As Integer
        Dim dwCaps As Integer
        Dim dwStreams As Integer
        Dim dwSuggestedBufferSize As Integer
        Dim dwWidth As Integer
        Dim dwHeight As Integer
        Dim dwScale As Integer
        Dim dwRate As Integer
        Dim dwLength As Integer
        Dim dwEditCount As Integer
        <VBFixedString(64), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, sizeconst:=64)> Dim szFileType As String
    End Structure

    ''' <summary>
    ''' One category row from the category XML. GetCategoryList fills an array of these starting at
    ''' index 1, and CBtn_SelCategory_Click copies that array into the selection form.
    ''' </summary>
    Public Structure m_Category
        Dim ParentId As String
        Dim ParentName As String
        Dim CategoryId As String
        Dim CategoryName As String
    End Structure

    ''' <summary>
    ''' Thumbnail, AVI and FLV paths. setPath seeds them before load; the upload path refreshes them
    ''' from the text boxes, m_JpgPath in btn_Upload_Click and the other two in ConvertFlv.
    ''' </summary>
    Private m_JpgPath As String = ""
    Private m_AviPath As String = ""
    Private m_FlvPath As String = ""
    ''' <summary>
    ''' Passed to LoginForm.checkLogin on load, and later sent as the id parameter of the group and
    ''' category requests.
    ''' </summary>
    Private m_LoginId As String = ""

    ''' <summary>
    ''' Session state taken from the login dialog and attached to every request this form makes, so
    ''' the server sees the logged-in session.
    ''' </summary>
    Private m_Cookie As System.Net.CookieContainer = Nothing
    Private m_proxy As System.Net.IWebProxy = Nothing
    ''' <summary>
    ''' Failure text written by AviToFlvConvert and shown by ConvertFlv when the conversion returns
    ''' -1.
    ''' </summary>
    Private ErrorMessages As String = ""

    Private m_UserName As String

    ''' <summary>
    ''' Recording length as h:m:s text. CTxt_AVIFile_TextChanged sets it, and it is copied into
    ''' DT_time whenever Chk_time is checked.
    ''' </summary>
    Private m_AVI_RecTime As String

    ''' <summary>
    ''' Categories occupy indexes 1 to m_CntCategories; index 0 is left empty.
    ''' </summary>
    Private m_Categories() As m_Category
    Private m_CntCategories As Integer
    ''' <summary>
    ''' Empty until a category is picked in PharCategory; checkInput refuses to upload while it is
    ''' blank.
    ''' </summary>
    Private m_selCategoryID As String

    ''' <summary>
    ''' ANSI avifil32 entry points. AVIFileInit must run before AVIFileOpen, and in
    ''' GetAVIFileRecTime each Init is paired with an AVIFileExit on every path.
    ''' </summary>
    Private Declare Function AVIFileOpen Lib "avifil32" Alias "AVIFileOpenA" (ByRef ppfile As Integer, ByVal szFile As String, ByVal mode As Integer, ByVal pclsidHandler As IntPtr) As Integer
    Private Declare Function AVIFileRelease Lib "avifil32" Alias "AVIFileRelease" (ByVal pfile As Integer) As Integer
    Private Declare Function AVIFileInfo_Renamed Lib "avifil32" Alias "AVIFileInfoA" (ByVal pfile As Integer, ByRef pfi As AVIFileInfo, ByVal lSize As Integer) As Integer

    Private Declare Sub AVIFileInit Lib "avifil32" Alias "AVIFileInit" ()
    Private Declare Sub AVIFileExit Lib "avifil32" Alias "AVIFileExit" ()

    Private Const OF_SHARE_DENY_WRITE As Integer = &H20

    ''' <summary>
    ''' Registry keys under which the course text fields are saved on upload and restored on load
    ''' through SaveSetting and GetSetting.
    ''' </summary>
    Private Const CREG_APPNAME As String = "PHARDISPMAIN"                    'APPNAME
    Private Const CREG_S_CONTENTSINFO As String = "CONTENTSINFO"              '講座情報

    Private Const CREG_S_CONTENTSNAME As String = "CONTENTSNAME"              '講座名
    Private Const CREG_S_CONTENTS As String = "CONTENTS"                      '講座内容
    Private Const CREG_S_MONEY As String = "MONEY"                            '金額

    Private Const CREG_S_TITLE As String = "TITLE"                            '肩書き／役職
    Private Const CREG_S_LECTURER_NAME As String = "LECTURER_NAME"            '講師名

    Private Const C_GROUPID_PUBLIC As String = "G0000"                        '掲載グループID

    ''' <summary>
    ''' Must be called before the form is shown, because PharUploader_Load copies these values into
    ''' the text boxes.
    ''' </summary>
    Public Sub setPath(ByVal jpgFile As String, ByVal aviFile As String, ByVal flvFile As String)
        m_JpgPath = jpgFile
        m_AviPath = aviFile
        m_FlvPath = flvFile
    End Sub

    Private Sub PharUploader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The login dialog runs modally first; if checkLogin fails, the form closes before any
        ' server request is made.
        Dim LoginForm As PharUploadLogin = New PharUploadLogin
        LoginForm.m_LoginChkMode = 1
        LoginForm.ShowDialog(Me)

        If LoginForm.checkLogin(m_LoginId) = False Then
            Me.Close()
            LoginForm.Dispose()
            LoginForm = Nothing
            Exit Sub
        End If
        ' Cookie container and proxy are copied before the dialog is disposed, so later requests
        ' reuse the login session.
        m_Cookie = LoginForm.cookie
        m_proxy = LoginForm.proxy
        m_UserName = LoginForm.m_UserName
        LoginForm.Dispose()
        LoginForm = Nothing

        CTxt_AVIFile.Text = m_AviPath
        CTxt_FLVFile.Text = m_FlvPath
        CTxt_Img.Text = m_JpgPath
        ' Shows the preview at once for a thumbnail path supplied through setPath.
        setImage()

        'サーバー証明書の検証ロジックを登録
        System.Net.ServicePointManager.ServerCertificateValidationCallback = _
               New System.Net.Security.RemoteCertificateValidationCallback(AddressOf PharUploaderCommon.OnRemoteCertificateValidationCallback)

        Dim categories As Collection = Nothing
        ' GetGroupList runs after the certificate validation callback is registered, so that
        ' callback applies to this first request. When exactly one group comes back it is checked
        ' automatically.
        If GetGroupList() Then
            If ChkLst_Group.Items.Count = 1 Then
                ChkLst_Group.SetItemChecked(0, True)
            End If
        End If
        ' Category state is reset before the fetch, so a failed fetch leaves zero categories and
        ' no selection.
        m_selCategoryID = ""
        m_CntCategories = 0
        Dim ret As Boolean = GetCategoryList()

        ' The time picker starts at zero, which checkInput rejects, so the user must either set a
        ' time or apply the AVI length. The start date defaults to one week from now.
        Chk_time.Checked = False
        DT_time.Text = "0:00:00"
        DT_Start.Value = DateAdd(DateInterval.Day, 7, Now())


        ' Course text fields are restored from the values saved by the last upload; a blank
        ' lecturer name falls back to the logged-in user name.
        CTxt_ContentsName.Text = GetSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_CONTENTSNAME, "")
        CTxt_Contents.Text = GetSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_CONTENTS, "")
        CTxt_Title.Text = GetSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_TITLE, "")
        CTxt_Lecturer_Name.Text = GetSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_LECTURER_NAME, "")

        If RTrim(CTxt_Lecturer_Name.Text) = "" Then
            CTxt_Lecturer_Name.Text = m_UserName
        End If

        ChkLst_Group.Focus()


    End Sub

    ''' <summary>
    ''' Returns the AVI length in seconds, or -1 when the file is missing or avifil32 cannot open or
    ''' read it.
    ''' </summary>
    Private Function GetAVIFileRecTime() As Long
        If C_FileCheck(CTxt_AVIFile.Text) = False Then
            Return -1
        End If
        Dim hFile As Integer
        Dim ret As Integer
        Dim pfi As AVIFileInfo
        Dim FilePath As String
        Dim FileName1 As String
        Dim FileName2 As String
        Dim pDib As System.IntPtr

        ' The working directory moves to the file's folder and the file is renamed to a fixed
        ' name, so avifil32 opens it by a plain relative name. A path with no folder part uses its
        ' root instead.
        Try
            FilePath = Path.GetDirectoryName(CTxt_AVIFile.Text)
            If FilePath = Nothing Then
                FilePath = Path.GetPathRoot(CTxt_AVIFile.Text)
            End If
        Catch
            FilePath = ""
        End Try
        ChDir(FilePath)
        FileName1 = System.IO.Path.GetFileName(CTxt_AVIFile.Text)
        FileName2 = "PSAviWork_CheckAvi.avi"
        ' Every exit after this rename renames the file back, so the user's file keeps its name
        ' whether the open or info call fails or succeeds.
        C_FileRename(FileName1, FileName2)

        AVIFileInit()
        'ＡＶＩファイルオープン
        ret = AVIFileOpen(hFile, FileName2, 0, pDib)
        ' pDib is never assigned, so IntPtr.Zero is passed as the handler. A nonzero result from
        ' the open or the info call leads to -1.
        If ret <> 0 Then    'エラーなら終了
            AVIFileExit()
            C_FileRename(FileName2, FileName1)
            Return -1
        End If

        'ＡＶＩファイル情報取得
        ret = AVIFileInfo_Renamed(hFile, pfi, Len(pfi))
        If ret <> 0 Then
            ret = AVIFileRelease(hFile)
            AVIFileExit()
            C_FileRename(FileName2, FileName1)
            Return -1
        End If
        'ＡＶＩファイルクローズ
        ret = AVIFileRelease(hFile)
        AVIFileExit()

        C_FileRename(FileName2, FileName1)
        ' dwRate/dwScale is units per second, so dwLength divided by it gives seconds, which then
        ' pass through C_Kirisute with 0 and Val. Example: dwLength 9000, dwRate 30, dwScale 1
        ' gives 9000/30 = 300.
        Return Val(C_Kirisute(pfi.dwLength / (pfi.dwRate / pfi.dwScale), 0))
    End Function
    Private Sub btn_Upload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Upload.Click

        Dim sysMsg As String = ""
        Dim contentsid As String = ""

        ' The thumbnail path is read before checkInput so registContents sends the file just typed
        ' or picked.
        m_JpgPath = Trim(CTxt_Img.Text)
        If checkInput() = False Then
            Exit Sub
        End If
        ' The text fields are saved before the confirmation prompt, so they are kept for the next
        ' session even if the upload is abandoned afterwards.
        SaveSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_CONTENTSNAME, CTxt_ContentsName.Text)
        SaveSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_CONTENTS, CTxt_Contents.Text)
        SaveSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_TITLE, CTxt_Title.Text)
        SaveSetting(CREG_APPNAME, CREG_S_CONTENTSINFO, CREG_S_LECTURER_NAME, CTxt_Lecturer_Name.Text)

        Dim ret As Integer = C_MSGBOX("アップロードを開始してよろしいですか？", "C", 0, MsgBoxStyle.OkOnly)
        If ret = MsgBoxResult.No Then
            Exit Sub
        End If
        ' The form stays disabled through conversion and upload, and each exit below re-enables
        ' it.
        Me.Enabled = False


        ' ConvertFlv also returns True without converting when an existing FLV is reused. It
        ' refreshes m_FlvPath from the text box, and the size check reads that field.
        If ConvertFlv() = False Then
            Me.Enabled = True
            Exit Sub
        End If


        'ファイルサイズチェック
        Dim finfo As New IO.FileInfo(m_FlvPath)
        ' The size is checked after conversion but before registration, so an oversized file
        ' leaves no course record on the server.
        Dim siz As Long = finfo.Length
        If siz > PharUploaderCommon.UPLOAD_SIZELIMIT Then
            C_MSGBOX("1GBを超えるサイズのファイルはアップロードできません。", "E", 0, MsgBoxStyle.OkOnly)
            Me.Enabled = True
            Exit Sub
        End If
        ' registContents yields the server's content id, and uploadMovie names the movie after it.
        If registContents(sysMsg, contentsid) = False Then
            C_MSGBOX(sysMsg, "E", 0, MsgBoxStyle.OkOnly)
            Me.Enabled = True
            Exit Sub
        End If
        ' If the movie upload fails, the just-registered course is deleted with that id so no
        ' entry without a movie stays behind. The delete result is not shown to the user.
        If uploadMovie(m_FlvPath, sysMsg, contentsid) = False Then
            Dim res As String = ""
            deleteContents(res, contentsid)
            C_MSGBOX(sysMsg, "E", 0, MsgBoxStyle.OkOnly)
            Me.Enabled = True
            Exit Sub
        End If
        Dim ret_msg As Integer = C_MSGBOX("アップロードが完了しました。", "I", 0, MsgBoxStyle.OkOnly)
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and only the first failure is reported, with focus moved to that
    ''' control; returns True only when all checks pass.
    ''' </summary>
    Private Function checkInput() As Boolean
        Dim flg As Boolean = False
        If ChkLst_Group.CheckedItems.Count = 0 Then
            C_MSGBOX("掲載グループを指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            ChkLst_Group.Focus()
        ElseIf RTrim(m_selCategoryID) = "" Then
            C_MSGBOX("カテゴリを指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            CBtn_SelCategory.Focus()
        ElseIf Trim(CTxt_ContentsName.Text) = "" Then
            C_MSGBOX("講座名を入力してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_ContentsName.Focus()
        ElseIf Trim(CTxt_Contents.Text) = "" Then
            C_MSGBOX("講座内容を入力してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_Contents.Focus()
        ElseIf Trim(CTxt_Lecturer_Name.Text) = "" Then
            C_MSGBOX("講師名を入力してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_Lecturer_Name.Focus()
        ElseIf DT_time.Text = "0:00:00" Then
            C_MSGBOX("受講時間を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            DT_time.Focus()
        ElseIf Trim(CTxt_Img.Text) = "" Then
            C_MSGBOX("サムネイル画像ファイルを指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_Img.Focus()
        ElseIf C_FileCheck(Trim(CTxt_Img.Text)) = False Then
            C_MSGBOX("指定のサムネイル画像ファイルが存在しません。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_Img.Focus()
        Else
            flg = True
        End If
        Return flg
    End Function

    ''' <summary>
    ''' Posts the course fields and the thumbnail as one hand-built multipart body to
    ''' URL_CONTENTSREGIST and returns the id from the reply through contentsid. On failure msg
    ''' holds the reason and False is returned.
    ''' </summary>
    Private Function registContents(ByRef msg As String, ByRef contentsid As String) As Boolean
        Dim fs As IO.FileStream = Nothing
        Try
            Dim fileName As String
            Dim filePath As String

            '画像ファイル送信
            filePath = m_JpgPath
            fileName = System.IO.Path.GetFileName(filePath)

            Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

            ' The TickCount digits serve as the multipart boundary string.
            Dim boundary As String = System.Environment.TickCount.ToString()

            Dim postStr As String
            Dim nextLine As Byte()
            Dim endStr As Byte()

            'WebRequestの作成
            Dim req As System.Net.HttpWebRequest
            req = CType(System.Net.WebRequest.Create( _
                PharUploaderCommon.URL_CONTENTSREGIST), System.Net.HttpWebRequest)
            req.Method = "POST"
            req.ContentType = "multipart/form-data; boundary=" + boundary
            req.Proxy = m_proxy
            req.CookieContainer = m_Cookie

            Dim msec As Integer
            ' 3 minutes, i.e. 180000 ms, for the registration request.
            msec = 3 * 60 * 1000
            req.Timeout = msec

            ' The body is written in three pieces: the form fields plus the image part header,
            ' then the raw image bytes, then the closing boundary.
            postStr = registContentsSetPostVal(boundary, fileName)
            nextLine = encoding.GetBytes(postStr)
            postStr = vbCrLf + "--" + boundary + "--" + vbCrLf
            endStr = encoding.GetBytes(postStr)

            ' The file is opened before the length is set because ContentLength must equal prefix
            ' bytes plus file length plus terminator bytes exactly. An 8-digit boundary makes the
            ' terminator 16 bytes, so a 1200-byte prefix and a 50000-byte JPEG give 51216.
            fs = New IO.FileStream( _
                filePath, IO.FileMode.Open, IO.FileAccess.Read)

            '送信するサイズを知る
            req.ContentLength = nextLine.Length + endStr.Length + fs.Length

            '送信先にPOST送信するデータを書き込む
            Dim reqStream As System.IO.Stream = req.GetRequestStream()
            Dim buffer As Byte() = nextLine
            reqStream.Write(buffer, 0, buffer.Length)
            '書き込み
            Dim readSize As Integer
            ' New Byte(4096) gives 4097 bytes, since VB arrays are declared by upper bound; the
            ' loop copies until Read returns 0.
            buffer = New Byte(4096) {}
            readSize = 0
            Do
                readSize = fs.Read(buffer, 0, buffer.Length)
                If (readSize < 1) Then
                    Exit Do
                End If
                reqStream.Write(buffer, 0, readSize)
            Loop
            fs.Close()
            reqStream.Write(endStr, 0, endStr.Length)
            reqStream.Close()

            'サーバーからの受信
            Dim resStream As System.IO.Stream
            Dim res As System.Net.HttpWebResponse

            'サーバーからの応答を受信するためのWebResponseを取得
            C_Now_Exec_Win_Show(0, Me, "講座情報を登録しています。")
            ' The progress window is shown only while waiting for the reply, and it is unloaded on
            ' both the success path and the exception path.
            res = CType(req.GetResponse(), System.Net.HttpWebResponse)
            'URLをダウンロードするためのストリームを取得
            resStream = res.GetResponseStream()
            '受信して表示
            Dim sr As New System.IO.StreamReader(resStream, encoding)
            Dim ret As String = sr.ReadToEnd()
            sr.Close()
            C_Now_Exec_Win_Unload()        'win_Visible 用
            ' The id is taken from the reply as the item at position 2 when split on REGIST_RETURN_DIV.
            If (InStr(ret, PharUploaderCommon.REGIST_RETURN_OK) > 0) Then
                contentsid = C_Get_Item_SeparateData(ret, 2, PharUploaderCommon.REGIST_RETURN_DIV)
                Return True
            Else
                ' The failure text includes the raw server reply.
                msg = "登録に失敗しました。" + vbCrLf + ret
                Console.WriteLine(ret)
                Return False
            End If
        Catch ex As Exception
            ' If the exception came while sending, the file stream may still be open, so it is
            ' closed here.
            msg = ex.Message
            If fs IsNot Nothing Then fs.Close()
            C_Now_Exec_Win_Unload()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the server to remove a registered course; returns True only when the request succeeds
    ''' and the reply contains DELETE_RETURN_OK.
    ''' </summary>
    Private Function deleteContents(ByRef msg As String, ByVal contentsid As String) As Boolean
        Dim reqParameter As String
        Dim resHttpText As String = ""
        Dim res As Boolean
        Dim urlPath As String
        urlPath = PharUploaderCommon.URL_DELETE
        reqParameter = "contentsid=" & contentsid
        res = PharUploaderCommon.getHttpResponseStr(urlPath, reqParameter, m_proxy, m_Cookie, resHttpText, msg)
        If res = True Then
            If (InStr(resHttpText, PharUploaderCommon.DELETE_RETURN_OK) > 0) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the multipart text that precedes the image bytes: one part per form field through
    ''' editPostStr, then the image part header ending in a blank line. The bytes registContents
    ''' writes next therefore become the part body.
    ''' </summary>
    Private Function registContentsSetPostVal(ByVal boundary As String, ByVal fileName As String) As String
        Dim postStr As String = ""
        Dim ChkInid As String
        Dim ChkInid_ALL As String = ""
        Dim feeVal As String

        ' Each checked item's text is groupid:groupname, as built by GetGroupList. The value
        ' C_Get_ItemBefore returns for ':' is appended with a comma after every id, so the field
        ' always ends in a comma.
        For i As Integer = 0 To ChkLst_Group.CheckedItems.Count - 1
            ChkInid = C_Get_ItemBefore(ChkLst_Group.CheckedItems(i), ":")
            ChkInid_ALL = ChkInid_ALL & ChkInid & ","
        Next
        postStr = PharUploaderCommon.editPostStr("groupid", ChkInid_ALL, boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("category_id", m_selCategoryID, boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("kouza_name", Trim(CTxt_ContentsName.Text), boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("kouza_naiyo", Trim(CTxt_Contents.Text), boundary)
        ' Credit and fee are fixed at 0, the kind is fixed at 2, and all visibility flags are 1;
        ' only the fields read from controls change per upload.
        postStr = postStr & PharUploaderCommon.editPostStr("OUT_CONTENTS_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("tani", "0", boundary)
        feeVal = "0"
        postStr = postStr & PharUploaderCommon.editPostStr("money", feeVal, boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("teacher_name", Trim(CTxt_Lecturer_Name.Text), boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("teacher_title", Trim(CTxt_Title.Text), boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("time", getContentsTime(), boundary)
        ' The start date is sent as separate zero-padded parts, so month 3 gives 03. The end date
        ' fields are sent empty.
        postStr = postStr & PharUploaderCommon.editPostStr("start_year", DT_Start.Value.ToString("yyyy"), boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("start_month", DT_Start.Value.ToString("MM"), boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("start_day", DT_Start.Value.ToString("dd"), boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("end_year", "", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("end_month", "", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("end_day", "", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("kouza_kbn", "2", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("TOP_CONTENTSNAME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("CAT_CONTENTSNAME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("OUT_CONTENTSNAME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("TOP_LECTURER_NAME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("CAT_LECTURER_NAME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("OUT_LECTURER_NAME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("TOP_TEACHER_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("CAT_TEACHER_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("OUT_TEACHER_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("TOP_CONTENTS_TIME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("CAT_CONTENTS_TIME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("OUT_CONTENTS_TIME_ENABLE", "1", boundary)
        postStr = postStr & PharUploaderCommon.editPostStr("COMP_ENABLE", "1", boundary)

        ' ファイル転送 
        postStr = postStr & "--" + boundary _
                            & vbCrLf + "Content-Disposition: form-data; name=""image""; filename=""" _
                            + fileName + """" _
                            & vbCrLf + "Content-Type: application/octet-stream" _
                            & vbCrLf + "Content-Transfer-Encoding: binary" & vbCrLf + vbCrLf

        Return postStr
    End Function

    ''' <summary>
    ''' Sends the FLV to URL_UPLOAD under the name contentsid plus the file's extension (id 123 with
    ''' .flv gives 123.flv), using a progress caption and C_UPLOADTIMEOUT. Returns True only when
    ''' the reply contains UPLOAD_RETURN_OK; otherwise msg holds the reply or the exception message.
    ''' </summary>
    Private Function uploadMovie(ByVal filePath As String, ByRef msg As String, ByRef contentsid As String) As Boolean
        Dim dirPath As String
        Dim FileName As String
        Dim Ext As String
        dirPath = System.IO.Path.GetDirectoryName(filePath)
        FileName = System.IO.Path.GetFileName(filePath)
        Ext = System.IO.Path.GetExtension(filePath)

        Dim ret_str As String = ""
        Dim ret As Boolean

        Try
            ret = PharUploaderCommon.getHttpResponseStrMultiForm(PharUploaderCommon.URL_UPLOAD, _
                                                                 "", m_proxy, m_Cookie, ret_str, msg, filePath, contentsid & Ext, True, Me, "アップロード中", PharUploaderCommon.C_UPLOADTIMEOUT)
            If ret = False Then
                Return False
            End If
            If (InStr(ret_str, PharUploaderCommon.UPLOAD_RETURN_OK) > 0) Then
                Return True
            Else
                msg = ret_str
                Return False
            End If

        Catch ex As Exception
            msg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates the AVI and FLV paths from the text boxes and produces the FLV. True means an FLV
    ''' is ready at m_FlvPath, either freshly converted or an existing file kept as is.
    ''' </summary>
    Private Function ConvertFlv() As Boolean        '2010/02/08 追加
        '録画ファイル入力チェック
        Dim FilePath As String
        Dim FileName As String
        Dim Ext As String
        Dim File As String

        ' m_AviPath and m_FlvPath are refreshed from the text boxes here, so edits made after
        ' setPath are what gets converted and uploaded.
        m_AviPath = RTrim(CTxt_AVIFile.Text)
        File = m_AviPath

        Try
            FilePath = System.IO.Path.GetDirectoryName(File)
            If FilePath = Nothing Then
                FilePath = System.IO.Path.GetPathRoot(File)
            End If
        Catch
            FilePath = ""
        End Try

        FileName = System.IO.Path.GetFileName(File)
        Dim Fil_Nm1 As String = C_Get_ItemBefore(FileName, ".")
        Ext = System.IO.Path.GetExtension(File)

        If FileName = "" Then
            C_MSGBOX("録画(AVI)ファイル名を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_AVIFile.Focus()
            Return False
        End If
        ' The extension comparison ignores case: .avi, .Avi and .AVI all become .AVI.
        If StrConv(Ext, vbUpperCase) <> ".AVI" Then
            C_MSGBOX("指定の録画(AVI)ファイル名はAVIファイルではありません。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_AVIFile.Focus()
            Return False
        End If
        If C_FileCheck(File) = False Then
            C_MSGBOX("録画(AVI)ファイルが存在しません。" & vbCrLf & File, "E", 0, MsgBoxStyle.OkOnly)
            CTxt_AVIFile.Focus()
            Return False
        End If
        '動画ファイル入力チェック
        Dim FilePath2 As String
        Dim FileName2 As String
        Dim Ext2 As String
        Dim File2 As String
        Dim returncode As Integer

        m_FlvPath = Trim(CTxt_FLVFile.Text)
        File2 = m_FlvPath

        Try
            FilePath2 = System.IO.Path.GetDirectoryName(File2)
            If FilePath2 = Nothing Then
                FilePath2 = System.IO.Path.GetPathRoot(File2)
            End If
        Catch
            FilePath2 = ""
        End Try

        FileName2 = System.IO.Path.GetFileName(File2)
        Dim Fil_Nm12 As String = C_Get_ItemBefore(FileName2, ".")
        Ext2 = System.IO.Path.GetExtension(File2)

        If FileName2 = "" Then
            C_MSGBOX("動画(FLV)ファイル名を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_FLVFile.Focus()
            Return False
        End If
        ' Same checks for the FLV path, except that an existing file is handled by the prompts
        ' below instead of rejected.
        If StrConv(Ext2, vbUpperCase) <> ".FLV" Then
            C_MSGBOX("指定の動画(FLV)ファイル名はFLVファイルではありません。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_FLVFile.Focus()
            Return False
        End If
        ' For an existing FLV, any answer but No to the first prompt returns True and uploads the
        ' file unconverted. After a No, a second prompt decides between stopping and deleting the
        ' file before converting.
        If C_FileCheck(File2) = True Then
            If C_MSGBOX("指定の動画(FLV)ファイルが既に存在します。" & vbCrLf & _
            "変換せずに、既に存在するファイルをアップロードしますか？", "C", 0, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
                If C_MSGBOX("指定の動画(FLV)ファイルが既に存在します。" & vbCrLf & _
                    "削除してよろしいですか？", "C", 0, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then
                    CTxt_FLVFile.Focus()
                    Return False
                Else
                    If C_FileDelete(File2) = False Then
                        C_MSGBOX("指定の動画(FLV)ファイルの削除が行えません。" & vbCrLf & _
                                 "他のアプリケーションが使用していないか確認してください。", "E", 0, MsgBoxStyle.OkOnly)
                        CTxt_FLVFile.Focus()
                        Return False
                    End If
                End If
            Else
                Return True
            End If
        End If
        ' A write-open probe checks that the FLV can be created in that folder before the long
        ' conversion starts. The empty file is deleted again so ffmpeg writes a fresh one.
        Dim fno As Integer
        fno = FOpen(File2, FOpenMode.FWriteOnly)
        If fno < 0 Then
            C_MSGBOX("指定の動画(FLV)ファイルが作成できません。" & vbCrLf & _
                     "作成フォルダへの権限を確認してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_FLVFile.Focus()
            Return False
        End If
        FClose(fno)
        C_FileDelete(File2)

        ' Return code 1 means the user cancelled, -1 means failure with ErrorMessages set, and 0
        ' means success.
        returncode = AviToFlvConvert(File, File2)

        If returncode = 1 Then
            C_MSGBOX("録画(AVI)→動画(FLV)変換変換処理はキャンセルされました。", "I", 0, MsgBoxStyle.OkOnly)
            Return False
        ElseIf returncode = -1 Then
            C_MSGBOX(ErrorMessages, "E", 0, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs ffmpeg from the program's folder to write the FLV and polls it once a second, showing
    ''' the elapsed time in the progress window. Returns 0 on exit code 0, 1 when cancelled from the
    ''' progress window, and -1 when ffmpeg is missing, fails to start or exits nonzero.
    ''' </summary>
    Public Function AviToFlvConvert(ByVal AviFileName As String, ByVal FlvFileName As String) As Integer
        Dim prcObj As System.Diagnostics.Process         ' 実行するプロセス
        Dim FfmpegPath As String
        Dim Opt As String
        Dim cnt As Long = 0

        'Ffmpeg.exe　チェック
        C_Now_Exec_Win_Show(1, Me, "録画(AVI)ファイルをFLV形式に変換しています。")
        FfmpegPath = IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\ffmpeg"
        If C_FileCheck(FfmpegPath & ".exe") = False Then
            ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & "FFMPEG.exe が見つかりません。"
            C_Now_Exec_Win_Unload()
            Return -1
        End If

        ' Both paths are quoted so spaces survive. -y overwrites the output; the other options set
        ' keyframes every 30 frames, FLV video and MP3 audio at 44100 Hz.
        Opt = " -i """ & AviFileName & """ -y -sameq -keyint_min 30 -g 30 -vcodec flv  -acodec libmp3lame -ar 44100 """ & FlvFileName & """"
        Try
            prcObj = New System.Diagnostics.Process()
            'ウインドウを表示しないプロセスで起動する
            If C_Now_Exec_Win_Visible() = True Then
                prcObj.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Else
                prcObj.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            End If
            prcObj.StartInfo.FileName = FfmpegPath
            prcObj.StartInfo.Arguments = Opt
            prcObj.Start()
            prcObj.EnableRaisingEvents = True
        Catch
            ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & Err.Description
            C_Now_Exec_Win_Unload()
            Return -1
        End Try

        ' cnt counts one-second sleeps, so it approximates elapsed seconds; after 125 passes the
        ' caption shows 00:02:05.
        While (prcObj.HasExited <> True)
            If C_Now_Exec_Win_Visible() = True Then
                C_Now_Exec_Win_Title_Change("録画(AVI)ファイルを動画(FLV)に変換しています。 経過時間[" & GetSec_To_Time(cnt) & "]")
                ' On cancel the process is killed and awaited before returning 1. If Kill throws,
                ' the loop ends and the exit code decides the result.
                If C_Now_Exec_Win_Cancel() = True Then
                    ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & Err.Description
                    Try
                        prcObj.Kill()
                    Catch
                        Exit While
                    End Try
                    prcObj.WaitForExit()
                    C_Now_Exec_Win_Unload()
                    Return 1
                End If
            End If
            System.Threading.Thread.Sleep(1000)
            cnt = cnt + 1
        End While
        C_Now_Exec_Win_Unload()
        ' ExitCode is read after the loop, so it reflects the finished process; any nonzero value
        ' counts as failure.
        If prcObj.ExitCode <> 0 Then
            ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & Err.Description
            Return -1
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Splits seconds into zero-padded h:m:s. s is the remainder, h comes from C_Kirisute applied
    ''' to the whole hours, and m is what is left, so h*3600 + m*60 + s equals sec. With sec 3725: s
    ''' = 5 and (3725-5)/3600 = 1.03; if h is 1, m = 120/60 = 2, giving 01:02:05.
    ''' </summary>
    Function GetSec_To_Time(ByVal sec As Integer) As String
        Dim h As Integer
        Dim m As Integer
        Dim s As Integer
        s = sec Mod 60
        h = Val(C_Kirisute((sec - s) / 3600, 1))
        m = (sec - (h * 3600) - s) / 60
        Return Format(h, "00") & ":" & Format(m, "00") & ":" & Format(s, "00")
    End Function

    ''' <summary>
    ''' Messages with code &amp;HA3 are dropped without default handling. For &amp;H84, after
    ''' default handling, a result of 1 is replaced by 2.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &HA3 Then
            'メッセージ弾く
            Return
        End If
        MyBase.WndProc(m)
        '最小化を無効
        If m.Msg = &H84 And m.Result.ToInt32 = 1 Then
            m.Result = New System.IntPtr(2)
        End If
    End Sub

    Private Sub CBtn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Close.Click
        Me.Close()
    End Sub

    Private Sub CBtn_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Picking a JPEG updates the path box and the preview at once.
    ''' </summary>
    Private Sub CBtn_Sel_Img_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Sel_Img.Click
        Dim result As DialogResult

        Dlg_OpenFile.Filter = "Jpgファイル  (*.jpg;*.jpeg)|*.jpg;*.jpeg"
        Dlg_OpenFile.FilterIndex = 1
        Dlg_OpenFile.Title = "サムネイル表示に利用するＪＰＧ画像ファイルを選択してください。"
        result = Dlg_OpenFile.ShowDialog(Me)
        If result = DialogResult.OK Then
            CTxt_Img.Text = Dlg_OpenFile.FileName
            setImage()
        End If
    End Sub
    ''' <summary>
    ''' A typed path is previewed when the box loses focus.
    ''' </summary>
    Private Sub CTxt_Img_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTxt_Img.LostFocus
        setImage()
    End Sub

    ''' <summary>
    ''' ImageLocation loads the picture from the trimmed path; this is the only place the preview is
    ''' set.
    ''' </summary>
    Private Sub setImage()
        pctImg.ImageLocation = Trim(CTxt_Img.Text)
    End Sub
    ''' <summary>
    ''' 掲載グループ一覧取得
    ''' </summary>
    Private Function GetGroupList() As Boolean
        ' Posts id to URL_GETGROUP and rejects a reply containing the marker 取得ＮＧ. It then reads
        ' GROUP elements in order, adding groupid:groupname to ChkLst_Group at each GROUP end tag.
        ' Any request or parse error returns False.
        Try
            Dim reqParameter As String
            Dim status As Integer
            Dim encoding As System.Text.Encoding
            encoding = System.Text.Encoding.GetEncoding("utf-8")
            Dim cnt As Integer 'カウンタ
            Dim groupid As String
            Dim groupname As String

            'POST送信する文字列を作成
            reqParameter = "id=" & m_LoginId
            Dim reqParameter_enc As String = System.Web.HttpUtility.UrlEncode(reqParameter, encoding)
            'WebRequestの作成

            Dim req As System.Net.HttpWebRequest = PharUploaderCommon.createRequest(PharUploaderCommon.URL_GETGROUP, reqParameter, m_proxy, m_Cookie)
            'サーバーからの応答を受信するためのWebResponseを取得
            Dim res As System.Net.HttpWebResponse = CType(req.GetResponse(), System.Net.HttpWebResponse)
            'URLをダウンロードするためのストリームを取得
            Dim resStream As System.IO.Stream = res.GetResponseStream()
            '受信して表示
            Dim sr As New System.IO.StreamReader(resStream, encoding)
            Dim ret As String = sr.ReadToEnd()
            status = 0

            sr.Close()
            resStream.Close()

            If (InStr(ret, "取得ＮＧ") > 0) Then
                Return (False)
            End If

            Dim xmlReader As New Xml.XmlTextReader(New System.IO.StringReader(ret))
            ' External resolution is turned off, so the reply is parsed from its own text only.
            xmlReader.XmlResolver = Nothing
            ' The list is cleared before parsing, so after an XmlException it keeps only the
            ' groups read before the bad node.
            ChkLst_Group.Items.Clear()
            Try
                cnt = 0
                groupid = ""
                groupname = ""
                '読み込める間、繰り返す
                While (xmlReader.Read())
                    'ノードの種類で処理を分岐
                    Select Case xmlReader.NodeType
                        Case Xml.XmlNodeType.Element
                            '要素の時、要素名を判定
                            If xmlReader.LocalName.Equals("GROUP") Then
                                ' Each GROUP start clears the previous id and name, so a group
                                ' without GROUPID is added with an empty id.
                                cnt = cnt + 1
                                groupid = ""
                                groupname = ""
                            End If
                            If xmlReader.LocalName.Equals("GROUPID") Then
                                groupid = xmlReader.ReadString
                            End If
                            If xmlReader.LocalName.Equals("GROUPNAME") Then
                                groupname = xmlReader.ReadString
                            End If

                        Case Xml.XmlNodeType.EndElement
                            If xmlReader.LocalName.Equals("GROUP") Then
                                ChkLst_Group.Items.Add(groupid & ":" & groupname)
                            End If
                    End Select
                End While
            Catch ex As Xml.XmlException
                Return (False)

            Finally
                'XmlTextReaderを閉じる
                xmlReader.Close()
            End Try
        Catch ex As Exception
            Return (False)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' カテゴリ一覧取得
    ''' </summary>
    Private Function GetCategoryList() As Boolean
        ' Index 0 is a placeholder; categories are stored from index 1 on.
        ReDim m_Categories(0)
        Try
            Dim reqParameter As String
            Dim status As Integer
            Dim encoding As System.Text.Encoding
            encoding = System.Text.Encoding.GetEncoding("utf-8")
            Dim cnt As Integer 'カウンタ

            Dim PrentId As String
            Dim PrentNm As String
            Dim CatId As String
            Dim CatNm As String

            'POST送信する文字列を作成
            reqParameter = "id=" & m_LoginId
            Dim reqParameter_enc As String = System.Web.HttpUtility.UrlEncode(reqParameter, encoding)
            'WebRequestの作成

            Dim req As System.Net.HttpWebRequest = PharUploaderCommon.createRequest(PharUploaderCommon.URL_GETCATEGORY, reqParameter, m_proxy, m_Cookie)
            'サーバーからの応答を受信するためのWebResponseを取得
            Dim res As System.Net.HttpWebResponse = CType(req.GetResponse(), System.Net.HttpWebResponse)
            'URLをダウンロードするためのストリームを取得
            Dim resStream As System.IO.Stream = res.GetResponseStream()
            '受信して表示
            Dim sr As New System.IO.StreamReader(resStream, encoding)
            Dim ret As String = sr.ReadToEnd()
            status = 0

            sr.Close()
            resStream.Close()

            If (InStr(ret, "取得ＮＧ") > 0) Then
                Return (False)
            End If

            Dim xmlReader As New Xml.XmlTextReader(New System.IO.StringReader(ret))
            xmlReader.XmlResolver = Nothing
            Try
                cnt = 0
                PrentId = ""
                PrentNm = ""
                CatId = ""
                CatNm = ""
                '読み込める間、繰り返す
                While (xmlReader.Read())
                    'ノードの種類で処理を分岐
                    Select Case xmlReader.NodeType
                        Case Xml.XmlNodeType.Element
                            '要素の時、要素名を判定
                            If xmlReader.LocalName.Equals("CATEGORY") Then
                                ' cnt rises at each CATEGORY start, and the entry is written at
                                ' its end tag, growing the array with ReDim Preserve. Two
                                ' categories give indexes 0 to 2 and m_CntCategories 2.
                                cnt = cnt + 1
                                PrentId = ""
                                PrentNm = ""
                                CatId = ""
                                CatNm = ""
                            End If
                            If xmlReader.LocalName.Equals("PARENTID") Then
                                PrentId = xmlReader.ReadString
                            End If
                            If xmlReader.LocalName.Equals("PARENTNAME") Then
                                PrentNm = xmlReader.ReadString
                            End If
                            If xmlReader.LocalName.Equals("CATEGORYID") Then
                                CatId = xmlReader.ReadString
                            End If
                            If xmlReader.LocalName.Equals("CATEGORYNAME") Then
                                CatNm = xmlReader.ReadString
                            End If

                        Case Xml.XmlNodeType.EndElement
                            If xmlReader.LocalName.Equals("CATEGORY") Then
                                ReDim Preserve m_Categories(cnt)
                                m_Categories(cnt).ParentId = PrentId
                                m_Categories(cnt).ParentName = PrentNm
                                m_Categories(cnt).CategoryId = CatId
                                m_Categories(cnt).CategoryName = CatNm
                            End If
                    End Select
                End While
            Catch ex As Xml.XmlException
                Return (False)

            Finally
                'XmlTextReaderを閉じる
                xmlReader.Close()
            End Try
            ' The count is updated only after a full parse. On any failure it keeps the 0 set by
            ' the load handler.
            m_CntCategories = 0
            If cnt > 0 Then
                m_CntCategories = cnt
            End If
        Catch ex As Exception
            Return (False)
        End Try


        Return True
    End Function

    ''' <summary>
    ''' Opens the AVI picker in the folder of the current path and suggests its base name with .avi;
    ''' a chosen file updates the box and the recording time.
    ''' </summary>
    Private Sub CBtn_Sel_AVIFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Sel_AVIFile.Click
        Dim FilePath As String
        Dim Ext As String
        Dim dlg As New OpenFileDialog()
        Dim fullpath As String
        Dim filename As String
        Dim filetitle As String
        fullpath = Trim(CTxt_AVIFile.Text)
        Try
            FilePath = System.IO.Path.GetDirectoryName(fullpath)
            If FilePath = Nothing Then
                FilePath = System.IO.Path.GetPathRoot(fullpath)
            End If
        Catch
            FilePath = ""
        End Try
        filename = System.IO.Path.GetFileName(fullpath)
        dlg.FileName = filename
        filetitle = C_Get_ItemBefore(filename, ".")
        Ext = System.IO.Path.GetExtension(fullpath)
        If RTrim(filetitle) <> "" Then
            dlg.FileName = filetitle & ".avi"
        End If
        dlg.InitialDirectory = FilePath & "\"
        dlg.Filter = "AVIファイル(*.avi)|*.avi"
        dlg.FilterIndex = 1
        dlg.Title = "録画ファイル(AVI)のファイルを選択してください"

        dlg.RestoreDirectory = True
        dlg.CheckPathExists = True
        'ダイアログを表示する
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CTxt_AVIFile.Text = dlg.FileName
            ' The handler is also called directly, so the recording time is recomputed even when
            ' the chosen path equals the current text.
            CTxt_AVIFile_TextChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The save dialog suggests 新しいファイル.flv, or the current base name with .flv, and asks before
    ''' overwriting an existing file.
    ''' </summary>
    Private Sub CBtn_Sel_FLVFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Sel_FLVFile.Click
        Dim FilePath As String
        Dim Ext As String
        Dim dlg As New SaveFileDialog()
        Dim fullpath As String
        Dim filename As String
        Dim filetitle As String
        dlg.FileName = "新しいファイル.flv"

        fullpath = Trim(CTxt_FLVFile.Text)
        Try
            FilePath = System.IO.Path.GetDirectoryName(fullpath)
            If FilePath = Nothing Then
                FilePath = System.IO.Path.GetPathRoot(fullpath)
            End If
        Catch
            FilePath = ""
        End Try

        filename = System.IO.Path.GetFileName(fullpath)
        filetitle = C_Get_ItemBefore(filename, ".")
        Ext = System.IO.Path.GetExtension(fullpath)
        If RTrim(filetitle) <> "" Then
            dlg.FileName = filetitle & ".flv"
        End If
        dlg.InitialDirectory = FilePath & "\"
        dlg.Filter = "FLVファイル(*.flv)|*.flv"
        dlg.FilterIndex = 1
        dlg.Title = "変換先動画ファイル(FLV)のファイルを選択してください"

        dlg.RestoreDirectory = True
        dlg.OverwritePrompt = True
        dlg.CheckPathExists = True
        'ダイアログを表示する
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CTxt_FLVFile.Text = dlg.FileName
        End If
    End Sub

    Private Sub ChkLst_Group_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ChkLst_Group.ItemCheck
    End Sub

    ''' <summary>
    ''' Returns the 24-hour HH:mm:ss text of the picker value, sent as the time field; 1 hour 2
    ''' minutes 5 seconds gives 01:02:05.
    ''' </summary>
    Private Function getContentsTime() As String
        Dim timeStr As String = ""
        timeStr = DT_time.Value.ToString("HH:mm:ss")
        Return timeStr
    End Function

    ''' <summary>
    ''' Copies categories 1 to m_CntCategories into a PharCategory form and shows it modally. The
    ''' selected id and labels are taken only when m_select is True. With zero categories the form
    ''' gets only the empty index 0.
    ''' </summary>
    Private Sub CBtn_SelCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_SelCategory.Click
        Dim frm As New PharCategory
        frm.m_CntCategories = m_CntCategories
        ReDim frm.m_Categories(m_CntCategories)
        For cnt As Integer = 1 To m_CntCategories
            frm.m_Categories(cnt).ParentId = m_Categories(cnt).ParentId
            frm.m_Categories(cnt).ParentName = m_Categories(cnt).ParentName
            frm.m_Categories(cnt).CategoryId = m_Categories(cnt).CategoryId
            frm.m_Categories(cnt).CategoryName = m_Categories(cnt).CategoryName
        Next
        frm.ShowDialog(Me.Owner)
        If frm.m_select = True Then
            m_selCategoryID = frm.m_selCategoryID
            Lbl_Cate_Oya.Text = frm.m_selCategoryOya
            Lbl_Cate_Ko.Text = frm.m_selCategoryKo
        End If
        frm.Dispose()
        frm = Nothing
    End Sub


    ''' <summary>
    ''' Runs on every change of the AVI path, including each keystroke. Each run goes through
    ''' GetAVIFileRecTime's rename and avifil32 open, and an unreadable file counts as 0 seconds.
    ''' </summary>
    Private Sub CTxt_AVIFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CTxt_AVIFile.TextChanged

        Dim reltime As Long = GetAVIFileRecTime()
        If reltime < 0 Then
            reltime = 0
        End If
        m_AVI_RecTime = GetSec_To_Time(reltime)
        Chk_time.Text = "AVIファイルの録画時間を適用 [" & m_AVI_RecTime & "] "

        ' The time picker follows the new length only while Chk_time is checked.
        If Chk_time.Checked = True Then
            DT_time.Text = m_AVI_RecTime
        End If

    End Sub

    ''' <summary>
    ''' Checking applies the AVI length and locks the picker; unchecking unlocks it but keeps the
    ''' value shown.
    ''' </summary>
    Private Sub Chk_time_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chk_time.CheckedChanged
        If Chk_time.Checked = True Then
            DT_time.Text = m_AVI_RecTime
            DT_time.Enabled = False
        Else
            DT_time.Enabled = True
        End If
    End Sub

End Class
