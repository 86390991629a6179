''' <summary>
''' Keeps a grid of string cells addressed by 1-based row and column, stored column-first so rows
''' can be appended with ReDim Preserve, which may only change the last dimension. MInit sizes the
''' grid, MRowAdd appends one row and MFree empties it. The set and get methods convert numbers and
''' dates to and from text and report failures through negative codes or fallback values rather than
''' exceptions. MSearch_Col and MSearch_Row find the first matching cell in a row or column, and
''' MSort reorders whole rows by fixed-width keys built from up to three columns.
''' </summary>
Public Class CsMem

    '一時保存用領域

    Private Str_MEMTOOL(,) As String
    ''' <summary>
    ''' Column and row counts, which stay 0 until MInit succeeds; every bounds check compares
    ''' against these rather than the array.
    ''' </summary>
    Private Int_MEMCOL As Integer = 0
    Private Int_MEMROW As Integer = 0

    ''' <summary>
    ''' 一時保存領域の初期サイズをセットします。
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    '''<remarks>
    '''Return値:0より小さい場合は異常
    '''    0:正常
    '''   -1:列数が0以下
    '''   -2:行数が0以下
    '''   -3:メモリー確保でエラー発生(OutOfMemory)
    '''</remarks>
    Public Function MInit(ByVal SRow As Integer, ByVal SCol As Integer) As Integer
        ' Columns are checked before rows, so with both below 1 the result is -1.
        If SCol < 1 Then
            Return -1
        End If
        If SRow < 1 Then
            Return -2
        End If
        On Error GoTo L0
        ' Any data already held is discarded. The counts change only after the allocation
        ' succeeds, so on -3 they still describe the previous grid.
        ReDim Str_MEMTOOL(SCol - 1, SRow - 1)
        Int_MEMCOL = SCol
        Int_MEMROW = SRow
        On Error GoTo 0
        Return 0
L0:
        On Error GoTo 0
        Return -3
    End Function
    ''' <summary>
    ''' 一時保存領域に行を追加します
    ''' </summary>
    ''' <returns>Return値:0より小さい場合は異常
    '''    0:正常
    '''   -1:列が0以下なので何もしません
    '''   -2:メモリー確保でエラー発生(OutOfMemory)
    '''</returns>
    Public Function MRowAdd() As Integer
        ' Fails with -1 before MInit; otherwise the new row is appended after the existing ones
        ' with every cell Nothing.
        If Int_MEMCOL < 1 Then
            Return -1
        End If
        On Error GoTo L0
        ' Int_MEMROW is still the old row count, so the new upper bound adds exactly one row: 3
        ' rows (bounds 0 to 2) become 4 (bounds 0 to 3).
        ReDim Preserve Str_MEMTOOL(Int_MEMCOL - 1, Int_MEMROW)
        Int_MEMROW = Int_MEMROW + 1
        On Error GoTo 0
        Return 0
L0:
        On Error GoTo 0
        Return -2
    End Function
    ''' <summary>
    ''' 一時保存領域を解放します
    ''' </summary>
    Public Sub MFree()
        ' A 1-by-1 array stays allocated but both counts become 0. Later set and get calls with
        ' positive indexes then fail their bounds checks, and MRowAdd returns -1 until MInit runs
        ' again.
        ReDim Str_MEMTOOL(0, 0)
        Int_MEMCOL = 0
        Int_MEMROW = 0
    End Sub
    ''' <summary>
    ''' 一時保存領域の行数を返します。
    ''' </summary>
    Public Function MGetRowMax() As Integer
        Return Int_MEMROW
    End Function
    ''' <summary>
    ''' 一時保存領域の列数を返します
    ''' </summary>
    Public Function MGetColMax() As Integer
        Return Int_MEMCOL
    End Function
    ''' <summary>
    ''' 一時保存領域に、String型で値をセットします
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <param name="SAtai">値</param>
    '''<remarks>Return値:0より小さい場合は異常
    '''   0:正常
    '''  -1:列数が0以下なので何もしません
    '''  -2:行数が0以下なので何もしません
    '''  -3:メモリー確保でエラー発生(OutOfMemory)
    '''</remarks>
    Public Function MSet_Str(ByVal SRow As Integer, ByVal SCol As Integer, ByVal SAtai As String) As Integer
        ' Only the upper bounds are checked here. An index of 0 or below passes them, hits the
        ' array bounds and ends in -3; for example, SCol 0 reads index -1.
        If SCol > Int_MEMCOL Then
            Return -1
        End If
        If SRow > Int_MEMROW Then
            Return -2
        End If
        On Error GoTo L0
        ' The 1-based arguments become 0-based array indexes, column first.
        Str_MEMTOOL(SCol - 1, SRow - 1) = SAtai
        On Error GoTo 0
        Return 0
