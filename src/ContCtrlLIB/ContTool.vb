Option Strict Off
Option Explicit On

Imports System.Text
Imports System.IO
Imports System.Management
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography

''' <summary>
''' Module-level fields hold one progress dialog with its owner, one splash form and one serial port
''' handle at a time, so the routines that act on them work on whatever the last Show or Open call
''' created.
''' </summary>
Public Module ContTool

    ''' <summary>
    ''' Selects the FileOpen mode used by FOpen; FCreateBinary first empties or creates the file by
    ''' opening it for output, then reopens it in binary mode.
    ''' </summary>
    Public Enum FOpenMode
        FWriteOnly '//書込み専用
        FReadOnly  '//読込み専用
        FAppend    '//追加
        FBinary    '//バイナリモード（バッフアを自動で処理）
        FCreateBinary '//新規作成　書込み　バイナリモード（バッフアを自動で処理）
    End Enum
    '//FORM関連
    Dim C_activeform As Form  '//元のウインドウ
    ''' <summary>
    ''' The single progress dialog: C_Now_Exec_Win_Show creates it, the Progress, Title and Cancel
    ''' routines read it, and C_Now_Exec_Win_Unload disposes it; another Show replaces the
    ''' reference.
    ''' </summary>
    Dim C_NowExec As NowWorkingDlgForm '//処理中ダイアログ
    ''' <summary>
    ''' Set by C_Splash_Show and closed by C_Splash_Unload.
    ''' </summary>
    Dim C_Splash As M_SPLASH

    ''' <summary>
    ''' Serial settings are read into this field with GetCommState in C232C_Open, changed there and
    ''' written back with SetCommState.
    ''' </summary>
    Private m_dcb As DCB '//232C通信 dcb


    '★文字列処理　Strの１番目からLenギ存在する文字をリターンする

    Public Function MidB(ByVal str As String, ByVal Start As Integer, Optional ByVal Length As Integer = 0) As String
        ' An empty string returns before any byte arithmetic.
        If str = "" Then Return ""

        Dim SrcLength As Integer
        ' Counts the Shift_JIS bytes from 1-based position Start to the end, e.g. "ABC" with Start
        ' 2 gives 3 - 2 + 1 = 2.
        SrcLength = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1
        ' Length 0 means "to the end", and a Length past the end is clipped to the bytes that
        ' remain.
        If Length = 0 OrElse Length > SrcLength Then
            Length = SrcLength
        End If

        Dim sjis As System.Text.Encoding
        sjis = System.Text.Encoding.GetEncoding("Shift-JIS")
        ' The buffer holds exactly Length bytes; if Start points beyond the encoded text,
        ' Array.Copy raises an exception.
        Dim bs(Length - 1) As Byte
        '文字列を byte型配列に変換
        Array.Copy(sjis.GetBytes(str), Start - 1, bs, 0, Length)
        ' The cut bytes are decoded back to text, and a double-byte character split at the end
        ' does not decode to itself.
        Dim Sstr As String = sjis.GetString(bs)

        ' A cut through a double-byte character leaves its lead byte, decoded as a stray "・" (on Mono
        ' followed by a NUL): both are dropped.
        Do While Sstr <> "" AndAlso (Asc(Microsoft.VisualBasic.Right(Sstr, 1)) = 0 OrElse sjis.GetByteCount(Sstr) > Length)
            ' The check runs again after each removal, so the result never re-encodes to more than
            ' Length bytes.
            Sstr = Sstr.Substring(0, Sstr.Length - 1)
        Loop
        Return Sstr
    End Function

    '★文字列処理　Strの１番目からLenギ存在する文字をリターンする

    Public Function MidBByte(ByVal str As String, ByVal Pos As Integer) As Byte


        ' For an empty string, Nothing converts to the Byte value 0.
        If str = "" Then Return Nothing
        Dim SrcByte As Byte()
        SrcByte = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(str)
        ' Pos is 1-based over the Shift_JIS bytes, so a full-width character takes two positions;
        ' a Pos past the end raises an exception.
        Return SrcByte(Pos - 1)

    End Function

    '★文字列処理　Strの１番目からLenギ存在する文字をリターンする
    Public Function MidBChr(ByVal str As String, ByVal Pos As Integer) As Char
        Dim tmpAry As Char()

        ' Empty input returns Nothing, which as a Char is the NUL character.
        If str = "" Then Return Nothing
        Dim SrcByte As Byte()
        SrcByte = System.Text.Encoding.GetEncoding("Shift_JIS").GetBytes(str)
        ' Only the one byte at 1-based Pos is decoded, so the result matches a whole character
        ' only where that character is a single byte.
        tmpAry = System.Text.Encoding.GetEncoding("Shift_JIS").GetChars(SrcByte, Pos - 1, 1)
        Return tmpAry(0)

    End Function


    '★文字列処理　str文字の文字列byte数を返す
    Public Function LenB(ByVal str As String) As Integer

        If str = "" Then Return 0
        ' Bytes are counted in Shift_JIS: a full-width character counts 2 and an ASCII character
        ' 1, so "Aあ" gives 3.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str)

    End Function
    '★文字列処理　ascを返す
    Public Function AscB(ByVal str As String) As Byte
        Dim SrcByte As Byte()
        Dim sjis As System.Text.Encoding
        ' ISO-8859-1 maps each character from U+0000 to U+00FF to one byte of the same value;
        ' other characters become "?".
        sjis = System.Text.Encoding.GetEncoding("iso-8859-1")
        SrcByte = sjis.GetBytes(str)

        ' Only the first character's byte is returned, and an empty string raises an exception on
        ' this index.
        Return SrcByte(0)

    End Function

    '★カレントシステム時刻を取得する
    Public Function C_Get_NowString() As String
        ' Fields use a 24-hour clock and are zero-padded, so these strings sort correctly as text.
        Return Format(Now, "yyyy/MM/dd HH:mm:ss")
    End Function

    '★カンマ形式文字列を対象トテータ文字列に分解 // 戻り値項目数

    Public Function C_PartCsv(ByVal Str_CsvData As String, ByRef str_Data() As String) As Integer
        Dim IntLP As Integer
        Dim W_Flag As Boolean
        Dim IntIdx As Integer
        Dim strOne As String

        ' str_Data is reset to one slot; each field is built character by character into
        ' str_Data(IntIdx).
        ReDim str_Data(0)
        IntIdx = 0
        For IntLP = 1 To Len(Str_CsvData)
            strOne = Mid(Str_CsvData, IntLP, 1)
            ' Outside quotes, a quote starts quoted mode; inside, a quote followed by a comma ends
            ' quoting, a quote at the very end is dropped, and any other quote is kept as text.
            If strOne = Chr(34) Then
                If W_Flag = False Then
                    W_Flag = True
                Else
                    If (Mid(Str_CsvData, IntLP + 1, 1) = Chr(44)) Then '  '//"," の時
                        W_Flag = False
                    Else
                        If IntLP = Len(Str_CsvData) Then
                        Else
                            str_Data(IntIdx) = str_Data(IntIdx) & strOne
                            ' A doubled quote stands for one: its second quote is skipped.
                            If Mid(Str_CsvData, IntLP + 1, 1) = Chr(34) Then IntLP = IntLP + 1
                        End If
                    End If
                End If
            Else

                ' Only a comma outside quotes splits a field, and it opens a new slot for the next
                ' one.
                If ((strOne = Chr(44)) And W_Flag = False) Then
                    IntIdx = IntIdx + 1
                    ReDim Preserve str_Data(IntIdx)
                Else
                    str_Data(IntIdx) = str_Data(IntIdx) & strOne
                End If
            End If
        Next
        ' The count is the last index plus one, so empty input returns 1 with one slot left as
        ' Nothing; e.g. a,"b,c",d yields a | b,c | d and returns 3.
        Return IntIdx + 1

    End Function

    '★strDateを　strsepで分離しitem(intpoint)を切り出す。
    Public Function C_Get_ItemBefore(ByVal strData As String, Optional ByVal strSep As String = "：") As String

        ' Item 1 is the text before the first separator, or the whole string when there is no
        ' separator.
        Return C_Get_Item_SeparateData(strData, 1, strSep)

    End Function

    '★strDateを　strsepで分離しitem(intpoint)を切り出す。
    Public Function C_Get_ItemAfter(ByVal strData As String, Optional ByVal strSep As String = "：") As String

        ' Item 2 is the text between the first and second separator, or everything after the first
        ' when only one exists; with no separator the whole string comes back.
        Return C_Get_Item_SeparateData(strData, 2, strSep)

    End Function
    '★strDateを　strsepで分離しitem(intpoint)を切り出す。
    Public Function C_Get_Item_SeparateData(ByVal strData As String, ByVal intPoint As Integer, Optional ByVal strSep As String = "：") As String
        Dim intInc As Integer
        Dim intSt As Integer
        Dim intEd As Integer


        intSt = 1
        intInc = 1
        Do Until False
            ' InStr is 1-based and returns 0 when nothing is found, so intEd is the current item's
            ' length, or negative when no separator remains.
            intEd = InStr(intSt, strData, strSep, CompareMethod.Binary) - intSt
            If intEd < 0 Then
                ' The final item comes back whenever intPoint is at or beyond it, and also for an
                ' intPoint below 1, which never matches.
                Return (Mid(strData, intSt))
            End If
            If intInc = intPoint Then
                Return (Mid(strData, intSt, intEd))
            End If
            ' The position moves one character past the separator, so the separator is taken as a
            ' single character; e.g. "A：B：C" with intPoint 2 goes from intSt 1 to 3 and returns
            ' Mid(s, 3, 1) = "B".
            intSt = intSt + intEd + 1
            intInc = intInc + 1
        Loop
    End Function

    '★strDateを　strsepで分離し　先頭から見ていきセパレータの数を数える
    Public Function C_Get_Item_SeparateCount(ByVal strData As String, Optional ByVal strSep As String = "：") As Integer
        Dim intInc As Integer
        Dim intSt As Integer
        Dim intEd As Integer
        intSt = 1
        intInc = 1
        Do Until False
            intEd = InStr(intSt, strData, strSep, CompareMethod.Binary) - intSt
            If intEd < 0 Then
                ' The return is the number of separators: "A：B：C" gives 2, and text without a
                ' separator gives 0.
                Return (intInc - 1)
            End If

            intSt = intSt + intEd + 1
            intInc = intInc + 1
        Loop
    End Function

    '★切り捨て
    '//ATAI    対象数値
    '//KIRISUTEITI 切り捨て位置（小数点以下の桁で指定）
    '//1 = 小数点以上（符号は＋のみ）
    '//2 = 小数点１けた目で切り捨て
    '//3 = 小数点２けた目で切り捨て
    '//4 = 小数点３けた目で切り捨て
    '//5 = 小数点４けた目で切り捨て
    '//6 = 小数点５けた目で切り捨て
    Public Function C_Kirisute(ByVal atai As Double, ByVal kirisuteiti As Integer) As String
        Dim Pos As Long
        Dim Str As String
        Dim Base As String
        ' Positions outside 1 to 6 return the value unchanged, converted to text.
        If kirisuteiti < 1 Or kirisuteiti > 6 Then Return atai
        Base = "0.000000000"
        ' Formatting to nine decimal places fixes where each digit sits before the cut; Format
        ' rounds at the ninth place.
        Str = Format(atai, Base)
        ' Pos is the 1-based position of the decimal point in the formatted text.
        Pos = InStr(1, Str, ".")
        If kirisuteiti = 1 Then
            ' Position 1 keeps only the integer part by cutting just before the point.
            Pos = Pos - 1
        Else
            ' Otherwise kirisuteiti - 1 decimals are kept: 12.3456 with 3 formats to 12.345600000,
            ' the point is at 3, Pos becomes 5, and the result is "12.34"; negatives are cut
            ' toward zero in the same way.
            Pos = Pos + (kirisuteiti - 1)
        End If
        Return (Microsoft.VisualBasic.Left(Str, Pos))
    End Function

    Public Function C_Add_DirPostfix(ByVal Str_DirName As String) As String
        ' A backslash is added only when missing, so the result can be joined directly to a file
        ' name; an empty string becomes "\".
        If Microsoft.VisualBasic.Right(Str_DirName, 1) <> "\" Then
            Str_DirName = Str_DirName & "\"
        End If
        Return (Str_DirName)
    End Function


    '*****************************************************************************
    '*　機能　：　うろ覚え的に　コントロール用の暗号化関数・・・
    '*
    '*　返値　：　非対応
    '*****************************************************************************
    '★暗号化
    Public Function C_Text_To_Angou(ByVal str As String, Optional key As String = "contctrl") As String
        ' Any exception below jumps to ErrProc, which returns an empty string instead of raising.
        On Error GoTo ErrProc
        ' The plain text is taken as UTF-8 bytes, matching the UTF-8 reader in C_Angou_to_Text.
        Dim byteStr() As Byte = Encoding.UTF8.GetBytes(str)
        Dim cipherBytes() As Byte

        '暗号化プロバイダの作成
        ' (DESCryptoServiceProviderクラスの代わりに
        '  TripleDESCryptoServiceProviderクラスを使用すると、
        '  3DES暗号化を取り扱えます)
        Dim des As New DESCryptoServiceProvider()
        Dim byteKey As Byte()
        ' The key text becomes UTF-8 bytes that ResizeBytesArray fits to the DES key and IV sizes;
        ' key and IV come from the same bytes, so the same key string is all C_Angou_to_Text
        ' needs.
        byteKey = Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(byteKey, des.Key.Length)
        des.IV = ResizeBytesArray(byteKey, des.IV.Length)

        ' Both functions set up the provider the same way, which is what lets one undo the other.
        Dim encrypto As ICryptoTransform = des.CreateEncryptor()

        'メモリストリームとCryptoStreamを関連付ける
        Dim ms As New System.IO.MemoryStream()
        Dim cryptStream As New CryptoStream(ms, _
            encrypto, CryptoStreamMode.Write)
        '書き込む
        cryptStream.Write(byteStr, 0, byteStr.Length)
        ' FlushFinalBlock writes the padded last block, so the memory stream must be read after
        ' it.
        cryptStream.FlushFinalBlock()

        '暗号化されたデータを取得
        cipherBytes = ms.ToArray()

        'CryptoStreamを閉じる
        cryptStream.Close()
        'MemoryStreamを閉じる
        ms.Close()
        ' From here on, errors are no longer routed to ErrProc.
        On Error GoTo 0
        '暗号化されたデータをBase64で表現された文字列に変換する
        Return Convert.ToBase64String(cipherBytes)

' Reached only by the error jump; because even empty input encrypts to one padded block, an empty
' return marks failure.
ErrProc:
        '（暗号化で問題が起こったらこうしちゃう・・・）
        Return ""
    End Function
    '*****************************************************************************
    '*　機能　：　うろ覚え的に　コントロール用の複合化関数・・・
    '*
    '*　返値　：　非対応
    '*****************************************************************************
    '★復号化
    Public Function C_Angou_to_Text(ByVal str As String, Optional key As String = "contctrl") As String

        On Error GoTo ErrProc
        'readBytesは復号化するデータ
        Dim readBytes As Byte()
        Dim des As New DESCryptoServiceProvider()
        Dim byteKey As Byte()
        byteKey = Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(byteKey, des.Key.Length)
        des.IV = ResizeBytesArray(byteKey, des.IV.Length)

        ' Text that is not Base64 raises here and comes back as an empty string.
        readBytes = Convert.FromBase64String(str)

        Dim encrypto As ICryptoTransform = des.CreateDecryptor()

        Dim returnStr As String
        'メモリストリームとCryptoStreamを関連付ける
        Dim ms As New System.IO.MemoryStream(readBytes)
        Dim cryptStream As New CryptoStream(ms, encrypto, CryptoStreamMode.Read)
        ' The decrypted bytes are read as UTF-8 text, the encoding C_Text_To_Angou used.
        Dim reader As New StreamReader(cryptStream, Encoding.UTF8)
        ' Padding errors from a different key or damaged data raise here and also lead to ErrProc.
        returnStr = reader.ReadToEnd()
        reader.Close()
        'CryptoStreamを閉じる
        cryptStream.Close()
        'MemoryStreamを閉じる
        ms.Close()
        On Error GoTo 0
        Return returnStr '//　成功した時の処理

ErrProc:
        '（暗号解除の文字が無効な場合その旨を通達する・・・）
        Return "" '//　エラーの時の処理　ブランク
    End Function

    '//  バイト配列の長さを変更する（コントロール用回避札）
    Private Function ResizeBytesArray(ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()

        ' The new array starts as newSize zero bytes.
        Dim newBytes(newSize - 1) As Byte
        Dim i As Integer
        Dim j As Integer

        '新しい配列の方が元の配列より長い時
        If bytes.Length <= newSize Then
            ' A shorter or equal input is copied to the start and the rest stays zero, e.g. 4
            ' bytes into 8 leave bytes 4 to 7 at 0.
            For i = 0 To bytes.Length - 1
                newBytes(i) = bytes(i)
            Next
        Else
            Dim k As Integer = 0
            ' A longer input is folded: byte j is XORed into position j mod newSize, e.g. 10 bytes
            ' into 8 put bytes 8 and 9 onto positions 0 and 1.
            For j = 0 To bytes.Length - 1
                '排他的論理和演算
                newBytes(k) = CByte(newBytes(k) Xor bytes(j))
                k += 1
                If k >= newBytes.Length Then k = 0
            Next
        End If

        Return newBytes
    End Function

    '***************************************************************************
    '*　機能　：　ローカル用の暗号化関数（文字列をそのまま返す）
    '***************************************************************************
    '★暗号化
    Public Function C_LocalText_To_Angou(ByVal sLocalText As String) As String
        ' The input is returned unchanged, with the same string-in, string-out shape as the DES
        ' pair.
        C_LocalText_To_Angou = sLocalText
    End Function

    '***************************************************************************
    '*　機能　：　ローカル用の復号化関数（文字列をそのまま返す）
    '***************************************************************************
    '★復号化
    Public Function C_LocalAngou_To_Text(ByVal sAngouText As String) As String
        C_LocalAngou_To_Text = sAngouText
    End Function

    '//AV11
    'メッセージ種別をYes No　ボタンを再定義した　（Yes　ボタンの対応付）＋予備番号（１〜６までのうち何番がデフォ）を追加
    Public Function C_MSGBOX(ByVal MsgConst As String, ByVal MsgFlg As String, Optional Btn_Flg As Integer = 0, Optional ByVal Btn_Default As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        '******  メッセージ表示
        Dim TitStr As String
        Dim ICON_Flag As MsgBoxStyle
        Dim ICONREV_FLAG As MsgBoxStyle
        '//
        '// OK = 1
        '// CANCEL = 2
        '// ABORT = 3
        '// RETRY = 4
        '// IGNORE = 5
        '// YES = 6
        '// NO = 7
        '// MsgBox()メソッドの戻り値
        '//
        Select Case MsgFlg
            ' MsgFlg picks the title, a default button set and an icon: "I" OK with information,
            ' "C" Yes/No with a question, "E" OK with an exclamation, and "CE" Yes/No with No as
            ' the default.
            Case "I"
                TitStr = "情　報"
                ICON_Flag = MsgBoxStyle.OkOnly
                ICONREV_FLAG = MsgBoxStyle.Information
            Case "C"
                TitStr = "確　認"
                ICON_Flag = MsgBoxStyle.YesNo
                ICONREV_FLAG = MsgBoxStyle.Question
            Case "E"
                TitStr = "エラー確認"
                ICON_Flag = MsgBoxStyle.OkOnly
                ICONREV_FLAG = MsgBoxStyle.Exclamation
                '//　　その後の終了に関してのメッセジを追加　
            Case "CE"
                TitStr = "終了確認"
                ICON_Flag = MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2
                ICONREV_FLAG = MsgBoxStyle.Question
            ' Any other flag gives an empty title, Yes/No and no icon, because ICONREV_FLAG keeps
            ' its zero value.
            Case Else
                TitStr = ""
                ICON_Flag = MsgBoxStyle.YesNo
        End Select

        ' Btn_Flg overrides the button set: 1 forces OK only, 2 Yes/No and 3 Yes/No/Cancel, while
        ' any other value keeps the set chosen by MsgFlg; the MsgFlg icon stays in every case.
        Select Case Btn_Flg
            Case 1 '// OKのみ
                C_MSGBOX = MsgBox(MsgConst, MsgBoxStyle.OkOnly + ICONREV_FLAG, TitStr)
            Case 2 '  '//　用意番目がデフォ
                ' Btn_Default is added to the style, so passing DefaultButton2 makes the second
                ' button the default.
                C_MSGBOX = MsgBox(MsgConst, MsgBoxStyle.YesNo + ICONREV_FLAG + Btn_Default, TitStr)
            Case 3 '  '//　用意番目がデフォ
                C_MSGBOX = MsgBox(MsgConst, MsgBoxStyle.YesNoCancel + ICONREV_FLAG + Btn_Default, TitStr)
            Case Else
                ' The style values are summed: "CE" with Btn_Default left at OkOnly (0) gives
                ' YesNo + DefaultButton2 + Question, and the MsgBoxResult tells which button
                ' closed the box.
                C_MSGBOX = MsgBox(MsgConst, ICON_Flag + ICONREV_FLAG + Btn_Default, TitStr)
        End Select

    End Function


    Public Function C_LIST_MSGBOX(ByVal MsgConst As String, ByVal MsgTitle As String, ByVal lists As Collection, ByVal owner As Form, Optional ByVal dispmode As Integer = 0) As MsgBoxResult
        Dim listbox As ListMsgBox

        ' The dialog is filled through its fields, shown modally over owner, and its stored result
        ' is returned.
        listbox = New ListMsgBox

        listbox.m_title = MsgTitle
        listbox.m_setumei_text = MsgConst
        listbox.m_list = lists
        listbox.m_mode = dispmode
        ' ShowDialog blocks until the box closes; m_return_flag is read after that and before
        ' Dispose.
        listbox.ShowDialog(owner)

        C_LIST_MSGBOX = listbox.m_return_flag
        listbox.Dispose()

    End Function


    '***処理中ダイアログの　成形

    Private C_Enabel_Windows_Flag(256) As Boolean
    ''' <summary>
    ''' Forms registered here are disabled while the progress dialog is up; C_Enabel_Windows_Flag
    ''' keeps each form's earlier Enabled state at the same index, for indexes 0 to 256.
    ''' </summary>
    Public C_Forms As New FormsCollection
    Public Sub C_All_Forms_Enable()
        Dim Idx As Integer

        For Idx = 0 To C_Forms.Count - 1
            ' The state is saved before the form is disabled; 0 converts to False.
            C_Enabel_Windows_Flag(Idx) = C_Forms(Idx).Enabled
            C_Forms(Idx).Enabled = 0
        Next
    End Sub
    '//AV14
    Public Sub C_All_Forms_Enable_Free()
        '//AV14
        Dim Idx As Integer

        ' Going in reverse order, only forms that were enabled before are turned back on, and
        ' forms that were already disabled stay disabled; the flags are matched by index, so
        ' adding or removing forms between the two calls shifts the pairing.
        For Idx = C_Forms.Count - 1 To 0 Step -1
            If C_Enabel_Windows_Flag(Idx) Then
                C_Forms(Idx).Enabled = C_Enabel_Windows_Flag(Idx)
            End If
        Next

    End Sub
    '//AV14
    '//FORM LOADエラー対応
    '//FORM  C_splashを追加し　C_splasn.showで起動する　

    Public Sub C_Splash_Show(ByVal disp_image As System.Drawing.Image)
        C_Splash = New M_SPLASH
        C_Splash.Picture_Image.Image = disp_image
        C_Splash.Show()
        ' DoEvents lets the splash paint before the caller goes on with work on the UI thread.
        Application.DoEvents()

    End Sub
    Public Sub C_Splash_Unload()
        ' Errors, such as having no splash to close, are absorbed by the empty handler.
        On Error GoTo errproc
        ' Only a visible splash is closed and disposed.
        If C_Splash.Visible = True Then
            C_Splash.Close()
            C_Splash.Dispose()
        End If
        Exit Sub
errproc:

    End Sub
    '//AV14
    '//AV14
    '//1.Modeは　処理中ダイアログの制御　0=無し　１=文字ＯＮＬＹ　２=　プログレスのみ　３＝　プログレス＋キャンセル
    '//2.owner を渡して起動させる
    '//以下　処理

    '//01/15/2012
    '//3.Windowclose する事
    Public Sub C_Now_Exec_Win_Show(ByVal mode As Integer, ByVal owner_form As Form, Optional ByVal AddMessage As String = "")
        ' The owner is kept so Unload can reactivate it, and every registered form is disabled
        ' before the dialog is created.
        C_activeform = owner_form
        '//04/01/2012
        '//    All非アクティブルーチン

        C_All_Forms_Enable()


        ' Each call creates a new dialog; the layout shrinks per mode by subtracting the heights
        ' of parts that stay hidden.
        C_NowExec = New NowWorkingDlgForm

        ' Mode 0 hides both parts, 1 shows only the cancel button, 2 only the progress bar and 3
        ' both; any other value shrinks like 0 plus an allowance of twice the 3D border width.
        Select Case mode '//モード 0=無し　１=文字ONLY　２=　プログレスのみ　３＝　プログレス＋キャンセル

            Case 0 '//  モード  無し

                ' The cancel button and progress bar heights are removed, and the caption height
                ' is added back.
                C_NowExec.Height = C_NowExec.Height - (C_NowExec.CB_Cancel.Height + C_NowExec.Prog_Working.Height) + SystemInformation.CaptionHeight
            Case 1
                C_NowExec.Height = C_NowExec.Height - C_NowExec.Prog_Working.Height + SystemInformation.CaptionHeight
                ' In mode 1 the cancel button moves up to where the progress bar would be.
                C_NowExec.CB_Cancel.Top = C_NowExec.Prog_Working.Top
                C_NowExec.CB_Cancel.Visible = True
            Case 2 '// プログレスのみ
                ' Only the cancel button's height is removed; the caption height and twice the 3D
                ' border width are added back.
                C_NowExec.Height = C_NowExec.Height - C_NowExec.CB_Cancel.Height + SystemInformation.CaptionHeight + (SystemInformation.Border3DSize.Width * 2)
                C_NowExec.Prog_Working.Visible = True

            Case 3 ' //　プログレス＋キャンセル　　
                ' 1 converts to True, and the height is left as designed.
                C_NowExec.CB_Cancel.Visible = 1
                C_NowExec.Prog_Working.Visible = 1
            Case Else '//  モード  無し
                C_NowExec.Height = C_NowExec.Height - (C_NowExec.CB_Cancel.Height + C_NowExec.Prog_Working.Height) + SystemInformation.CaptionHeight + (SystemInformation.Border3DSize.Width * 2)
        End Select

        ' Setting Owner keeps the dialog above the owner form.
        C_NowExec.Owner = owner_form
        C_NowExec.Show()
        ' The optional message replaces the dialog's title text.
        If AddMessage <> "" Then
            C_NowExec.Text = AddMessage
        End If

        ' DoEvents lets the dialog paint before the caller starts its blocking work.
        Application.DoEvents()
    End Sub

    '//03/28/2013 再表示用
    '//１.必要な時　コール（プログレスを表示する設定にだけ　→C_Now_Exec_Win_ProgMaxsetの代わり）
    '//2.最後にemp()をコールする。
    Public Sub C_Now_Exec_Win_Enabled(ByVal mode As Boolean)

        '//03/28/2013 AV13用		
        If C_Now_Exec_Win_Visible() = 0 Then Exit Sub

        ' The dialog's input is switched only while it is visible; the guard above compares the
        ' Boolean to 0, i.e. returns when not visible.
        C_NowExec.Enabled = mode

    End Sub

    '//03/28/2013 AV13用		
    '//１.必要な時　コール（プログレスを表示する設定にだけ　→C_Now_Exec_Win_ProgMaxsetの代わり）
    '//2.最後にemp()をコールする。
    Public Sub C_Now_Exec_Win_Progress_MaxSet(ByVal Atai_Max As Integer)
        ' Like the other dialog routines, this one returns silently when no dialog is showing.
        If C_Now_Exec_Win_Visible() = 0 Then Exit Sub '//03/14/2013
        ' A maximum is set only when mode 2 or 3 made the progress bar visible.
        If C_NowExec.Prog_Working.Visible = 0 Then Exit Sub '//03/14/2013
        ' The values later passed to Progress_Change must lie between the bar's Minimum and this
        ' Maximum.
        C_NowExec.Prog_Working.Maximum = Atai_Max
    End Sub
    '//03/06/2013 起動中DIAG の処理表示を変更する。
    '//　１.必要な時　コール（プログレスを表示する設定にだけ　→C_Now_Exec_Win_ProgMaxsetの代わり）
    '//２　最後にemp()をコールする。
    Public Sub C_Now_Exec_Win_Progress_Change(ByVal atai As Integer, Optional ByVal AddMessage As String = "")

        '//03/28/2013 AV13用		
        If C_Now_Exec_Win_Visible() = 0 Then Exit Sub

        ' A negative value leaves the bar as it is, so -1 updates only the title; a value above
        ' Maximum makes the ProgressBar raise an exception.
        If atai >= 0 Then
            C_NowExec.Prog_Working.Value = atai
        End If

        If AddMessage <> "" Then
            C_NowExec.Text = AddMessage
        End If
        ' DoEvents repaints the dialog and lets it process input, such as a cancel click, while
        ' the caller's loop keeps the UI thread busy.
        Application.DoEvents()
    End Sub

    '//03/06/2013 タイトルバーを変更する。
    '//　１.必要な時　コール
    '//２　最後にemp()をコールする。
    Public Sub C_Now_Exec_Win_Title_Change(ByVal AddMessage As String)

        '//03/06/2013 AV13用		
        If C_Now_Exec_Win_Visible() = 0 Then Exit Sub
        ' An empty message leaves the title unchanged.
        If AddMessage <> "" Then
            C_NowExec.Text = AddMessage
        End If
        Application.DoEvents()
    End Sub

    '//参照　　０３　０４
    '//01/15/2012
    Public Sub C_Now_Exec_Win_Unload()
        '//03/28/2013 AV13用		
        If C_Now_Exec_Win_Visible() = 0 Then Exit Sub

        ' Forms are re-enabled before the dialog is disposed, and then the stored owner is
        ' activated so focus returns to it.
        C_All_Forms_Enable_Free()
        C_NowExec.Dispose()
        C_activeform.Activate()
    End Sub


    '//01/15/2012
    Public Function C_Now_Exec_Win_Cancel() As Boolean

        '//03/28/2013 AV13用		
        If C_Now_Exec_Win_Visible() = 0 Then Exit Function

        ' This returns the dialog's cancel flag; with no visible dialog the function exits with
        ' its default, False.
        C_Now_Exec_Win_Cancel = C_NowExec.Now_Cancel_Flag

    End Function



    Public Function C_Now_Exec_Win_Visible() As Boolean
        '//03/28/2013 AV13用
        On Error GoTo Err_Proc
        ' Any error while reading Visible, e.g. when no dialog was ever created, jumps to Err_Proc
        ' and gives False; a dialog that is not visible falls through to the same False.
        If C_NowExec.Visible Then
            Return True
        End If
        On Error GoTo 0
Err_Proc:
        Return False
    End Function
    '//07/31/2012　
    ' 各質問の使用局所　文字コード
    ' SHIFT JIS 割とあり
    ' UTF-8     半部以上　＜　遅４　
    ' せいど
    '---- 読込
    '1.　戻り0
    '2.　戻り-1 失敗
    '3.　戻り-2  EOF
    Function FStrimeReadOpen(ByVal StrFname As String, ByVal encode As Encoding, ByRef FID As StreamReader) As Integer
        Dim file As System.IO.StreamReader

        On Error GoTo Err_Proc
        ' Returns 0 on success and -1 on failure, and FID is assigned only when the reader opened.
        file = New System.IO.StreamReader(StrFname, encode)
        FID = file
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function
    Function FStrimeRead(ByVal FID As StreamReader, ByRef ReadChar As Char) As Integer
        Dim commIn As Integer

        On Error GoTo Err_Proc
        ' -2 reports end of stream before any read is attempted.
        If FID.EndOfStream Then
            Return -2
        End If

        commIn = FID.Read()
        ' Read returns one UTF-16 code unit as an Integer; the EndOfStream check above keeps its
        ' -1 end marker from reaching ChrW.
        ReadChar = ChrW(commIn)
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function
    Function FStrimeLineRead(ByVal FID As StreamReader, ByRef ReadStr As String) As Integer
        Dim commIn As String

        On Error GoTo Err_Proc
        If FID.EndOfStream Then
            Return -2
        End If

        ' ReadLine strips the line terminator.
        commIn = FID.ReadLine()

        ReadStr = commIn

        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function

    '---- 書込み
    '1.　戻り0
    '2.　戻り-1 失敗
    Function FStrimeWriteOpen(ByVal StrFname As String, ByVal appendmode As Boolean, ByVal encode As Encoding, ByRef FID As StreamWriter) As Integer
        Dim file As System.IO.StreamWriter

        On Error GoTo Err_Proc
        ' appendmode True adds to an existing file and False overwrites it; a missing file is
        ' created in both cases.
        file = New System.IO.StreamWriter(StrFname, appendmode, encode) 'Encoding.UTF8 or Shift_JIS

        FID = file
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function

    Function FStrimeWrite(ByVal FID As StreamWriter, ByVal WriteChar As Char) As Integer
        On Error GoTo Err_Proc
        FID.Write(WriteChar)
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function
    Function FStrimeWriteLine(ByVal FID As StreamWriter, ByVal WriteStr As String) As Integer
        On Error GoTo Err_Proc
        FID.WriteLine(WriteStr)
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function

    '--- COBOL管理データOUT関連
    '  1.戻り0
    ' 2.戻り-1 失敗
    Function FStrimeWriteBinaryOpen(ByVal StrFname As String, ByRef FID As FileStream) As Integer
        On Error GoTo Err_Proc

        Dim file As System.IO.FileStream
        ' FileMode.Create truncates an existing file to zero length.
        file = New System.IO.FileStream(StrFname, System.IO.FileMode.Create, System.IO.FileAccess.Write)

        FID = file
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function

    Function FStrimeCOBDATAWriteBOM(ByVal FID As FileStream) As Integer
        On Error GoTo Err_Proc

        ' The three bytes are the UTF-8 byte order mark, written at the current position, so this
        ' belongs right after opening.
        FID.WriteByte(239)   '0xEF
        FID.WriteByte(187)   '0xBB
        FID.WriteByte(191)   '0xBF
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function
    Function FStrimeCOBDATAWriteLine(ByVal FID As FileStream, ByVal WriteStr As String, Optional ByVal CRLF_set As Boolean = False) As Integer
        Dim tmp1 As String
        Dim tmp2 As String
        Dim i As Integer

        On Error GoTo Err_Proc
        For i = 1 To Len(WriteStr)
            tmp2 = Mid(WriteStr, i, 1)
            ' Characters from U+0100 up are written as two bytes, low byte first, and lower
            ' characters as one byte.
            If AscW(tmp2) >= 256 Then
                ' The hex is padded to four digits so Right and Left split it into low and high
                ' byte; U+3042 gives "3042" and writes 0x42, then 0x30.
                tmp1 = Microsoft.VisualBasic.Right("0000" & Hex(AscW(tmp2)), 4)
                FID.WriteByte(Convert.ToInt32(Microsoft.VisualBasic.Right(tmp1, 2), 16))
                FID.WriteByte(Convert.ToInt32(Microsoft.VisualBasic.Left(tmp1, 2), 16))
            Else
                ' A character below 256 fits in one byte as is, e.g. "A" writes 0x41.
                FID.WriteByte(AscW(tmp2))
            End If
        Next
        ' CR LF is appended only when requested.
        If CRLF_set = True Then
            FID.WriteByte(13)
            FID.WriteByte(10)
        End If
        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　ファイルをオープンします。
    '*
    '*　返値　：　
    '*****************************************************************************
    Function FOpen(ByVal StrFName As String, ByVal intMode As FOpenMode) As Integer
        Dim intFNo As Integer
        ' FreeFile picks an unused file number before error trapping starts.
        intFNo = FreeFile()

        On Error GoTo Err_Proc
        Select Case intMode
            Case FOpenMode.FWriteOnly '//書込み専用
                ' Output mode creates the file or empties an existing one.
                FileOpen(intFNo, StrFName, OpenMode.Output)
            Case FOpenMode.FReadOnly '//読込み専用
                FileOpen(intFNo, StrFName, OpenMode.Input)
            Case FOpenMode.FAppend '//追加
                FileOpen(intFNo, StrFName, OpenMode.Append)
            Case FOpenMode.FBinary '//バイナリモード
                FileOpen(intFNo, StrFName, OpenMode.Binary)
            Case FOpenMode.FCreateBinary ' //2010.03.10　ADD CREATES BINARY FILE
                ' Opening for Output and closing again leaves an empty file, so the binary reopen
                ' starts at zero length.
                FileOpen(intFNo, StrFName, OpenMode.Output)
                FileClose(intFNo)
                FileOpen(intFNo, StrFName, OpenMode.Binary)
        End Select

        On Error GoTo 0
        ' The file number is the handle that FGet, FPrint, FBPut and the other F routines take; -1
        ' means the open failed.
        Return intFNo
Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　ファイルをクロースします。
    '*
    '*　返値　：　
    '*****************************************************************************
    Function FClose(Optional ByVal IntIdx As Integer = 0) As Integer
        On Error GoTo Err_Proc
        ' A negative number returns -1 without closing anything, and 0 closes every file opened
        ' with FileOpen.
        If IntIdx < 0 Then Return -1
        If IntIdx = 0 Then
            FileClose()
        Else
            FileClose(IntIdx)
        End If


        On Error GoTo 0
        Return 0
Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　ファイルを読み込みます。
    '*
    '*　返値　：　
    '    0 - 正常終了
    '    1 - EOF検出
    '   -1 - エラー
    '*****************************************************************************
    Function FGet(ByVal IntIdx As Integer, ByRef StrString As String) As Integer
        Dim Flag As Integer

        Flag = 0

        On Error GoTo Err_Proc

        ' End of file returns 1 before any read; otherwise Input reads the next comma- or
        ' line-delimited field into StrString.
        If (EOF(IntIdx) = True) Then
            Flag = 1
            Return 1
        End If
        Input(IntIdx, StrString)

        On Error GoTo 0
        Return Flag
Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　指定された数の文字を読み込みます。
    '*
    '*　返値　：　
    '    文字列
    '*****************************************************************************
    Function FInputString(ByVal IntIdx As Integer, ByVal GetMojiSuu As Integer) As String
        On Error GoTo Err_Proc
        ' Reads GetMojiSuu characters; an error gives an empty string, the same as reading
        ' nothing.
        FInputString = InputString(IntIdx, GetMojiSuu)
        On Error GoTo 0
        Exit Function
Err_Proc:
        Return ""
    End Function


    '*****************************************************************************
    '*　機能　：　テキストファイルに書き込みます。
    '*
    '*　返値　：　
    '*****************************************************************************
    Function FPrint(ByVal IntIdx As Integer, ByVal StrString As String) As Long
        On Error GoTo Err_Proc
        ' Print writes no line end; Seek returns the 1-based position of the next write.
        Print(IntIdx, StrString)
        FPrint = Seek(IntIdx)
        On Error GoTo 0
        Exit Function
Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　バイナリーファイルに書き込みます。
    '*
    '*　返値　：　
    '*****************************************************************************
    Function FBPut(ByVal IntIdx As Integer, ByVal StrString As String) As Long
        On Error GoTo Err_Proc

        ' Seek afterwards gives the 1-based position of the next write.
        FilePut(IntIdx, StrString)
        FBPut = Seek(IntIdx)
        On Error GoTo 0
        Exit Function
Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　ファイルの読み込み位置を移動します。
    '*
    '*　返値　：　
    '*****************************************************************************
    Function FSeek(ByVal IntIdx As Integer, ByVal position As Long) As Long
        Dim Return_Cur_Position As Long = 0
        On Error GoTo Err_Proc
        ' The position is 1-based, and the return is 0 on success rather than the new position.
        Seek(IntIdx, position)

        On Error GoTo 0
        Return Return_Cur_Position

Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　Appendタイプのファイルに書き込みます。
    '*
    '*　返値　：　
    '*****************************************************************************
    Function FPut(ByVal IntIdx As Integer, ByVal StrString As String) As Long
        On Error GoTo Err_Proc
        ' Writes the same way as FPrint, returning the next 1-based position.
        Print(IntIdx, StrString)
        FPut = Seek(IntIdx)
        On Error GoTo 0
        Exit Function
Err_Proc:
        Return -1
    End Function


    '*****************************************************************************
    '*　機能　：　ファイルの終端状態を返します。
    '*
    '*　返値　：　
    '*****************************************************************************
    Function FEOF(ByVal IntIdx As Integer) As Boolean
        On Error GoTo Err_Proc
        ' An invalid file number reports True, so read loops stop.
        FEOF = EOF(IntIdx)
        On Error GoTo 0
        Exit Function
Err_Proc:
        Return True
    End Function


    '*****************************************************************************
    '*　機能　：　ファイルの長さを返します。
    '*
    '*　返値　：　
    '    ファイルの長さ
    '*****************************************************************************
    Function FLOF(ByVal IntIdx As Integer) As Long
        On Error GoTo Err_Proc
        ' An invalid file number gives 0.
        FLOF = LOF(IntIdx)
        On Error GoTo 0
        Exit Function
Err_Proc:
        Return 0
    End Function

    '//07/31/2012

    'ディレクトリ内の指定拡張子のファイル名をCollection形で返す
    'Strを""他で渡し　コールアウト中にインクリメントはだめ！

    Public Function C_FindFirst(ByVal DirName As String, ByVal FindText As String, ByVal DirAttr As FileAttribute) As Collection
        Dim strDir As String
        Dim fName As String
        Dim Fole_Coll As New Collection

        ' An empty directory name returns an empty collection without calling Dir.
        If DirName = "" Then
            Return Fole_Coll
        End If
        On Error GoTo Err_Proc
        strDir = C_Add_DirPostfix(DirName)
        ' Dir with a pattern starts a search and each later Dir() without arguments continues it,
        ' so no other Dir search may run inside this loop.
        fName = Dir(strDir & FindText, DirAttr)
        Do While fName <> ""
            ' A name is kept only if it has every bit of DirAttr, e.g. Directory keeps only
            ' folders; with Normal (0) every name passes.
            If (GetAttr(strDir & fName) And DirAttr) = DirAttr Then
                Fole_Coll.Add(fName)
            End If

            fName = Dir()
        Loop
        On Error GoTo 0
        Return Fole_Coll
Err_Proc:

        ' On error, the names gathered so far are returned.
        Return Fole_Coll

    End Function
    '---------------------------------
    '-                               -
    '-   DriveのSpaceをByteで戻す    -
    '-   Dsr:Drive名                -
    '-                               -
    '---------------------------------
    Public Function C_DiskALLSpace(ByVal Drive As String) As Long
        On Error GoTo Err_Proc

        ' Win32_LogicalDisk is keyed by a drive ID such as "C:" without a backslash, and Size is
        ' the total in bytes.
        Dim aobject As New ManagementObject("Win32_LogicalDisk=""" & Drive & """")
        C_DiskALLSpace = System.Convert.ToInt64(aobject.Properties("Size").Value.ToString)
        On Error GoTo 0
        Exit Function
Err_Proc:
        ' Any failure, such as an unknown drive, gives 0.
        Return 0

    End Function

    Public Function C_DiskFreeSpace(ByVal Drive As String) As Long
        On Error GoTo Err_Proc
        Dim drvName As String
        ' An empty drive uses the current directory's root with its trailing backslash removed to
        ' match the WMI key, so "C:\" becomes "C:".
        If Drive = "" Then
            Dim curRoot As String
            curRoot = System.IO.Path.GetPathRoot(CurDir())
            If Mid(curRoot, Len(curRoot), 1) = "\" Then
                drvName = Mid(curRoot, 1, Len(curRoot) - 1)
            Else
                drvName = curRoot
            End If
        Else
            drvName = Drive
        End If

        Dim aobject As New ManagementObject("Win32_LogicalDisk=""" & drvName & """")
        C_DiskFreeSpace = System.Convert.ToInt64(aobject.Properties("FreeSpace").Value.ToString)
        On Error GoTo 0
        Exit Function
Err_Proc:
        Return 0

    End Function
    ' ---------------------------------------------------------------------------------------'
    '   機能   : ファイル存在チェック
    '   戻り値 : True     正常（存在する)
    '   　　　   False    異常（存在しない)
    '   引数   : FileName ファイル名
    ' ---------------------------------------------------------------------------------------'
    Public Function C_FileCheck(ByVal FileName As String) As Boolean
        Dim fso As New Scripting.FileSystemObject()
        ' FileExists on the Scripting runtime's FileSystemObject is False for folders.
        If fso.FileExists(FileName) Then
            Return True
        Else
            Return False
        End If
    End Function

    ' ---------------------------------------------------------------------------------------'
    '   機能   : ファイルコピー
    '   戻り値 : True     正常（更新した場合は日時をシステム日時に変更）
    '   　　　   False    異常
    '   引数   : FromFileName = 複写元ファイル名
    '   　　   : ToFileName = 複写先ファイル名
    '   　　   : UpdateTimeSet （オプション）True 複写先を更新する場合 →更新日時をシステム日時とする
    ' ---------------------------------------------------------------------------------------'
    Public Function C_FileCopy(ByVal FromFileName As String, ByVal ToFileName As String, Optional ByVal overwrite As Boolean = False, Optional ByVal UpdateTimeSet As Boolean = False) As Boolean

        On Error GoTo ErrProc
        ' Without overwrite, an existing target raises and the function returns False.
        System.IO.File.Copy(FromFileName, ToFileName, overwrite)
        ' The read-only attribute is cleared first, and then the copy's write time is set to now.
        If UpdateTimeSet Then
            '//読み込み専用にて　帰るされる場合がある
            C_FileNoneReadOnly(ToFileName)
            '//  更新の場合　時刻を合わせる
            System.IO.File.SetLastWriteTime(ToFileName, Now)
        End If

        On Error GoTo 0
        Return True

ErrProc:
        Return False
    End Function
    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : ファイルコピー-処理中＋エラー・キャンセル処理
    '   戻り値 : True　    正常（更新した場合は日時をシステム日時に変更）
    '   　　　   False    異常
    '   引数   : FromFileName = 複写元ファイル名
    '   　　   : ToFileName = 複写先ファイル名
    '   　　   : UpdateTimeSet （オプション）True 複写先を更新する場合 →更新日時をシステム日時とする
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FileCopyInfo(ByVal FromFileName As String, ByVal ToFileName As String, Optional ByVal UpdateTimeSet As Boolean = False) As Boolean

        On Error GoTo ErrProc
        ' Shows the system copy progress and error dialogs; a user cancel raises, and the function
        ' returns False.
        My.Computer.FileSystem.CopyFile(FromFileName, ToFileName, UIOption.AllDialogs, UICancelOption.ThrowException)
        If UpdateTimeSet Then
            '//読み込み専用にて　帰るされる場合がある
            C_FileNoneReadOnly(ToFileName)
            '//  更新の場合　時刻を合わせる
            System.IO.File.SetLastWriteTime(ToFileName, Now)
        End If

        On Error GoTo 0
        Return True

ErrProc:
        Return False
    End Function
    ' ---------------------------------------------------------------------------------------'
    '// 機能   : ファイル削除（存在をチェックした後削除を実行)
    '   戻り値 : True　    正常
    '   　　　   False    異常
    '   引数   : FileName = 削除するファイル名
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FileDelete(ByVal FileName As String) As Boolean
        If FileName = "" Then
            Return False
        End If

        ' A file that does not exist counts as success and returns True.
        If C_FileCheck(FileName) = False Then
            '//ファイルが存在するかチェックしてから以降
        Else
            On Error GoTo ErrProc
            Kill(FileName)
            On Error GoTo 0
        End If
        Return True
ErrProc:
        Return False
    End Function
    ' ---------------------------------------------------------------------------------------'
    '// 機能   : ファイル削除（存在をチェックした後削除を実行)
    '　　　　　　　　　　　　（RecycleOption = True の時はごみ箱に移動する）
    '   戻り値 : True　    正常
    '   　　　   False    異常
    '   引数   : FileName = 削除するファイル名
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FileDeleteInfo(ByVal FileName As String, Optional ByVal RecycleOption As Boolean = True) As Boolean

        If FileName = "" Then
            Return False
        End If
        If C_FileCheck(FileName) = False Then
            '//ファイルが存在するかチェックしてから以降
        Else
            ' ファイルの削除には、My.Computer.FileSystem.DeleteFile()メソッドを使う。
            ' ファイルの完全削除とごみ箱に移動（削除）の両方に対応している。

            On Error GoTo ErrProc
            If RecycleOption = True Then
                ' With AllDialogs the shell's confirmation and progress are shown; a declined
                ' confirmation or any error leads to ErrProc and False.
                My.Computer.FileSystem.DeleteFile(FileName, UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            Else
                My.Computer.FileSystem.DeleteFile(FileName, UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            End If
            On Error GoTo 0
        End If
        Return True
ErrProc:

        Return False
    End Function
    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : ファイルの読み込み専用属性を解除
    '   戻り値 : True　    正常
    '   　　　   False    異常
    '   引数   : FileName = 対象ファイル名
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FileNoneReadOnly(ByVal FileName As String) As Boolean
        ''       Property Attributes (ファイル属性の取得・設定)

        '五つの属性値を組み合わせられる
        'Normal - 通常のファイル属性。
        'ReadOnly - ファイルの読み込み専用。
        'Hidden - ファイル検索時に表示されないファイル属性。
        'System - システムで使用する場合にしようするファイル属性。
        'Archive - アーカイブ属性が設定されていることを表わす。

        On Error GoTo ErrProc
        Dim fileatr As FileAttributes
        '// ファイルの属性を取得する
        fileatr = System.IO.File.GetAttributes(FileName)
        ' XOR clears the bit only because the test above found it set, and other attributes stay,
        ' e.g. ReadOnly + Archive becomes Archive.
        If (fileatr And System.IO.FileAttributes.ReadOnly) > 0 Then
            System.IO.File.SetAttributes(FileName, fileatr Xor System.IO.FileAttributes.ReadOnly)
        End If
        On Error GoTo 0
        Return True
ErrProc:

        Return False
    End Function
    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : ファイルディレクトリの作成
    '   戻り値 : True　    正常
    '   　　　   False    異常
    '   引数   :
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FolderCreate(ByVal FolderName As String) As Boolean
        '          Property Attributes (ディレクトリ属性の取得・設定)
        '属性値は次の三つ
        'Directory - 一般的なディレクトリ属性を表す。
        'Hidden - ディレクトリの検索時に表示されないことを表わす。
        'System - システムで使用する場合にしようするディレクトリ属性を表している。
        On Error GoTo ErrProc
        ' CreateDirectory also creates missing parent folders and succeeds when the folder already
        ' exists.
        System.IO.Directory.CreateDirectory(FolderName)

        On Error GoTo 0
        Return True
ErrProc:

        Return False
    End Function
    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : ディレクトリ　存在チェック
    '   戻り値 : True　    正常
    '   　　　   False    異常
    '   引数   :
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FolderExists(ByVal FolderName As String) As Boolean
        ' A path that names a file, or an invalid path, gives False.
        If System.IO.Directory.Exists(FolderName) Then
            Return True
        Else
            Return False
        End If
    End Function
    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : ディレクトリ　削除
    '   戻り値 : True　    正常
    '   　　　   False    異常
    '   引数   :
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FolderDelete(ByVal FolderName As String, Optional ByVal recursive As Boolean = False) As Boolean
        ' Without recursive, a folder that is not empty raises and returns False.
        On Error GoTo ErrProc
        '      Directory. Delete Method （ディレクトリの削除）
        '第一引数　削除するパス
        '第二引数　True または False で、True の場合は指定パスの全てのファイル及びサブ・ディレクトリを削除
        '            False の場合は指定パスが空の場合のみ削除可能。
        System.IO.Directory.Delete(FolderName, recursive)
        On Error GoTo 0
        Return True
ErrProc:
        Return False
    End Function
    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : ファイル　サイズ
    '   戻り値 :　 long=Size
    '   引数   :　　FileName　ファイルのフルパス
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FileGetSize(ByVal FileName As String) As Long
        On Error GoTo ErrProc
        Dim fi As New System.IO.FileInfo(FileName)
        ' -1 marks failure, such as a missing file, and is distinct from a 0-byte file.
        C_FileGetSize = fi.Length
        On Error GoTo 0
        Exit Function
ErrProc:
        Return -1
    End Function
    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : ファイル　名前変更
    '   戻り値 :　 True　正常　False　異常
    '   引数   :　　fromFileName　変更元ファイル名　toFileName　変更先ファイル名
    '	// ---------------------------------------------------------------------------------------'
    Public Function C_FileRename(ByVal fromFileName As String, ByVal toFileName As String) As Boolean
        On Error GoTo ErrProc

        ' File.Move can also move to another folder; an existing target makes it fail.
        System.IO.File.Move(fromFileName, toFileName)

        On Error GoTo 0
        Return True

ErrProc:
        Return False
    End Function

    '	// ---------------------------------------------------------------------------------------'
    '// 機能   : 232C通信 OPEN
    '   戻り値 :　 0=NORMAL -1 EROOR
    '   引数   :　　Port = 2,Boud = 9600,Parity ="E",DataBit=0,Stopbit=0
    '	// ---------------------------------------------------------------------------------------'
    Private Structure COMMPROP
        ''' <summary>
        ''' Field layout of the Win32 COMMPROP structure used by GetCommProperties.
        ''' </summary>
        Public PacketLength As Short
        Public PacketVersion As Short
        Public ServiceMask As Integer
        Public Reserved1 As Integer
        Public MaxTxQueue As Integer
        Public MaxRxQueue As Integer
        Public MaxBaud As Integer
        Public ProvSubType As Integer
        Public ProvCapabilities As Integer
        Public SettableParams As Integer
        Public SettableBaud As Integer
        Public SettableData As Short
        Public SettableStopParity As Short
        Public CurrentTxQueue As Integer
        Public CurrentRxQueue As Integer
        Public ProvSpec1 As Integer
        Public ProvSpec2 As Integer
        Public ProvChar As Integer
    End Structure
    ''' <summary>
    ''' Win32 timeouts in milliseconds; this module gives non-zero values only to
    ''' ReadIntervalTimeout, ReadTotalTimeoutConstant and WriteTotalTimeoutConstant.
    ''' </summary>
    Private Structure COMMTIMEOUTS
        Public ReadIntervalTimeout As Integer
        Public ReadTotalTimeoutMultiplier As Integer
        Public ReadTotalTimeoutConstant As Integer
        Public WriteTotalTimeoutMultiplier As Integer
        Public WriteTotalTimeoutConstant As Integer
    End Structure
    ''' <summary>
    ''' Field order and sizes follow the Win32 DCB so it can be passed ByRef to GetCommState and
    ''' SetCommState; the flag bits are packed into fBitFields.
    ''' </summary>
    Private Structure DCB
        ' DCB構造体のバージョン
        Public DCBlength As Integer
        ' ボーレート指定 (9600,19200,38400,115200,etc...）
        Public BaudRate As Integer
        ' DCB構造体のビットフィールド
        Public fBitFields As Integer
        ' 予約済み
        Public wReserved As Short
        ' バッファ全体に対してのＸＯＮ送信用最低保持バイト数
        Public XonLim As Short
        ' バッファ全体に対してのＸＯＦＦ送信用最低保持バイト数
        Public XoffLim As Short
        ' ビット数／１ＣＨＡＲ (4-8)
        Public ByteSize As Byte
        ' パリティーチェック (0-4=N,O,E,M,S)
        Public Parity As Byte
        ''' <summary>
        ''' 0 means one stop bit, 1 one and a half, and 2 two.
        ''' </summary>
        Public StopBits As Byte
        ' Xon 文字 (PC --> TxD --> Rx --> ACK)
        Public XonChar As Byte
        ' Xoff 文字 (PC --> TxD --> Rx --> NAK)
        Public XoffChar As Byte
        ' エラー時の置き換え文字 (fErrorCharが有効な場合)
        Public ErrorChar As Byte
        ' データの終わり (指定した場合、二値データモードは使用しない)
        Public EofChar As Byte
        ' 受信イベント文字
        Public EvtChar As Byte
        Public wReserved1 As Short
    End Structure

    ' 関数定義
    Private Declare Function CreateFile Lib "kernel32.dll" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer

    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As Integer) As Integer

    Private Declare Function SetCommState Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpDCB As DCB) As Boolean

    Private Declare Function GetCommState Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpDCB As DCB) As Boolean

    Private Declare Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean

    ''' <summary>
    ''' Because lpBuffer is declared ByRef As Byte, the address of a single array element is passed,
    ''' which is why reads and writes here move one byte per call.
    ''' </summary>
    Private Declare Function ReadFile Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Boolean

    Private Declare Function WriteFile Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Boolean

    Private Declare Function EscapeCommFunction Lib "kernel32.dll" (ByVal hFile As Integer, _
    ByVal ifunc As Long) As Boolean

    Private Declare Function PurgeComm Lib "kernel32.dll" (ByVal hFile As Integer, ByVal dwFlags As Integer) As Boolean

    Private Declare Function ClearCommError Lib "kernel32.dll" (ByVal hFile As Integer, ByVal lpErrors As Integer, ByVal l As Integer) As Boolean

    Private Declare Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpCommTimeouts As COMMTIMEOUTS) As Boolean

    Private Declare Function ClearCommBreak Lib "kernel32.dll" (ByVal hFile As Integer) As Boolean

    Private Declare Function SetupComm Lib "kernel32.dll" (ByVal hFile As Integer, ByVal cbInQueue As Integer, ByVal cbOutQueue As Integer) As Boolean

    Private Declare Function GetCommProperties Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpCommProp As COMMPROP) As Boolean

    ' WINDOWS API 定数定義
    Const GENERIC_READ As Integer = &H80000000
    Const GENERIC_WRITE As Integer = &H40000000
    Const OPEN_EXISTING = 3

    ''' <summary>
    ''' 1 after a successful open and 0 otherwise; Read and Write return -2 while it is 0.
    ''' </summary>
    Dim m_open232C As Integer
    ''' <summary>
    ''' The port handle from CreateFile, and -1 when closed, the same value CreateFile returns on
    ''' failure.
    ''' </summary>
    Dim op As Integer = -1
    ''' <summary>
    ''' The current read and write timeouts in milliseconds; Read and Write compare against them so
    ''' SetCommTimeouts runs only when a caller passes a different value.
    ''' </summary>
    Dim rtimeout As Integer = 1
    Dim wtimeout As Integer = 1

    Public Function C232C_Open(ByVal port As Integer, ByVal boud As Integer, ByVal parity As String, ByVal databit As Integer, ByVal stopbit As Integer) As Integer
        Dim commTimeOut As COMMTIMEOUTS
        Dim COM_NAME As String
        Dim ret As Boolean
        ' The \\.\ prefix opens a COM port by device name, which works for port numbers above 9
        ' too.
        COM_NAME = "\\.\COM" & port
        ' A port left open by an earlier call is closed first, so only one port is open at a time.
        C232C_close()
        '*   通信ポートをオープン
        op = CreateFile(COM_NAME, GENERIC_READ Or GENERIC_WRITE, 0, 0, OPEN_EXISTING, 0, 0)
        ' Share mode 0 asks for exclusive access, so a port already in use elsewhere fails here.
        If op = -1 Then
            op = -1
            m_open232C = 0
            Return -1
        End If
        ' Sets 4096-byte driver input and output queues.
        ret = SetupComm(op, 4096, 4096)
        If ret = False Then
            C232C_close()
            Return -1
        End If
        ret = ClearCommBreak(op)
        If ret = False Then
            C232C_close()
            Return -1
        End If
        '*   通信設定取得
        ret = GetCommState(op, m_dcb)
        ' The current settings are read first, so DCB fields not set below keep the driver's
        ' values.
        If ret = False Then
            C232C_close()
            Return -1
        End If
        '*   通信設定反映
        m_dcb.BaudRate = boud
        m_dcb.ByteSize = databit
        ' Parity letters map to N 0, O 1 and E 2, and any other letter to 3 (mark).
        Select Case parity
            Case "N"
                m_dcb.Parity = 0
            Case "O"
                m_dcb.Parity = 1
            Case "E"
                m_dcb.Parity = 2
            Case Else
                m_dcb.Parity = 3
        End Select
        ' stopbit 2 gives the value 2 (two bits), 3 gives 1 (one and a half), and any other value
        ' 0 (one bit).
        Select Case stopbit
            Case 2
                m_dcb.StopBits = 2
            Case 3
                m_dcb.StopBits = 1
            Case Else
                m_dcb.StopBits = 0
        End Select
        ret = SetCommState(op, m_dcb)
        If ret = False Then
            C232C_close()
            Return -1
        End If
        ' The first timeouts use the module's current values, which are 1 ms until a Read or Write
        ' changes them.
        commTimeOut.ReadIntervalTimeout = rtimeout
        commTimeOut.ReadTotalTimeoutMultiplier = 0
        commTimeOut.ReadTotalTimeoutConstant = rtimeout
        commTimeOut.WriteTotalTimeoutMultiplier = 0
        commTimeOut.WriteTotalTimeoutConstant = wtimeout
        SetCommTimeouts(op, commTimeOut)
        m_open232C = 1
        Return 0
    End Function
    Public Sub C232C_close()

        ' Only a real handle is closed, then the port is marked closed, so a second call changes
        ' nothing.
        If op <> -1 Then
            CloseHandle(op)
        End If
        op = -1
        m_open232C = 0
    End Sub

    Public Function C232C_Read(ByVal len As Integer, ByVal timeout As Integer, ByRef getbuff As String, Optional ByVal eof As Byte = &HFF) As Integer
        Dim rbyte As Integer
        Dim rc As Boolean
        Dim commTimeOut As COMMTIMEOUTS
        Dim i As Integer
        ' The buffer starts with 1025 bytes, and the ReDim in the loop grows it before a byte
        ' would fall past its end.
        Dim bytebuff(1024) As Byte
        getbuff = ""
        If m_open232C = 0 Then
            Return -2
        End If
        ' A timeout of 0 or below is stored as 1 ms for the driver, while the loop below still
        ' uses the caller's value to choose its behaviour.
        If rtimeout <> timeout Then
            rtimeout = timeout
            If rtimeout <= 0 Then rtimeout = 1
            commTimeOut.ReadIntervalTimeout = rtimeout
            commTimeOut.ReadTotalTimeoutMultiplier = 0
            commTimeOut.ReadTotalTimeoutConstant = rtimeout
            commTimeOut.WriteTotalTimeoutMultiplier = 0
            commTimeOut.WriteTotalTimeoutConstant = wtimeout
            SetCommTimeouts(op, commTimeOut)
        End If
        rbyte = 0
        Do
            rbyte = 0
            If i > UBound(bytebuff) Then ReDim Preserve bytebuff(i + 1024)
            rc = ReadFile(op, bytebuff(i), 1, rbyte, 0)
            ' With a non-zero timeout, a read that returns no byte ends the call with -1 and
            ' getbuff left empty even if bytes came before; with timeout 0 the loop ends and what
            ' was received is returned.
            If rbyte <= 0 And timeout <> 0 Then
                Return -1
            ElseIf rbyte <= 0 And timeout = 0 Then
                Exit Do
            End If
            i = i + 1
            ' len > 0 stops after len bytes; len = 0 stops after the byte equal to eof (0xFF by
            ' default), and that byte stays in the result.
            If len <> 0 And len <= i Then
                Exit Do
            End If
            If len = 0 And eof = bytebuff(i - 1) Then
                Exit Do
            End If
        Loop
        ' The bytes are decoded as Shift_JIS, and the Char array is assigned to the String.
        getbuff = System.Text.Encoding.GetEncoding("Shift_JIS").GetChars(bytebuff, 0, i)

        ' The return is the number of bytes read, which differs from getbuff's length when
        ' double-byte characters arrive.
        Return i
    End Function

    Public Function C232C_Write(ByVal len As Integer, ByVal timeout As Integer, ByVal writebuff As String, Optional ByVal eof As Byte = &HFF) As Integer
        Dim wbyte As Integer
        Dim rc As Boolean
        Dim commTimeOut As COMMTIMEOUTS
        Dim i As Integer
        Dim c As Byte
        If m_open232C = 0 Then
            Return -2
        End If
        If wtimeout <> timeout Then
            wtimeout = timeout
            If wtimeout <= 0 Then wtimeout = 1
            commTimeOut.ReadIntervalTimeout = rtimeout
            commTimeOut.ReadTotalTimeoutMultiplier = 0
            commTimeOut.ReadTotalTimeoutConstant = rtimeout
            commTimeOut.WriteTotalTimeoutMultiplier = 0
            commTimeOut.WriteTotalTimeoutConstant = wtimeout
            SetCommTimeouts(op, commTimeOut)
        End If
        wbyte = 0
        Do
            wbyte = 0
            ' Each WriteFile call sends one byte of writebuff's Shift_JIS encoding taken through
            ' MidBByte; i starts at 0, so i + 1 is the 1-based position.
            rc = WriteFile(op, MidBByte(writebuff, i + 1), 1, wbyte, 0)
            If wbyte <= 0 And timeout <> 0 Then
                Return -1
            ElseIf wbyte <= 0 And timeout = 0 Then
                Exit Do
            End If
            i = i + 1
            ' len > 0 stops once len bytes have gone out.
            If len <> 0 And len <= i Then
                Exit Do
            End If
            ' With len 0, the byte just sent (position i) is compared with eof, so the eof byte is
            ' sent before the loop stops; writebuff must contain it, or MidBByte reads past the
            ' end.
            c = MidBByte(writebuff, i)
            If len = 0 And eof = c Then
                Exit Do
            End If
        Loop
        ' Returns the number of bytes written.
        Return i
    End Function

End Module
