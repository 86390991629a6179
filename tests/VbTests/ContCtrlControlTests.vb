Imports System.Reflection
Imports ContCtrlLIB
Imports ContCtrlLIB.ContTool

''' <summary>ContCtrlLIB's controls and dialogs. Focus moves through keybd_event and grid edits and pastes
''' by real keys are Win32Tests' part.</summary>
Public Class ContCtrlControlTests
    Implements IDisposable

    ' The users' system is Japanese: CTxt's Asc/Chr key check goes through its ANSI code page (932).
    Private ReadOnly culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' xUnit builds a fresh instance of this class for each Fact and disposes it afterwards, so
    ''' every test runs under ja-JP. The culture field initializer runs before this body, so it
    ''' holds the thread's previous culture.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Puts back the culture captured before the constructor switched to ja-JP, so later code
        ' on this thread is not left in the Japanese culture.
        Threading.Thread.CurrentThread.CurrentCulture = culture
    End Sub

    ''' <summary>
    ''' Reaches protected On... methods and private fields by reflection. Public is included so that
    ''' public members found by the same lookups also match.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Private Shared Sub Fire(ByVal target As Object, ByVal name As String, ByVal e As EventArgs)
        ' Looks the method up by name and by the run-time type of e, so OnKeyPress is found from a
        ' KeyPressEventArgs and OnMouseDown from a MouseEventArgs. When nothing matches, GetMethod
        ' returns Nothing and the Invoke throws NullReferenceException.
        target.GetType().GetMethod(name, Flags, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>Types one key: KeyPress decides, and an unhandled key is inserted as the TextBox would.</summary>
    Private Shared Function Key(ByVal t As CTxt, ByVal ch As Char) As Boolean
        ' A fresh args object starts with Handled False, so only the control's own KeyPress
        ' handling can refuse the key.
        Dim e As New KeyPressEventArgs(ch)
        Fire(t, "OnKeyPress", e)
        ' Control characters such as Backspace or Ctrl+V are reported as accepted but never
        ' inserted, so they leave the text unchanged. A printable key replaces the current
        ' selection through SelectedText, the same path on which CTxt_PastedTextPerMode shows the
        ' box filtering pasted text.
        If Not e.Handled AndAlso Not Char.IsControl(ch) Then t.SelectedText = ch
        Return Not e.Handled
    End Function

    ''' <summary>
    ''' Raises the focus event without giving real window focus, then returns the same box so the
    ''' call can wrap a New.
    ''' </summary>
    Private Shared Function Focused(ByVal t As CTxt) As CTxt
        Fire(t, "OnGotFocus", EventArgs.Empty)
        Return t
    End Function

    Private Shared Function Find(Of T As Control)(ByVal parent As Control) As T
        ' Searches direct children only. First throws InvalidOperationException when no child of
        ' that type exists.
        Return parent.Controls.OfType(Of T)().First()
    End Function

    ''' <summary>
    ''' WinForms timers and posted messages only run while messages are pumped, so this loop calls
    ''' DoEvents until ms milliseconds have passed or until returns True. The time is checked first,
    ''' so until is not called once time is up. Sleep(5) keeps the loop from spinning.
    ''' </summary>
    Private Shared Sub Pump(ByVal ms As Integer, Optional ByVal until As Func(Of Boolean) = Nothing)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>Mono: DateTime.Now follows the cached local zone, so a zone offset to the given moment
    ''' sets the clock the code reads.</summary>
    Private Shared Sub AtClock(ByVal at As Date, ByVal act As Action)
        Dim tzType As Type = GetType(TimeZoneInfo)
        ' Reads TimeZoneInfo's private static cache. Its local-zone slot is swapped below.
        Dim cached As Object = tzType.GetField("s_cachedData", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim tz As TimeZoneInfo = TimeZoneInfo.CreateCustomTimeZone("clock", TimeSpan.Zero, "clock", "clock")
        ' The base offset is set to the gap between the wanted moment and UTC now, so local now
        ' reads as "at". The offset is fixed once, so the clock keeps running forward from that
        ' moment while act runs.
        tzType.GetField("_baseUtcOffset", Flags).SetValue(tz, at - Date.UtcNow)
        cached.GetType().GetField("_localTimeZone", Flags).SetValue(cached, tz)
        Try
            act()
        Finally
            ' Runs in Finally so the real local zone is rebuilt even when act throws.
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub CTxt_FiltersFormatsAndColours()
        ' The text is set before any focus, so it keeps its grouping comma.
        Dim t As New CTxt With {.InputMode = CTxt.InputModes.数値のみ符号あり, .FormatValueType = CTxt.FormatValueTypes.数値,
            .LostFocusFormat = "#,##0.0", .SetFocusBackColor = Color.Yellow, .SetFocusForeColor = Color.Red,
            .BackColor = Color.White, .ForeColor = Color.Black, .SelectedTextFlg = True, .Text = "1,234.5"}
        ' Focus strips the grouping to "1234.5", selects all six characters because of
        ' SelectedTextFlg, and swaps in the focus colours.
        Focused(t)
        Assert.Equal("1234.5", t.Text)
        Assert.Equal(6, t.SelectionLength)
        Assert.Equal(Color.Yellow, t.BackColor)
        Assert.Equal(Color.Red, t.ForeColor)
        ' Moves the caret to the end, so the accepted 7 gives "1234.57".
        t.SelectionStart = 6
        Assert.False(Key(t, "x"c))
        Assert.True(Key(t, "7"c))
        Fire(t, "OnLostFocus", EventArgs.Empty)
        ' Leaving formats 1234.57 with "#,##0.0", which rounds to one decimal and regroups it as
        ' "1,234.6". The colours set before focus come back.
        Assert.Equal("1,234.6", t.Text)
        Assert.Equal(Color.White, t.BackColor)
        Assert.Equal(Color.Black, t.ForeColor)
    End Sub

    <Fact>
    Public Sub CTxt_TypedKeysPerMode()
        ' Each mode maps to two strings: keys it must accept, then keys it must refuse. The
        ' accepted keys are typed first and in order, so the first string is also the expected
        ' text.
        Dim cases As New Dictionary(Of CTxt.InputModes, String()) From {
            {CTxt.InputModes.すべて, {"aZ9-!", ""}},
            {CTxt.InputModes.数値のみ符号無し整数, {"0189", "-.+a"}},
            {CTxt.InputModes.英字のみ, {"azAZ", "09-"}},
            {CTxt.InputModes.英数字のみ, {"a9Z+-.", "/_ ,"}},
            {CTxt.InputModes.大文字英字のみ, {"AZ", "az1"}},
            {CTxt.InputModes.小文字英字のみ, {"az", "AZ1"}},
            {CTxt.InputModes.半角カナ, {"ｦｱﾝﾟｰ -", "aア1"}},
            {CTxt.InputModes.全角カナ, {"ァアヶ　ー－", "aあｱ"}},
            {CTxt.InputModes.数値のみ符号あり, {"09+-.", "a,"}},
            {CTxt.InputModes.日付, {"2005/02", "-:."}},
            {CTxt.InputModes.時刻, {"12:30", "/."}},
            {CTxt.InputModes.ユーザー定義, {"a!ｱ", ""}}}
        For Each c As KeyValuePair(Of CTxt.InputModes, String()) In cases
            ' A new focused box for each mode, so the text and filter state do not carry over
            ' between modes.
            Dim t As CTxt = Focused(New CTxt With {.InputMode = c.Key})
            For Each ch As Char In c.Value(0)
                Assert.True(Key(t, ch), c.Key.ToString() & " refused " & ch)
            Next
            For Each ch As Char In c.Value(1)
                Assert.False(Key(t, ch), c.Key.ToString() & " took " & ch)
            Next
            ' The refused keys were typed after the accepted ones, so this also proves that each
            ' refusal left the text as it was.
            Assert.Equal(c.Value(0), t.Text)
            ' Backspace, Ctrl+C/V/X pass in every mode.
            For Each ch As Char In {ControlChars.Back, ChrW(3), ChrW(22), ChrW(24)}
                ' These control keys must not be refused, and Key never inserts a control
                ' character.
                Assert.True(Key(t, ch), c.Key.ToString())
            Next
        Next
    End Sub

    <Fact>
    Public Sub CTxt_PastedTextPerMode()
        ' Each case gives a mode, the pasted text and the text that survives the filter. For
        ' example, "a1+-.,b" keeps everything but the comma, and tabs and line breaks are dropped
        ' in the first and last cases.
        Dim cases As New List(Of Tuple(Of CTxt.InputModes, String, String)) From {
            Tuple.Create(CTxt.InputModes.すべて, "a" & vbTab & "b" & vbCrLf & "c" & vbLf, "abc"),
            Tuple.Create(CTxt.InputModes.数値のみ符号無し整数, "1a2-3", "123"),
            Tuple.Create(CTxt.InputModes.英字のみ, "a1b", "ab"),
            Tuple.Create(CTxt.InputModes.英数字のみ, "a1+-.,b", "a1+-.b"),
            Tuple.Create(CTxt.InputModes.大文字英字のみ, "AbC", "AC"),
            Tuple.Create(CTxt.InputModes.小文字英字のみ, "AbC", "b"),
            Tuple.Create(CTxt.InputModes.半角カナ, "ｱaｲ ｰ", "ｱｲ ｰ"),
            Tuple.Create(CTxt.InputModes.全角カナ, "アaイ　", "アイ　"),
            Tuple.Create(CTxt.InputModes.数値のみ符号あり, "-1.5e", "-1.5"),
            Tuple.Create(CTxt.InputModes.日付, "2005/02-28", "2005/0228"),
            Tuple.Create(CTxt.InputModes.時刻, "12:3a0", "12:30"),
            Tuple.Create(CTxt.InputModes.ユーザー定義, "x" & vbTab & "y!", "xy!")}
        For Each c As Tuple(Of CTxt.InputModes, String, String) In cases
            Dim t As CTxt = Focused(New CTxt With {.InputMode = c.Item1})
            ' Assigning SelectedText while focused acts as a paste and runs the mode's filter.
            t.SelectedText = c.Item2
            Assert.Equal(c.Item3, t.Text)
            ' The caret lands after the kept text, for example at 3 when "1a2-3" becomes "123".
            Assert.Equal(c.Item3.Length, t.SelectionStart)
        Next
        ' Multiline keeps CR LF pairs only.
        Dim m As CTxt = Focused(New CTxt With {.Multiline = True})
        ' The CR LF after "a" survives, but the lone LF after "b" is removed, which joins "b" and
        ' "c".
        m.SelectedText = "a" & vbCrLf & "b" & vbLf & "c"
        Assert.Equal("a" & vbCrLf & "bc", m.Text)
        ' A multiline digits box passes its CR LF, and the caret stays after the typed digit.
        Dim d As CTxt = Focused(New CTxt With {.Multiline = True, .InputMode = CTxt.InputModes.数値のみ符号無し整数, .Text = "12" & vbCrLf & "34"})
        ' Puts the caret between "1" and "2". Typing "5" then gives "152" on the first line and
        ' moves the caret to 2.
        d.SelectionStart = 1
        Assert.True(Key(d, "5"c))
        Assert.Equal("152" & vbCrLf & "34", d.Text)
        Assert.Equal(2, d.SelectionStart)
        ' Before the first focus and after leaving, set text is not filtered.
        Dim u As New CTxt With {.InputMode = CTxt.InputModes.数値のみ符号無し整数, .Text = "1a"}
        ' Set before the first focus, so the letter is kept.
        Assert.Equal("1a", u.Text)
        Fire(Focused(u), "OnLostFocus", EventArgs.Empty)
        ' After leaving, assigned text is again kept unfiltered.
        u.Text = "2b"
        Assert.Equal("2b", u.Text)
    End Sub

    <Fact>
    Public Sub CTxt_ShiftJisByteLimits()
        ' Byte counts follow Shift-JIS (code page 932 under ja-JP): kana take two bytes and ASCII
        ' takes one. The limit set for leaving also caps typing.
        Dim t As CTxt = Focused(New CTxt With {.LostFocusMaxByte = 5})
        Assert.True(Key(t, "あ"c))
        Assert.True(Key(t, "い"c))
        ' 2 + 2 + 1 reaches the 5-byte limit, so the "b" after it is refused.
        Assert.True(Key(t, "a"c))
        Assert.Equal("あいa", t.Text)
        Assert.False(Key(t, "b"c))
        ' Selects "a". A typed key replaces it, so its byte is freed first: "う" would need 2 + 2 +
        ' 2 = 6 bytes and is refused, while "c" fits in 5.
        t.Select(2, 1)
        Assert.False(Key(t, "う"c))
        Assert.True(Key(t, "c"c))
        Assert.Equal("あいc", t.Text)
        ' The caret moves to the end of the 3-character text. Backspace is still let through when
        ' the box is full.
        t.SelectionStart = 5
        Assert.True(Key(t, ControlChars.Back))
        ' Leaving cuts to the byte limit, never through a double-byte character.
        t.Text = "aaあい"
        Fire(t, "OnLostFocus", EventArgs.Empty)
        ' "aaあい" is 6 bytes. Cutting at 5 would split "い", so the cut falls back to "aaあ", 4
        ' bytes.
        Assert.Equal("aaあ", t.Text)
        Dim s As New CTxt With {.SetFocusMaxByte = 3, .Text = "aaあ"}
        ' "aaあ" is 4 bytes. The 3-byte cut on focus would split "あ", so only "aa" remains.
        Assert.Equal("aa", Focused(s).Text)
        s = New CTxt With {.SetFocusMaxByte = 3, .Text = "aあい"}
        ' "a" plus "あ" is exactly 3 bytes, so only "い" is cut.
        Assert.Equal("aあ", Focused(s).Text)
    End Sub

    <Fact>
    Public Sub CTxt_FocusAndLeaveFormats()
        Dim t As New CTxt With {.FormatValueType = CTxt.FormatValueTypes.数値, .LostFocusFormat = "#,##0.00", .Text = "-1,234.5"}
        ' Focus removes the grouping, and the caret sits at the end of the 7 characters.
        Assert.Equal("-1234.5", Focused(t).Text)
        Assert.Equal(7, t.SelectionStart)
        Fire(t, "OnLostFocus", EventArgs.Empty)
        Assert.Equal("-1,234.50", t.Text)
        ' An empty numeric box shows and leaves the format of zero.
        t = New CTxt With {.FormatValueType = CTxt.FormatValueTypes.数値, .SetFocusFormat = "000", .LostFocusFormat = "#,##0"}
        ' An empty box is treated as zero, and focus shows zero in the "000" format.
        Assert.Equal("000", Focused(t).Text)
        t.Text = ""
        Fire(t, "OnLostFocus", EventArgs.Empty)
        Assert.Equal("0", t.Text)
        ' The byte cut runs on the formatted text.
        t = New CTxt With {.FormatValueType = CTxt.FormatValueTypes.数値, .SetFocusFormat = "0.000", .SetFocusMaxByte = 4, .Text = "3.14159"}
        ' "3.14159" is first formatted with "0.000" to "3.142", which is 5 bytes, and then cut to
        ' 4 bytes, giving "3.14".
        Assert.Equal("3.14", Focused(t).Text)
    End Sub

    <Fact>
    Public Sub CCmb_NendoListMake_AprilBoundary()
        Dim c As New CCmb
        ' The shifted clock keeps running during the call, so moments an hour or half an hour from
        ' midnight keep it on one side of the March/April change. On 31 March the selected year is
        ' still 2026. True puts an empty first item before 2024..2027.
        AtClock(#3/31/2027 11:00:00 PM#, Sub() c.NendoListMake(True, 2024, 1))
        Assert.Equal(New String() {"", "2024", "2025", "2026", "2027"}, c.Items.Cast(Of String)().ToArray())
        Assert.Equal("2026", c.Text)
        ' One minute past the April change the selected year becomes 2027. The list is rebuilt
        ' rather than appended: it has no empty first item, and without a third argument it runs
        ' to 2032.
        AtClock(#4/1/2027 12:30:00 AM#, Sub() c.NendoListMake(False, 2024))
        Assert.Equal("2024", c.Items(0))
        Assert.Equal("2032", c.Items(c.Items.Count - 1))
        Assert.Equal("2027", c.Text)
        ' A later start is lowered to this year and a negative look-ahead counts as 0.
        AtClock(#1/15/2027#, Sub() c.NendoListMake(False, 2030, -2))
        Assert.Equal(New String() {"2026"}, c.Items.Cast(Of String)().ToArray())
        Assert.Equal("2026", c.Text)
    End Sub

    Private Shared Function Grid(ByVal f As Form, ByVal rows As Integer, ByVal addRows As Boolean) As DataGridViewPlus
        ' Pasting is switched on. With addRows the grid shows the new-row line after the given
        ' rows.
        Dim g As New DataGridViewPlus With {.PasteMode = DataGridViewPlus.PasteModes.あり, .AllowUserToAddRows = addRows}
        For i As Integer = 1 To 3
            ' Three text columns named c1 to c3, so pasted columns past the third have nowhere to
            ' go.
            g.Columns.Add(New CTextColumn With {.Name = "c" & i})
        Next
        g.Rows.Add(rows)
        f.Controls.Add(g)
        ' Showing the form creates the grid's window before callers select cells and fire keys.
        f.Show()
        Return g
    End Function

    Friend Shared Function Cells(ByVal g As DataGridView) As String
        ' Rows are joined with "|" and cells with ",". CStr of an empty cell gives "", and the
        ' new-row line is included as well.
        Return String.Join("|", g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell)().Select(Function(x) CStr(x.Value)))))
    End Function

    Private Shared Sub Paste(ByVal g As DataGridViewPlus, ByVal x As Integer, ByVal y As Integer, ByVal text As String)
        ' Clipboard.SetText needs an STA thread.
        Clipboard.SetText(text)
        ' The indexer takes the column first, then the row, so the paste starts at column x of row
        ' y.
        g.CurrentCell = g(x, y)
        Fire(g, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.V))
    End Sub

    <Fact>
    Public Sub DataGridViewPlus_PasteIntoReadOnlyAndPastTheEdge()
        Using f As New Form
            Dim g As DataGridViewPlus = Grid(f, 2, False)
            g.Columns(1).ReadOnly = True
            g(1, 0).Value = "keep"
            ' Three lines are pasted into two rows. The "7" past the third column and the line "8"
            ' past the last row are dropped.
            Paste(g, 0, 0, "1" & vbTab & "2" & vbTab & "3" & vbLf & "4" & vbTab & "5" & vbTab & "6" & vbTab & "7" & vbLf & "8")
            ' The read-only second column keeps "keep" on the first row and stays empty on the
            ' second.
            Assert.Equal("1,keep,3|4,,6", Cells(g))
            g.CurrentCell = g(1, 0)
            ' Delete on a read-only cell must not clear it.
            Fire(g, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Equal("1,keep,3|4,,6", Cells(g))
        End Using
        ' With the new-row line, each pasted line on it gets a row of its own.
        Using f As New Form
            Dim g As DataGridViewPlus = Grid(f, 1, True)
            ' Starting in the second column, "c" falls past the last column. "d" and "e" land on
            ' the new-row line, each making a row, and an empty new-row line ",," follows them.
            Paste(g, 1, 0, "a" & vbTab & "b" & vbTab & "c" & vbLf & "d" & vbLf & "e")
            Assert.Equal(",a,b|,d,|,e,|,,", Cells(g))
        End Using
    End Sub

    <Fact>
    Public Sub CButton_FrameBlinkAndClick()
        Using f As New Form
            Dim b As New CButton With {.Size = New Size(100, 40), .ColorLabelSize = 5, .LabelBackColor = Color.Blue,
                .LabelBlinkColor = Color.FromArgb(200, 100, 50), .LabelBlinkInterval = 10, .Text = "押す"}
            f.Controls.Add(b)
            f.Show()
            Dim lbl As Label = Find(Of Label)(b), btn As Button = Find(Of Button)(b)
            Assert.Equal("押す", btn.Text)
            ' The label fills the button as its frame. The inner button is inset by ColorLabelSize
            ' 5 on every side: 100 × 40 becomes 90 × 30 at (5, 5).
            Assert.Equal(New Rectangle(0, 0, 100, 40), lbl.Bounds)
            Assert.Equal(New Rectangle(5, 5, 90, 30), btn.Bounds)
            b.ColorLabelVisible = False
            Assert.False(lbl.Visible)
            ' With the frame hidden, the inner button takes the whole area.
            Assert.Equal(New Rectangle(0, 0, 100, 40), btn.Bounds)
            b.ColorLabelVisible = True
            Dim clicks As Integer
            AddHandler b.Click, Sub(s, e) clicks += 1
            btn.PerformClick()
            ' ProcessDialogKey is protected, so it is invoked by reflection. Enter counts as a
            ' click, just like PerformClick does.
            b.GetType().GetMethod("ProcessDialogKey", Flags).Invoke(b, {Keys.Enter})
            Assert.Equal(2, clicks)
            ' Focus blinks the frame in darker shades of the blink colour; leaving restores it.
            Fire(btn, "OnGotFocus", EventArgs.Empty)
            Dim seen As New HashSet(Of Color)
            ' seen.Add is False for a colour already seen, so pumping stops once four distinct
            ' back colours have appeared, or after one second.
            Pump(1000, Function() seen.Add(lbl.BackColor) AndAlso seen.Count >= 4)
            ' The label's resting blue may be among the colours seen, so it is not counted as a
            ' blink shade.
            seen.Remove(Color.Blue)
            Assert.True(seen.Count >= 3)
            ' Eight shades, each 10 darker per channel, with blue held at 0 or above: w = 0 gives
            ' (200, 100, 50), w = 5 gives (150, 50, 0) and w = 7 gives (130, 30, 0).
            Dim shades As IEnumerable(Of Color) = Enumerable.Range(0, 8).Select(Function(w) Color.FromArgb(200 - w * 10, 100 - w * 10, Math.Max(0, 50 - w * 10)))
            Assert.All(seen, Sub(x) Assert.Contains(x, shades))
            Fire(btn, "OnLostFocus", EventArgs.Empty)
            Assert.Equal(Color.Blue, lbl.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub CScrollLabel_ScrollDragBarsAndOneLoopEnd()
        Using f As New Form
            Dim s As New CScrollLabel With {.Size = New Size(200, 40)}
            s.Texts = {"スクロール", "two"}
            s.Picture = New Bitmap(20, 20)
            s.MoveDots = 10
            f.Controls.Add(s)
            f.Show()
            Dim ends As Integer
            ' Counts the events raised after one pass through all texts.
            AddHandler s.OneLoopEnd, Sub(m) ends += 1
            s.Interval = 10
            Pump(5000, Function() ends > 0)
            ' Pumping stops at the first event, so this proves the first pass raises it exactly
            ' once.
            Assert.Equal(1, ends)
            ' Dragging moves the content once auto scroll is off; the bar follows.
            s.Interval = 0
            s.ViewScrollBar = True
            Dim pic As PictureBox = Find(Of PictureBox)(s), bar As HScrollBar = Find(Of HScrollBar)(s)
            Fire(pic, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 10, 0))
            Fire(pic, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 70, 10, 0))
            Fire(pic, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 70, 10, 0))
            Pump(100)
            Assert.True(bar.Visible)
            Assert.Equal(230, bar.Value)
            bar.Value = 250
            Fire(pic, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 10, 0))
            Fire(pic, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 90, 10, 0))
            Pump(100)
            ' A drag of 10 pixels to the left raises the bar from 250 to 260. The bar follows
            ' during the move, before any mouse-up.
            Assert.Equal(260, bar.Value)
            s.Scroll = CScrollLabel.ScrollModes.DownToUP
            Pump(100)
            Assert.False(bar.Visible)
            ' Vertical scrolling swaps the horizontal bar for a vertical one.
            Assert.True(Find(Of VScrollBar)(s).Visible)
            ' The bar's range covers a picture wider than the text under it, and stays valid when
            ' the content shrinks while scrolled to its end.
            Dim err As Exception = Nothing
            ' ThreadException catches exceptions raised while messages are dispatched. The If
            ' keeps only the first one.
            Dim onError As Threading.ThreadExceptionEventHandler = Sub(o, e) err = If(err, e.Exception)
            AddHandler Application.ThreadException, onError
            s.Scroll = CScrollLabel.ScrollModes.RightToLeft
            s.TextImagePos = CScrollLabel.TextPos.ImageUnder
            s.Picture = New Bitmap(300, 10)
            s.Texts = {"a"}
            ' A 300-pixel picture above the short text sets the bar range to the picture width
            ' plus the 200-pixel control width.
            Assert.Equal(300 + s.Width, bar.Maximum)
            bar.Value = bar.Maximum
            ' Shrinks the content while the bar sits at its old maximum. The value must be kept
            ' within the new range, without an exception.
            s.Picture = New Bitmap(20, 10)
            RemoveHandler Application.ThreadException, onError
            Assert.Null(err)
            Assert.InRange(bar.Value, 0, bar.Maximum)
        End Using
    End Sub

    <Fact>
    Public Sub CVerDisp_HiddenPictureAfterThreeDoubleClicks()
        Using f As New Form
            Dim pic As New Bitmap(50, 20), hid As New Bitmap(80, 30)
            Dim v As New CVerDisp With {.Picture = pic, .HidePicture = hid, .Interval = 5}
            f.Controls.Add(v)
            f.Show()
            Dim box As PictureBox = Find(Of PictureBox)(v)
            Dim normal As Size = v.Size
            ' Normal mode shows Picture.
            Assert.Same(pic, box.Image)
            Dim modes As New List(Of Boolean)
            AddHandler v.ModeChange, Sub(m) modes.Add(m)
            ' The double-click handler is called directly. The first two clicks change nothing and
            ' raise no event.
            v.Picture_Image_DoubleClick(box, EventArgs.Empty)
            v.Picture_Image_DoubleClick(box, EventArgs.Empty)
            Assert.Empty(modes)
            v.Picture_Image_DoubleClick(box, EventArgs.Empty)
            Assert.Equal({False}, modes)
            Assert.Same(hid, box.Image)
            ' The control grows by the size difference: 80 × 30 minus 50 × 20 is 30 × 10.
            Assert.Equal(normal + New Size(30, 10), v.Size)
            v.PictureMode = True
            Assert.Same(pic, box.Image)
            ' Setting PictureMode True brings back the normal picture and size.
            Assert.Equal(normal, v.Size)
            ' Without a hidden picture the third double-click stays in normal mode.
            v.HidePicture = Nothing
            For i As Integer = 1 To 3
                v.Picture_Image_DoubleClick(box, EventArgs.Empty)
            Next
            ' Across the mode reset and these three clicks, exactly one more event, True, has been
            ' raised, and the normal picture is kept.
            Assert.Equal({False, True}, modes)
            Assert.Same(pic, box.Image)
            ' The animation moves through its phases while Interval runs the timer.
            Dim phase As FieldInfo = GetType(CVerDisp).GetField("bit_mode", Flags)
            ' The animation phase is expected to reach 2 within three seconds of pumping.
            Pump(3000, Function() CInt(phase.GetValue(v)) >= 2)
            Assert.True(CInt(phase.GetValue(v)) >= 2)
        End Using
    End Sub

    <Fact>
    Public Sub ListMsgBox_AnswerInBothModes()
        ' A VB Collection holding the two items, which the dialog shows in its rich text box.
        Dim items As New Collection From {"一行目", "two"}
        Dim shown As New List(Of String)
        Using owner As New Form, ans As New DialogAnswerer
            owner.Show()
            ' The answers registered here line up with the four calls below, in order: Yes, No, O
            ' K, then closing the window.
            ans.Handle(Sub(f)
                           shown.Add(f.Text & "/" & Find(Of Label)(f).Text & "/" & Find(Of RichTextBox)(f).Text)
                           DialogAnswerer.ClickButton(f, "は　い(Y)")
                       End Sub)
            ans.Click("いいえ(N)").Click("O K").Handle(Sub(f) f.Close())
            Assert.Equal(MsgBoxResult.Yes, C_LIST_MSGBOX("説明" & vbLf & "二行目", "題", items, owner))
            Assert.Equal(MsgBoxResult.No, C_LIST_MSGBOX("説明", "題", items, owner))
            Assert.Equal(MsgBoxResult.Ok, C_LIST_MSGBOX("説明", "題", items, owner, 1))
            ' In the mode with an O K button, closing the window gives No.
            Assert.Equal(MsgBoxResult.No, C_LIST_MSGBOX("説明", "題", items, owner, 1))
        End Using
        ' Only the first dialog is recorded: its caption, its label with the line break kept, and
        ' the items joined by LF.
        Assert.Equal({"題/説明" & vbLf & "二行目/一行目" & vbLf & "two"}, shown)
    End Sub

    <Fact>
    Public Sub MsgBoxKinds()
        Dim titles As New List(Of String)
        Using ans As New DialogAnswerer
            For Each b As String In {"OK", "Yes", "No", "OK", "Cancel", "Yes"}
                ' Copied into a local so that each lambda clicks its own button text.
                Dim button As String = b
                ans.Handle(Sub(f)
                               titles.Add(f.Text)
                               DialogAnswerer.ClickButton(f, button)
                           End Sub)
            Next
            Assert.Equal(MsgBoxResult.Ok, C_MSGBOX("情報です", "I"))
            Assert.Equal(MsgBoxResult.Yes, C_MSGBOX("よろしいですか", "C"))
            Assert.Equal(MsgBoxResult.No, C_MSGBOX("終了しますか", "CE"))
            Assert.Equal(MsgBoxResult.Ok, C_MSGBOX("エラーです", "E", 1))
            Assert.Equal(MsgBoxResult.Cancel, C_MSGBOX("保存しますか", "C", 3))
            Assert.Equal(MsgBoxResult.Yes, C_MSGBOX("続けますか", "X", 2))
            Assert.Equal({"情報です", "よろしいですか", "終了しますか", "エラーです", "保存しますか", "続けますか"}, ans.Messages)
        End Using
        ' Each kind code sets the caption. "C" with 1 or 3 gives the same caption, and the unknown
        ' "X" gives an empty caption.
        Assert.Equal({"情　報", "確　認", "終了確認", "エラー確認", "確　認", ""}, titles)
    End Sub

    <Fact>
    Public Sub ProgressDialog_DisablesFormsAndReportsCancel()
        Using own As New Form, off As New Form With {.Enabled = False}, ans As New DialogAnswerer
            own.Show()
            ' C_Forms is shared state, so the forms added here are removed in Finally and other
            ' tests do not see them.
            C_Forms.Add(own)
            C_Forms.Add(off)
            Try
                C_Now_Exec_Win_Show(3, own, "処理中です")
                Assert.True(C_Now_Exec_Win_Visible())
                ' Showing the dialog disables the forms listed in C_Forms.
                Assert.False(own.Enabled)
                Dim dlg As NowWorkingDlgForm = Application.OpenForms.OfType(Of NowWorkingDlgForm)().Single()
                Assert.Equal("処理中です", dlg.Text)
                Dim bar As ProgressBar = Find(Of ProgressBar)(dlg), cancel As Button = Find(Of Button)(dlg)
                Assert.True(bar.Visible AndAlso cancel.Visible)
                C_Now_Exec_Win_Progress_MaxSet(10)
                C_Now_Exec_Win_Progress_Change(4, "4/10")
                Assert.Equal(4, bar.Value)
                Assert.Equal(10, bar.Maximum)
                C_Now_Exec_Win_Title_Change("残り")
                Assert.Equal("残り", dlg.Text)
                ' These answer the two cancel confirmations: No first, then Yes.
                ans.Click("No").Click("Yes")
                cancel.PerformClick()
                ' Answering No leaves the cancel flag off.
                Assert.False(C_Now_Exec_Win_Cancel())
                cancel.PerformClick()
                Assert.True(C_Now_Exec_Win_Cancel())
                cancel.PerformClick()
                ' The third click, made after the cancel was confirmed, asks nothing more, so only
                ' two messages appear.
                Assert.Equal(2, ans.Messages.Count)
                Assert.Equal("キャンセルしてよろしいですか？", ans.Messages(0))
                C_Now_Exec_Win_Unload()
                Assert.False(C_Now_Exec_Win_Visible())
                Assert.True(own.Enabled)
                ' A form that was already disabled before the dialog appeared stays disabled after
                ' unload.
                Assert.False(off.Enabled)
                Assert.False(C_Forms.Contains(dlg))
                ' Unloading also clears the cancel flag.
                Assert.False(C_Now_Exec_Win_Cancel())
            Finally
                C_Forms.Remove(own)
                C_Forms.Remove(off)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Splash_ShowAndUnload()
        C_Splash_Show(New Bitmap(60, 40))
        Dim splash As M_SPLASH = Application.OpenForms.OfType(Of M_SPLASH)().Single()
        Assert.True(splash.Visible)
        C_Splash_Unload()
        Assert.Empty(Application.OpenForms.OfType(Of M_SPLASH)())
        ' Unloading closes the splash form and disposes it.
        Assert.True(splash.IsDisposed)
    End Sub

    <Fact>
    Public Sub FormsCollection_AddInsertRemove()
        Dim fc As New FormsCollection
        Using a As New Form, b As New Form, c As New Form
            ' Add returns the new item's index.
            Assert.Equal(0, fc.Add(a))
            Assert.Equal(1, fc.Add(b))
            fc.Insert(1, c)
            Assert.Equal(1, fc.IndexOf(c))
            ' Inserting at 1 shifts b to index 2.
            Assert.Same(b, fc(2))
            ' Replaces a with b, so b is listed twice.
            fc(0) = b
            fc.Remove(b)
            ' Remove takes out one of the two b entries, leaving 2.
            Assert.Equal(2, fc.Count)
            Assert.False(fc.Contains(a))
            ' Removing a form that is not in the list throws ArgumentException.
            Assert.Throws(Of ArgumentException)(Sub() fc.Remove(a))
            Assert.Throws(Of ArgumentNullException)(Sub() fc.Add(Nothing))
        End Using
    End Sub
End Class