L0:
        On Error GoTo 0
            Return -3
    End Function
    ''' <summary>
    ''' 一時保存領域に、Integer型で値をセットします
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <param name="SAtai">値</param>
    '''<remarks>Return値:0より小さい場合は異常
    '''   0:正常
    '''  -1:列数が0以下なので何もしません
    '''  -2:行数が0以下なので何もしません
    '''  -3:メモリー確保でエラー発生(OutOfMemory)
    '''</remarks>
    Public Function MSet_Int(ByVal SRow As Integer, ByVal SCol As Integer, ByVal SAtai As Integer) As Integer
        ' The number is stored as its text, and the return codes are MSet_Str's.
        MSet_Int = MSet_Str(SRow, SCol, CType(SAtai, String))
    End Function
    ''' <summary>
    ''' 一時保存領域に、Long型で値をセットします。
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <param name="SAtai">値</param>
    '''<remarks>Return値:0より小さい場合は異常
    '''   0:正常
    '''  -1:列数が0以下なので何もしません
    '''  -2:行数が0以下なので何もしません
    '''  -3:メモリー確保でエラー発生(OutOfMemory)
    '''</remarks>
    Public Function MSet_Lng(ByVal SRow As Integer, ByVal SCol As Integer, ByVal SAtai As Long) As Integer
        MSet_Lng = MSet_Str(SRow, SCol, CType(SAtai, String))
    End Function
    ''' <summary>
    ''' 一時保存領域に、Double型で値をセットします
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <param name="SAtai">値</param>
    '''<remarks>Return値:0より小さい場合は異常
    '''   0:正常
    '''  -1:列数が0以下なので何もしません
    '''  -2:行数が0以下なので何もしません
    '''  -3:メモリー確保でエラー発生(OutOfMemory)
    '''</remarks>
    Public Function MSet_Dbl(ByVal SRow As Integer, ByVal SCol As Integer, ByVal SAtai As Double) As Integer
        MSet_Dbl = MSet_Str(SRow, SCol, CType(SAtai, String))
    End Function
    ''' <summary>
    ''' 一時保存領域に、Date型で値をセットします
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <param name="SAtai">値</param>
    '''<remarks>Return値:0より小さい場合は異常
    '''   0:正常
    '''  -1:列数が0以下なので何もしません
    '''  -2:行数が0以下なので何もしません
    '''  -3:メモリー確保でエラー発生(OutOfMemory)
    '''</remarks>
    Public Function MSet_Date(ByVal SRow As Integer, ByVal SCol As Integer, ByVal SAtai As Date) As Integer
        ' Dates are stored as text in the fixed pattern yyyy/MM/dd HH:mm:ss, so the time of day is
        ' kept to the second.
        MSet_Date = MSet_Str(SRow, SCol, Format(SAtai, "yyyy/MM/dd HH:mm:ss"))
    End Function
    ''' <summary>
    ''' 一時保存領域から、String型で値を取り出します
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <param name="SAtai">値</param>
    '''<remarks>Return値:0より小さい場合は異常
    '''   0:正常
    '''  -1:列数が0以下なので何もしません
    '''  -2:行数が0以下なので何もしません
    '''  -3:メモリー確保でエラー発生(OutOfMemory)
    '''</remarks>
    Public Function MGet(ByVal SRow As Integer, ByVal SCol As Integer, ByRef SAtai As String) As Integer
        ' Same bounds rules and codes as MSet_Str; on any failure SAtai is left unchanged.
        If SCol > Int_MEMCOL Then
            Return -1
        End If
        If SRow > Int_MEMROW Then
            Return -2
        End If
        On Error GoTo L0
        SAtai = Str_MEMTOOL(SCol - 1, SRow - 1)
        On Error GoTo 0
        Return 0
