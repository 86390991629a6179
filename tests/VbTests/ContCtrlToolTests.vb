Imports System.Text
Imports ContCtrlLIB
Imports ContCtrlLIB.ContTool

''' <summary>ContCtrlLIB's helpers: strings, DES, streams, files, CsMem.</summary>
Public Class ContCtrlToolTests
    Implements IDisposable

    ''' <summary>
    ''' The folder name adds a GUID in "N" format (32 hex digits, no dashes). xUnit builds a fresh
    ''' instance for each test, so every test writes into its own folder and no files collide.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "cctool" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The folder must exist before any test runs, because P only joins names onto it.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    ''' <summary>
    ''' FileClose with no arguments closes every file still open through Microsoft.VisualBasic's
    ''' numbered-file functions. This keeps a handle left open by a failed test from blocking the
    ''' recursive delete.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FileClose()
        Directory.Delete(dir, True)
    End Sub

    Private Function P(ByVal name As String) As String
        Return Path.Combine(dir, name)
    End Function

    <Fact>
    Public Sub ShiftJisIsAvailable()
        ' Shift_JIS gives ASCII one byte and あ two, so "aあb" is 1 + 2 + 1 = 4. GetEncoding throws
        ' if no Shift_JIS provider is available.
        Assert.Equal(4, Encoding.GetEncoding("Shift_JIS").GetByteCount("aあb"))
    End Sub

    <Fact>
    Public Sub StringHelpers()
        ' LenB counts bytes, not characters: a = 1, あ = 2, い = 2, b = 1, for 6 in all.
        Assert.Equal(6, LenB("aあいb"))
        ' Byte positions are 1-based, so position 2 is the lead byte of あ.
        Assert.Equal(&H82, MidBByte("aあ", 2))
        ' a takes byte 1 and あ takes bytes 2–3, so byte 4 is b.
        Assert.Equal("b"c, MidBChr("aあb", 4))
        Assert.Equal(65, AscB("AB"))
        ' The seconds are truncated in the string, so Now minus the parsed time falls between 0
        ' and 2 seconds.
        Dim t As Date = Date.ParseExact(C_Get_NowString(), "yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Assert.InRange((Now - t).TotalSeconds, 0, 2)
        ' A backslash is added only when the path lacks one, so the two calls give the same
        ' result.
        Assert.Equal("C:\a\", C_Add_DirPostfix("C:\a"))
        Assert.Equal("C:\a\", C_Add_DirPostfix("C:\a\"))
    End Sub

    <Fact>
    Public Sub MidB_CutThroughDoubleByteCharDropsTheHalf()
        ' The byte layout is a = 1, あ = 2–3, い = 4–5, b = 6. Start 2 with length 4 covers bytes
        ' 2–5, which is exactly あい.
        Assert.Equal("あい", MidB("aあいb", 2, 4))
        ' Bytes 1–2 hold a plus only the lead byte of あ, so the half character is dropped.
        Assert.Equal("a", MidB("aあいb", 1, 2))
        ' Bytes 1–4 end on the lead byte of い, so only "aあ" is kept.
        Assert.Equal("aあ", MidB("aあいb", 1, 4))
        ' With no length the cut runs to the end: bytes 4–6.
        Assert.Equal("いb", MidB("aあいb", 4))
    End Sub

    <Fact>
    Public Sub PartCsv_QuotedCommas()
        Dim items() As String = Nothing
        ' Quotes protect the inner comma and are removed. The empty field between two commas comes
        ' back as Nothing, not "".
        Assert.Equal(4, C_PartCsv("""a,b"",c,,""d""", items))
        Assert.Equal(New String() {"a,b", "c", Nothing, "d"}, items)
        ' Empty input still gives one item, and that item is Nothing.
        Assert.Equal(1, C_PartCsv("", items))
        Assert.Null(items(0))
    End Sub

    <Fact>
    Public Sub GetItemSeparateDataAndCount()
        ' Item indexes are 1-based.
        Assert.Equal("10", C_Get_Item_SeparateData("10:20:30", 1, ":"))
        Assert.Equal("20", C_Get_Item_SeparateData("10:20:30", 2, ":"))
        Assert.Equal("30", C_Get_Item_SeparateData("10:20:30", 3, ":"))
        ' An empty leading item comes back as "". This differs from C_PartCsv, which gives
        ' Nothing.
        Assert.Equal("", C_Get_Item_SeparateData(":x", 1, ":"))
        ' With no separator argument, the full-width colon "：" is used.
        Assert.Equal("名前", C_Get_ItemBefore("名前：値"))
        Assert.Equal("値", C_Get_ItemAfter("名前：値"))
        ' The result is the number of separators, not items: "10:20:30" has 2 colons. The next
        ' calls give 1 for a single vbLf, 0 for empty input, and 0 when only an ASCII colon is
        ' present under the default separator.
        Assert.Equal(2, C_Get_Item_SeparateCount("10:20:30", ":"))
        Assert.Equal(1, C_Get_Item_SeparateCount("a" & vbLf, vbLf))
        Assert.Equal(0, C_Get_Item_SeparateCount("", ":"))
        Assert.Equal(0, C_Get_Item_SeparateCount("名前:値"))
    End Sub

    <Fact>
    Public Sub Kirisute()
        ' The second argument is a total digit count, with one digit before the point. Digits
        ' after that are truncated, not rounded: 12.345699 with 6 gives 12.34569, not 12.3457.
        Assert.Equal("12", C_Kirisute(12.3456, 1))
        Assert.Equal("12.3", C_Kirisute(12.3456, 2))
        Assert.Equal("12.34", C_Kirisute(12.3456, 3))
        Assert.Equal("12.34569", C_Kirisute(12.345699, 6))
        ' Truncation goes toward zero, so -7.89 gives -7.
        Assert.Equal("-7", C_Kirisute(-7.89, 1))
        ' Asking for more places than the value has adds no trailing zeros.
        Assert.Equal("12.3456", C_Kirisute(12.3456, 7))
    End Sub
    <Fact>
    Public Sub DesPairRoundTripAndWrongKey()
        ' The same text and key always give the same result. The one-argument overload matches
        ' passing "contctrl" explicitly.
        Dim enc As String = C_Text_To_Angou("秘密 pass123")
        Assert.NotEqual("秘密 pass123", enc)
        Assert.Equal(enc, C_Text_To_Angou("秘密 pass123", "contctrl"))
        Assert.Equal("秘密 pass123", C_Angou_to_Text(enc))
        ' A wrong key does not throw; it just fails to give back the text.
        Assert.NotEqual("秘密 pass123", C_Angou_to_Text(enc, "otherkey"))
        ' A key longer than the 8 DES bytes is folded by XOR; it must still round-trip.
        Dim enc2 As String = C_Text_To_Angou("x", "0123456789abc")
        Assert.Equal("x", C_Angou_to_Text(enc2, "0123456789abc"))
        ' Dropping the trailing "abc" changes the folded key, so decryption must not give back
        ' "x".
        Assert.NotEqual("x", C_Angou_to_Text(enc2, "0123456789"))
        ' Input that cannot be decrypted returns "" instead of throwing.
        Assert.Equal("", C_Angou_to_Text("not base64!"))
        Assert.Equal("平文", C_LocalAngou_To_Text(C_LocalText_To_Angou("平文")))
    End Sub

    <Fact>
    Public Sub TextStreams()
        Dim sjis As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim w As StreamWriter = Nothing
        ' These helpers return 0 on success and hand back the writer through the ByRef argument.
        Assert.Equal(0, FStrimeWriteOpen(P("s.txt"), False, sjis, w))
        Assert.Equal(0, FStrimeWriteLine(w, "一行目"))
        Assert.Equal(0, FStrimeWrite(w, "Z"c))
        w.Close()
        ' Writing through a closed writer returns -1 instead of throwing.
        Assert.Equal(-1, FStrimeWrite(w, "Z"c))
        ' The file holds the plain Shift_JIS bytes with no BOM. WriteLine appends
        ' Environment.NewLine, and Write adds one character.
        Assert.Equal(sjis.GetBytes("一行目" & Environment.NewLine & "Z"), File.ReadAllBytes(P("s.txt")))
        Dim r As StreamReader = Nothing
        ' A missing file gives -1 when opening.
        Assert.Equal(-1, FStrimeReadOpen(P("none.txt"), sjis, r))
        Assert.Equal(0, FStrimeReadOpen(P("s.txt"), sjis, r))
        Dim line As String = Nothing, ch As Char
        ' The returned line has no line break at the end.
        Assert.Equal(0, FStrimeLineRead(r, line))
        Assert.Equal("一行目", line)
        Assert.Equal(0, FStrimeRead(r, ch))
        Assert.Equal("Z"c, ch)
        ' At end of stream both the character read and the line read return -2. This keeps end of
        ' stream apart from the -1 error code.
        Assert.Equal(-2, FStrimeRead(r, ch))
        Assert.Equal(-2, FStrimeLineRead(r, line))
        r.Close()
    End Sub

    <Fact>
    Public Sub NumberedFile_FOpenFGetFEOF()
        ' The content is 7 + 2 + 3 + 2 = 14 bytes, all ASCII, which is what FLOF must report.
        File.WriteAllText(P("n.txt"), "1,""a b""" & vbCrLf & "xyz" & vbCrLf)
        ' FOpen returns a positive file number on success.
        Dim n As Integer = FOpen(P("n.txt"), FOpenMode.FReadOnly)
        Assert.True(n > 0)
        Assert.Equal(14L, FLOF(n))
        Dim s As String = Nothing
        Dim got As New List(Of String)
        ' FGet splits on commas and line ends and strips the quotes, so three fields come back.
        Do Until FEOF(n)
            Assert.Equal(0, FGet(n, s))
            got.Add(s)
        Loop
        Assert.Equal(New String() {"1", "a b", "xyz"}, got.ToArray())
        ' Reading past the end returns 1 instead of 0.
        Assert.Equal(1, FGet(n, s))
        Assert.Equal(0, FClose(n))
        ' After the file is closed, FEOF reports True for its number.
        Assert.True(FEOF(n))
        Assert.Equal(-1, FOpen(P("none\x.txt"), FOpenMode.FReadOnly))
        ' Write, append and binary modes.
        n = FOpen(P("w.txt"), FOpenMode.FWriteOnly)
        ' FPrint and FPut write raw text, with no quotes or line break. That is why write then
        ' append gives exactly "abcd".
        FPrint(n, "ab")
        FClose(n)
        n = FOpen(P("w.txt"), FOpenMode.FAppend)
        FPut(n, "cd")
        FClose(n)
        Assert.Equal("abcd", File.ReadAllText(P("w.txt")))
        ' FCreateBinary truncates the existing file to 0 bytes.
        n = FOpen(P("w.txt"), FOpenMode.FCreateBinary)
        Assert.Equal(0L, FLOF(n))
        FBPut(n, "xyz")
        ' Seek positions are 1-based: position 2 is y in "xyz".
        FSeek(n, 2)
        Assert.Equal("yz", FInputString(n, 2))
        FClose(n)
    End Sub

    <Fact>
    Public Sub CobDataWriteLineBytes()
        Dim fs As FileStream = Nothing
        Assert.Equal(0, FStrimeWriteBinaryOpen(P("c.dat"), fs))
        ' The BOM is the three UTF-8 bytes EF BB BF.
        Assert.Equal(0, FStrimeCOBDATAWriteBOM(fs))
        ' Characters up to &HFF become one byte (é = &HE9). Others become two bytes, low byte
        ' first (あ = U+3042 gives &H42 &H30). True appends CR LF; the default appends nothing.
        Assert.Equal(0, FStrimeCOBDATAWriteLine(fs, "Aé", True))
        Assert.Equal(0, FStrimeCOBDATAWriteLine(fs, "あ"))
        fs.Close()
        Assert.Equal(New Byte() {&HEF, &HBB, &HBF, &H41, &HE9, 13, 10, &H42, &H30}, File.ReadAllBytes(P("c.dat")))
        ' A missing folder gives -1.
        Assert.Equal(-1, FStrimeWriteBinaryOpen(P("none\c.dat"), fs))
    End Sub

    <Fact>
    Public Sub FilesAndFolders()
        Dim sub1 As String = P("sub")
        Assert.True(C_FolderCreate(sub1))
        Assert.True(C_FolderExists(sub1))
        File.WriteAllText(P("a.txt"), "12345")
        Assert.True(C_FileCheck(P("a.txt")))
        Assert.Equal(5L, C_FileGetSize(P("a.txt")))
        Assert.Equal(-1L, C_FileGetSize(P("none")))
        ' The read-only flag and the old timestamp are set so the copy below can show that neither
        ' is carried over.
        File.SetAttributes(P("a.txt"), FileAttributes.ReadOnly)
        File.SetLastWriteTime(P("a.txt"), New Date(2001, 1, 1))
        Assert.True(C_FileCopy(P("a.txt"), Path.Combine(sub1, "b.txt"), False, True))
        ' In VB, And binds tighter than Or. The expression therefore equals Normal only when the
        ' ReadOnly bit is clear on the copy.
        Assert.Equal(FileAttributes.Normal, File.GetAttributes(Path.Combine(sub1, "b.txt")) And FileAttributes.ReadOnly Or FileAttributes.Normal)
        ' The copy's write time is near now, not the 2001 time of its source.
        Assert.InRange((Now - File.GetLastWriteTime(Path.Combine(sub1, "b.txt"))).TotalSeconds, 0, 10)
        Assert.True(C_FileNoneReadOnly(P("a.txt")))
        Assert.False(File.GetAttributes(P("a.txt")).HasFlag(FileAttributes.ReadOnly))
        File.Copy(P("a.txt"), P("c.txt"))
        Assert.True(C_FileRename(P("c.txt"), P("d.txt")))
        Assert.True(File.Exists(P("d.txt")))
        Assert.True(C_FileCopyInfo(P("d.txt"), P("e.txt")))
        Assert.Equal("12345", File.ReadAllText(P("e.txt")))
        Assert.True(C_FileDeleteInfo(P("e.txt"), False))
        Assert.False(File.Exists(P("e.txt")))
        Assert.True(C_FileDelete(P("a.txt")))
        Assert.False(C_FileCheck(P("a.txt")))
        ' sub1 still holds b.txt, so a plain delete fails. The True argument deletes the folder
        ' with its contents.
        Assert.False(C_FolderDelete(sub1))
        Assert.True(C_FolderDelete(sub1, True))
        Assert.False(C_FolderExists(sub1))
    End Sub

    <Fact>
    Public Sub FileRenameDeleteCopyFailures()
        File.WriteAllText(P("a.txt"), "a")
        File.WriteAllText(P("b.txt"), "b")
        Assert.False(C_FileRename(P("none.txt"), P("x.txt")))
        ' Renaming onto an existing target fails.
        Assert.False(C_FileRename(P("a.txt"), P("b.txt")))
        Assert.False(C_FileCopy(P("none.txt"), P("x.txt")))
        ' Copying without overwrite fails on an existing target and leaves its contents untouched.
        ' Passing True as the third argument overwrites.
        Assert.False(C_FileCopy(P("a.txt"), P("b.txt")))
        Assert.Equal("b", File.ReadAllText(P("b.txt")))
        Assert.True(C_FileCopy(P("a.txt"), P("b.txt"), True))
        Assert.Equal("a", File.ReadAllText(P("b.txt")))
        Assert.False(C_FileCopyInfo(P("none.txt"), P("x.txt")))
        ' An empty path is refused. A path to a file that does not exist succeeds, as shown below.
        Assert.False(C_FileDelete(""))
        Assert.False(C_FileDeleteInfo(""))
        ' A file that is not there counts as deleted.
        Assert.True(C_FileDelete(P("none.txt")))
        Assert.True(C_FileDeleteInfo(P("none.txt")))
        ' None of the failed calls above created x.txt.
        Assert.False(File.Exists(P("x.txt")))
    End Sub

    <Fact>
    Public Sub FindFirst()
        File.WriteAllText(P("a.txt"), "")
        File.WriteAllText(P("b.txt"), "")
        File.WriteAllText(P("c.log"), "")
        Directory.CreateDirectory(P("d.txt.dir"))
        ' Only file names come back, not full paths. The folder d.txt.dir matches *.txt but is
        ' left out under Normal. The order is not fixed, which is why the names are sorted.
        Dim found As Collection = C_FindFirst(dir, "*.txt", FileAttribute.Normal)
        Assert.Equal(New String() {"a.txt", "b.txt"}, found.Cast(Of String)().OrderBy(Function(x) x).ToArray())
        found = C_FindFirst(dir, "*", FileAttribute.Directory)
        Assert.Equal(New String() {"d.txt.dir"}, found.Cast(Of String)().ToArray())
        ' An empty path or a missing folder gives an empty Collection rather than an exception.
        Assert.Equal(0, C_FindFirst("", "*", FileAttribute.Normal).Count)
        Assert.Equal(0, C_FindFirst(P("none"), "*", FileAttribute.Normal).Count)
    End Sub

    ''' <summary>
    ''' The table is sized from rows(0).Length, so every row must be at least that long. CsMem rows
    ''' and columns are 1-based, hence r + 1 and c + 1.
    ''' </summary>
    Private Shared Function Table(ByVal rows As String()()) As CsMem
        Dim m As New CsMem
        m.MInit(rows.Length, rows(0).Length)
        For r As Integer = 0 To rows.Length - 1
            For c As Integer = 0 To rows(r).Length - 1
                m.MSet_Str(r + 1, c + 1, rows(r)(c))
            Next
        Next
        Return m
    End Function

    Private Shared Function Column(ByVal m As CsMem, ByVal col As Integer) As String()
        ' Reads one column from row 1 to MGetRowMax into an array.
        Return Enumerable.Range(1, m.MGetRowMax()).Select(Function(r) m.MGet_Str(r, col)).ToArray()
    End Function

    <Fact>
    Public Sub CsMemTable()
        Dim m As New CsMem
        Assert.Equal(0, m.MInit(2, 4))
        Assert.Equal(0, m.MSet_Int(1, 1, 42))
        ' The Lng cell holds values beyond Int32's range.
        Assert.Equal(0, m.MSet_Lng(1, 2, 9876543210L))
        Assert.Equal(0, m.MSet_Dbl(1, 3, 1.5))
        Assert.Equal(0, m.MSet_Date(1, 4, New Date(2012, 3, 4, 5, 6, 7)))
        Assert.Equal(42, m.MGet_Int(1, 1))
        Assert.Equal(9876543210L, m.MGet_Lng(1, 2))
        Assert.Equal(1.5, m.MGet_Dbl(1, 3))
        Assert.Equal(New Date(2012, 3, 4, 5, 6, 7), m.MGet_Date(1, 4))
        ' MRowAdd appends one row, from 2 to 3, and keeps the existing cells.
        Assert.Equal(0, m.MRowAdd())
        Assert.Equal(3, m.MGetRowMax())
        Assert.Equal(42, m.MGet_Int(1, 1))
        m.MSet_Str(3, 1, "7")
        ' MSearch_Row(column, value) returns the number of the matching row.
        Assert.Equal(3, m.MSearch_Row(1, "7"))
        ' The arguments come in pairs (column, key length). Values compare as strings, so "42"
        ' sorts before "7". Row 2 was never set; its cell reads Nothing and sorts first.
        m.MSort(1, 3)
        Assert.Equal(New String() {Nothing, "42", "7"}, Column(m, 1))
        m.MFree()
        Assert.Equal(0, m.MGetRowMax())
        Assert.Equal(0, m.MGetColMax())
        ' After MFree the table has no shape, so adding a row fails until MInit is called again.
        Assert.Equal(-1, m.MRowAdd())
    End Sub

    <Fact>
    Public Sub CsMemBounds()
        Dim m As New CsMem
        ' The error codes are -1 for a bad column, -2 for a bad row, and -3 for a zero index.
        ' MInit uses the same codes, refusing zero columns with -1 and zero rows with -2.
        Assert.Equal(-1, m.MInit(1, 0))
        Assert.Equal(-2, m.MInit(0, 1))
        Assert.Equal(0, m.MInit(2, 3))
        Assert.Equal(-1, m.MSet_Str(1, 4, "x"))
        Assert.Equal(-2, m.MSet_Str(3, 1, "x"))
        Assert.Equal(-3, m.MSet_Str(0, 1, "x"))
        Assert.Equal(-3, m.MSet_Str(1, 0, "x"))
        Assert.Equal(0, m.MSet_Str(2, 3, "last"))
        Dim v As String = Nothing
        Assert.Equal(0, m.MGet(2, 3, v))
        Assert.Equal("last", v)
        Assert.Equal(-1, m.MGet(1, 4, v))
        Assert.Equal(-2, m.MGet(3, 1, v))
        Assert.Equal(-3, m.MGet(0, 1, v))
        ' The typed getters return a default instead of an error code: "" for bad indexes, 0 for
        ' non-numeric text, and 1970-01-01 for a text that is not a date.
        Assert.Equal("", m.MGet_Str(3, 1))
        Assert.Equal("", m.MGet_Str(0, 1))
        Assert.Equal(0, m.MGet_Int(2, 3))
        Assert.Equal(New Date(1970, 1, 1), m.MGet_Date(2, 3))
    End Sub

    <Fact>
    Public Sub CsMemSearches()
        Dim m As CsMem = Table({New String() {"abc", "Xyz", ""}, New String() {"ABC", "q", "xyz"}})
        ' The search runs down column 1 and is case-sensitive, so only row 2's "ABC" matches.
        Assert.Equal(2, m.MSearch_Row(1, "ABC"))
        Assert.Equal(0, m.MSearch_Row(1, "Abc"))
        ' True ignores case, so row 1 is the first match.
        Assert.Equal(1, m.MSearch_Row(1, "Abc", True))
        ' The whole value must match; "abc" is not taken as a match for "abcd".
        Assert.Equal(0, m.MSearch_Row(1, "abcd", True))
        Assert.Equal(-1, m.MSearch_Row(4, "abc"))
        ' MSearch_Col(row, value) searches across a row: row 2 has "xyz" in column 3.
        Assert.Equal(3, m.MSearch_Col(2, "xyz"))
        Assert.Equal(2, m.MSearch_Col(1, "xyz", True))
        Assert.Equal(3, m.MSearch_Col(1, ""))
        Assert.Equal(0, m.MSearch_Col(1, "", True))
        ' Row 3 is past the end (-2); row 0 is a zero index (-3).
        Assert.Equal(-2, m.MSearch_Col(3, "abc"))
        Assert.Equal(-3, m.MSearch_Col(0, "abc"))
    End Sub

    <Fact>
    Public Sub CsMemMultiKeySort()
        Dim rows As String()() = {New String() {"b", "2", "z", "r1"}, New String() {"a", "9", "y", "r2"},
                                  New String() {"b", "10", "x", "r3"}, New String() {"a", "9", "w", "r4"},
                                  New String() {"a", "1", "v", "r5"}}
        Dim m As CsMem = Table(rows)
        ' The keys are column 1 (1 character), column 2 (2 characters) and column 3 (1 character).
        ' The a rows sort r5 ("1"), then r4 and r2, which tie on "9" and are split by w < y. The b
        ' rows sort "10" before "2" as strings, giving r3 then r1.
        m.MSort(1, 1, 2, 2, 3, 1)
        Assert.Equal(New String() {"r5", "r4", "r2", "r3", "r1"}, Column(m, 4))
        m = Table(rows)
        ' With False the sort is descending, giving the exact reverse.
        m.MSort(1, 1, 2, 2, 3, 1, False)
        Assert.Equal(New String() {"r1", "r3", "r2", "r4", "r5"}, Column(m, 4))
        ' Key 3 counts only with key 2; the length cuts each key.
        m = Table(rows)
        ' Key 2 names column 0, so only key 1 applies, the "r" that every row shares. Only the row
        ' count is checked.
        m.MSort(4, 1, 0, 20, 3, 1, False)
        Assert.Equal(5, Column(m, 4).Length)
        m = Table(rows)
        ' Column 2 cut to 1 character gives r3 and r5 "1", r1 "2", r2 and r4 "9". Column 3 breaks
        ' the ties: v < x gives r5, r3, and w < y gives r4, r2.
        m.MSort(2, 1, 3, 1)
        Assert.Equal(New String() {"r5", "r3", "r1", "r4", "r2"}, Column(m, 4))
    End Sub
End Class