L0:
        On Error GoTo 0
            Return -3
    End Function
    ''' <summary>
    ''' 一時保存領域から、String型で値を取り出します
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    '''<remarks>Return値:"" が返ってきた場合は何らかの原因で取得できませんでした。
    '''</remarks>
    Public Function MGet_Str(ByVal SRow As Integer, ByVal SCol As Integer) As String
        ' An empty string comes back both for a failed lookup and for a cell holding an empty
        ' string, so the two cannot be told apart here, while an unset cell returns Nothing.
        If SCol > Int_MEMCOL Then
            Return ""
        End If
        If SRow > Int_MEMROW Then
            Return ""
        End If
        On Error GoTo L0
        MGet_Str = Str_MEMTOOL(SCol - 1, SRow - 1)
        On Error GoTo 0
        Return MGet_Str
L0:
        On Error GoTo 0
            Return ""
    End Function
    ''' <summary>
    ''' 一時保存領域から、Integer型で値を取り出します
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <returns>0:何らかの原因で取得できませんでした</returns>
    Public Function MGet_Int(ByVal SRow As Integer, ByVal SCol As Integer) As Integer
        On Error GoTo L0
         ' A cell that is empty or not a number makes the conversion fail, so the result is 0, the
         ' same as for a stored 0 or a failed lookup.
         MGet_Int = CType(MGet_Str(SRow, SCol), Integer)
        On Error GoTo 0
        Exit Function
L0:
        On Error GoTo 0
        Return 0
    End Function
    ''' <summary>
    ''' 一時保存領域から、Long型で値を取り出します
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <returns>0:何らかの原因で取得できませんでした</returns>
    Public Function MGet_Lng(ByVal SRow As Integer, ByVal SCol As Integer) As Long
        On Error GoTo L0
        ' Same fallback as MGet_Int, giving 0.
        MGet_Lng = CType(MGet_Str(SRow, SCol), Long)
        On Error GoTo 0
        Exit Function
L0:
        On Error GoTo 0
        Return CType(0, Long)
    End Function
    ''' <summary>
    ''' 一時保存領域から、Double型で値を取り出します
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <returns>0:何らかの原因で取得できませんでした</returns>
    Public Function MGet_Dbl(ByVal SRow As Integer, ByVal SCol As Integer) As Double
        On Error GoTo L0
        ' Same fallback as MGet_Int, giving 0.
        MGet_Dbl = CType(MGet_Str(SRow, SCol), Double)
        On Error GoTo 0
        Exit Function
L0:
        On Error GoTo 0
        Return CType(0, Double)
    End Function
    ''' <summary>
    ''' 一時保存領域から、Date型で値を取り出します
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SCol">列数</param>
    ''' <returns>1970/1/1:何らかの原因で取得できませんでした</returns>
    Public Function MGet_Date(ByVal SRow As Integer, ByVal SCol As Integer) As Date
        On Error GoTo L0
        ' A failed lookup or text that cannot be converted gives the date converted from the
        ' fallback string below, which cannot be told apart from a stored value of that date.
        MGet_Date = CType(MGet_Str(SRow, SCol), Date)
        On Error GoTo 0
        Exit Function
L0:
        On Error GoTo 0
        Return CType("1970/1/1", Date)
    End Function
    ''' <summary>
    ''' 一時保存領域から指定された条件に一致する列位置を検索して、値を返します
    ''' </summary>
    ''' <param name="SRow">行数</param>
    ''' <param name="SAtai">before = どの値を</param>
    ''' <param name="UpperLower">大文字・小文字の違いを無視して検索する時は、Trueを指定</param>
    ''' <returns>マイナスの場合は異常</returns>
    '''<remarks>     0　:一致するものが見つかりません
    '''   -2　:SRowの指定が行数を超えています
    '''   -3　:何らかの原因により取得出来ません</remarks>
    Public Function MSearch_Col(ByVal SRow As Integer, ByVal SAtai As String, Optional ByVal UpperLower As Boolean = False) As Integer
        ' find_Atai is filled only in case-insensitive mode.
        Dim find_Atai As String = ""
        ' Only the upper row bound is checked; a row of 0 or below fails on the array and returns
        ' -3.
        If SRow > Int_MEMROW Then
            Return -2
        End If

        MSearch_Col = 0
        On Error GoTo L0
        If UpperLower = True Then
            find_Atai = StrConv(SAtai, VbStrConv.Uppercase)
        End If
        Dim ii As Integer
        ' Returns the 1-based position of the first match, scanning from column 1, or 0 when
        ' nothing matches.
        For ii = 0 To (Int_MEMCOL - 1)
            If UpperLower = False Then
                ' The plain comparison treats an unset cell as an empty string, so searching for
                ' "" finds the first unset or empty cell.
                If SAtai = Str_MEMTOOL(ii, SRow - 1) Then
                    MSearch_Col = ii + 1
                    Exit For
                End If
            Else
                ' Empty and unset cells are skipped in this mode, so searching for "" returns 0.
                If Str_MEMTOOL(ii, SRow - 1) <> "" Then
                    If find_Atai = StrConv(Str_MEMTOOL(ii, SRow - 1), VbStrConv.Uppercase) Then
                        MSearch_Col = ii + 1
                        Exit For
                    End If
                End If
            End If
        Next
        On Error GoTo 0
        Exit Function
L0:
        On Error GoTo 0
        MSearch_Col = -3
    End Function
    ''' <summary>
    ''' 一時保存領域から指定された条件に一致する行位置を検索して、値を返します
    ''' </summary>
    ''' <param name="SCol">列位置</param>
    ''' <param name="SAtai">before = どの値を</param>
    ''' <param name="UpperLower">大文字・小文字の違いを無視して検索する時は、Trueを指定</param>
    ''' <returns>マイナスの場合は異常</returns>
    '''<remarks>     0　:一致するものが見つかりません
    '''   -1　:SColの指定が列数(MGetColMax())を超えています
    '''   -3　:何らかの原因により取得出来ません</remarks>
    Public Function MSearch_Row(ByVal SCol As Integer, ByVal SAtai As String, Optional ByVal UpperLower As Boolean = False) As Integer
        Dim find_Atai As String = ""
        ' Mirrors MSearch_Col down a column, but the bounds failure code here is -1 instead of -2.
        If SCol > Int_MEMCOL Then
            Return -1
        End If
        MSearch_Row = 0
        On Error GoTo L0
        If UpperLower = True Then
            find_Atai = StrConv(SAtai, VbStrConv.Uppercase)
        End If
        Dim ii As Integer
        For ii = 0 To (Int_MEMROW - 1)
            If UpperLower = False Then
                If SAtai = Str_MEMTOOL(SCol - 1, ii) Then
                    MSearch_Row = ii + 1
                    Exit For
                End If
            Else
                If Str_MEMTOOL(SCol - 1, ii) <> "" Then
                    If find_Atai = StrConv(Str_MEMTOOL(SCol - 1, ii), VbStrConv.Uppercase) Then
                        MSearch_Row = ii + 1
                        Exit For
                    End If
                End If
            End If
        Next
        On Error GoTo 0
        Exit Function
L0:
        On Error GoTo 0
        MSearch_Row = -3
    End Function
    ''' <summary>
    ''' 一時保存領域のソートを行います
    ''' </summary>
    ''' <param name="SCol1">ソートに使用する列位置１</param>
    ''' <param name="Scol1Len">ソートする列１の長さ（省略可）</param>
    ''' <param name="SCol2">ソートに使用する列位置２（省略可）</param>
    ''' <param name="Scol2Len">ソートする列２の長さ（省略可）</param>
    ''' <param name="SCol3">ソートに使用する列位置３（省略可）</param>
    ''' <param name="Scol3Len">ソートする列３の長さ（省略可）</param>
    ''' <param name="SMode1">True = 昇順 False = 降順</param>
    Public Sub MSort(ByVal SCol1 As Integer, Optional ByVal Scol1Len As Integer = 20, Optional ByVal SCol2 As Integer = 0, Optional ByVal Scol2Len As Integer = 20, Optional ByVal SCol3 As Integer = 0, Optional ByVal Scol3Len As Integer = 20, Optional ByVal SMode1 As Boolean = True)
        ' An empty grid, including one before MInit, is left alone.
        If Int_MEMROW < 1 Then
            Exit Sub
        End If
        Dim ii As Integer
        Dim col As Integer
        Dim keys(Int_MEMROW - 1) As String, ndx(Int_MEMROW - 1) As Integer, tbl_ndx(Int_MEMROW - 1) As Integer
        Dim Str_MEMTOOL_copy(,) As String
        Dim tbl_ndx2(Int_MEMROW - 1) As Integer
        Dim tbl_ndx3(Int_MEMROW - 1) As Integer
        '-- ソート用キーを作成
        For ii = 0 To (Int_MEMROW - 1)
            ' Each key part is padded with spaces and cut to its length, so the parts line up and
            ' the joined key compares column by column. With length 3, "ab" becomes "ab " and
            ' "abcd" becomes "abc", so values that differ only after the third character tie, and
            ' an unset cell becomes all spaces.
            keys(ii) = Left(Str_MEMTOOL(SCol1 - 1, ii) + Space(Scol1Len), Scol1Len)
            ' The third column counts only when a second one is given; SMode1 sets the direction
            ' for the whole joined key.
            If SCol2 > 0 Then
                keys(ii) = keys(ii) + Left(Str_MEMTOOL(SCol2 - 1, ii) + Space(Scol2Len), Scol2Len)
                If SCol3 > 0 Then
                    keys(ii) = keys(ii) + Left(Str_MEMTOOL(SCol3 - 1, ii) + Space(Scol3Len), Scol3Len)
                End If
            End If
            ' ndx carries the original row number of each key through the sort.
            ndx(ii) = ii
        Next ii
        '-- キーをソート
        If SMode1 = True Then
            ' Arrays are reference types, so the swaps QSort makes through its ByVal parameters
            ' reorder keys and ndx here.
            Call QSort(keys, ndx, 0, Int_MEMROW - 1)
        Else
            Call QSortD(keys, ndx, 0, Int_MEMROW - 1)
        End If

        '-- 実データをソート
        ReDim Str_MEMTOOL_copy(Int_MEMCOL - 1, Int_MEMROW - 1)
        ' Rows are copied first because rows being overwritten below may still be needed as
        ' sources.
        For ii = 0 To (Int_MEMROW - 1)
            For col = 0 To (Int_MEMCOL - 1)
                Str_MEMTOOL_copy(col, ii) = Str_MEMTOOL(col, ii)
            Next
        Next

        For ii = 0 To (Int_MEMROW - 1)
            For col = 0 To (Int_MEMCOL - 1)
                ' After the sort, ndx(ii) is the original row that belongs at position ii: if ndx
                ' is {2, 0, 1}, old row 3 becomes row 1.
                Str_MEMTOOL(col, ii) = Str_MEMTOOL_copy(col, ndx(ii))
            Next
        Next

    End Sub
    '-- クイックソート --------------------------------------------
    Private Sub QSort(ByVal d() As String, ByVal e() As Integer, ByVal l As Integer, ByVal r As Integer)
        Dim sp As String, i As Integer, j As Integer, ws As String

        ' Partitions around the middle key, swapping d and e together so each index stays with its
        ' key. Equal keys can change order, so rows with the same key may be rearranged.
        sp = d((l + r) \ 2)
        i = l
        j = r

        Do
            ' The pivot value itself stops both scans, which keeps i and j within l to r.
            Do While d(i) < sp : i += 1 : Loop
            Do While d(j) > sp : j -= 1 : Loop
            If i >= j Then Exit Do
            ws = d(i) : d(i) = d(j) : d(j) = ws
            ws = e(i) : e(i) = e(j) : e(j) = ws
            i += 1
            j -= 1
        Loop

        ' Recurses only into parts that have more than one element.
        If l < i - 1 Then QSort(d, e, l, i - 1)
        If r > j + 1 Then QSort(d, e, j + 1, r)
    End Sub
    '-- クイックソート 降順 ------------------------------------------
    Private Sub QSortD(ByVal d() As String, ByVal e() As Integer, ByVal l As Integer, ByVal r As Integer)
        Dim sp As String, i As Integer, j As Integer, ws As String

        sp = d((l + r) \ 2)
        i = l
        j = r

        Do
            ' Same as QSort with the comparisons reversed, giving descending order.
            Do While d(i) > sp : i += 1 : Loop
            Do While d(j) < sp : j -= 1 : Loop
            If i >= j Then Exit Do
            ws = d(i) : d(i) = d(j) : d(j) = ws
            ws = e(i) : e(i) = e(j) : e(j) = ws
            i += 1
            j -= 1
        Loop

        If l < i - 1 Then QSortD(d, e, l, i - 1)
        If r > j + 1 Then QSortD(d, e, j + 1, r)
    End Sub


End Class
