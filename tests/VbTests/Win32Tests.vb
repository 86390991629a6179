Imports ContCtrlLIB
Imports ContCtrlLIB.ContTool

''' <summary>
''' Jobs that pass through the Windows API stand-ins (stubs/win32) and the System.Management one:
''' focus moves by keybd_event, grid edits and pastes by real keys, disk sizes, the serial port
''' and the uploader's AVI time. Keys go through the X
''' server (xdotool) to a shown form.
''' </summary>
Public Class Win32Tests

    ''' <summary>Runs a tool of the machine (xdotool, df, ffmpeg, mount); returns its standard output.</summary>
    Friend Shared Function Run(ByVal file As String, ByVal args As String) As String
        Dim psi As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim out = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return out
        End Using
    End Function

    ''' <summary>
    ''' Shows a form with the controls one under another and runs the steps on a worker while the
    ''' form's own message loop runs (Tab moves focus only there). The pointer sits on the form, so
    ''' the X server hands it the keys.
    ''' </summary>
    Private Shared Sub OnForm(ByVal cs() As Control, ByVal steps As Action(Of Form))
        Dim f As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0), .Size = New Size(300, 300)}
        Dim err As Exception = Nothing
        For i = 0 To cs.Length - 1
            cs(i).Location = New Point(10, 10 + i * 40)
            f.Controls.Add(cs(i))
        Next
        AddHandler f.Shown, Sub()
                                Dim th As New Threading.Thread(Sub()
                                                                   Try
                                                                       Threading.Thread.Sleep(300)
                                                                       Run("xdotool", "mousemove 150 150")
                                                                       steps(f)
                                                                   Catch ex As Exception
                                                                       err = ex
                                                                   End Try
                                                                   f.BeginInvoke(New Action(AddressOf f.Close))
                                                               End Sub)
                                th.Start()
                            End Sub
        ' An exception in a key handler (a missing entry point) fails the test.
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(o, e) err = If(err, e.Exception)
        AddHandler Application.ThreadException, onError
        f.ShowDialog()
        RemoveHandler Application.ThreadException, onError
        f.Dispose()
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Shared Sub FocusOn(ByVal f As Form, ByVal c As Control)
        f.Invoke(New Action(Sub() c.Focus()))
    End Sub

    Private Shared Function HasFocus(ByVal f As Form, ByVal c As Control) As Boolean
        Return CBool(f.Invoke(New Func(Of Boolean)(Function() c.ContainsFocus)))
    End Function

    Private Shared Function Press(ByVal f As Form, ByVal key As String, ByVal target As Control, Optional ByVal ms As Integer = 3000) As Boolean
        Run("xdotool", "key " & key)
        Dim sw = Stopwatch.StartNew()
        Do Until HasFocus(f, target) OrElse sw.ElapsedMilliseconds > ms
            Threading.Thread.Sleep(30)
        Loop
        Return HasFocus(f, target)
    End Function

    <Fact>
    Public Sub CTxt_EnterUpDown_MoveFocus()
        Dim t1 As New CTxt, t2 As New CTxt, t3 As New CTxt
        OnForm({t1, t2, t3}, Sub(f)
                                 FocusOn(f, t2)
                                 Assert.True(Press(f, "Return", t3))
                                 Assert.True(Press(f, "Up", t2))
                                 Assert.True(Press(f, "Down", t3))
                                 ' Up and Down drop no later key: back in the box, a letter goes in.
                                 FocusOn(f, t2)
                                 Run("xdotool", "key a")
                                 Threading.Thread.Sleep(500)
                             End Sub)
        Assert.Equal("a", t2.Text)
    End Sub

    <Fact>
    Public Sub CCmb_EnterBackspace_MoveFocus_OnlyBackspaceInDropDownList()
        Dim t1 As New CTxt, cmb As New CCmb With {.DropDownStyle = ComboBoxStyle.DropDownList}, t3 As New CTxt
        cmb.Items.AddRange({"A", "B"})
        OnForm({t1, cmb, t3}, Sub(f)
                                  FocusOn(f, cmb)
                                  Assert.True(Press(f, "Return", t3))
                                  FocusOn(f, cmb)
                                  Assert.True(Press(f, "BackSpace", t1))
                                  ' An editable combo keeps Backspace for its text.
                                  f.Invoke(New Action(Sub() cmb.DropDownStyle = ComboBoxStyle.DropDown))
                                  FocusOn(f, cmb)
                                  Assert.False(Press(f, "BackSpace", t1, 800))
                                  Assert.True(HasFocus(f, cmb))
                              End Sub)
    End Sub

    <Fact>
    Public Sub CButton_ArrowsMoveFocus_EnterClicks()
        Dim b1 As New CButton With {.Text = "1"}, b2 As New CButton With {.Text = "2"}, b3 As New CButton With {.Text = "3"}
        Dim clicks = 0
        AddHandler b2.Click, Sub() clicks += 1
        OnForm({b1, b2, b3}, Sub(f)
                                 FocusOn(f, b2)
                                 Assert.True(Press(f, "Down", b3))
                                 Assert.True(Press(f, "Left", b2))
                                 Assert.True(Press(f, "Up", b1))
                                 Assert.True(Press(f, "Right", b2))
                                 Run("xdotool", "key Return")
                                 Threading.Thread.Sleep(500)
                                 Assert.True(HasFocus(f, b2))
                             End Sub)
        Assert.Equal(1, clicks)
    End Sub

    ''' <summary>A real click on a grid cell that is not the current one: it becomes current and the
    ''' grid takes the focus (Mono starts an edit on a click at the current cell).</summary>
    Private Shared Sub ClickCell(ByVal f As Form, ByVal g As DataGridView, ByVal x As Integer, ByVal y As Integer)
        Dim p As Point = CType(f.Invoke(New Func(Of Point)(Function() g.PointToScreen(g.GetCellDisplayRectangle(x, y, False).Location + New Size(20, 8)))), Point)
        Run("xdotool", String.Format("mousemove {0} {1} click 1", p.X, p.Y))
        Threading.Thread.Sleep(300)
    End Sub

    Private Shared Sub Strokes(ByVal ParamArray keys As String())
        For Each k In keys
            Run("xdotool", k)
            Threading.Thread.Sleep(300)
        Next
    End Sub

    Private Shared Sub SetClipboard(ByVal f As Form, ByVal text As String)
        f.Invoke(New Action(Sub() Clipboard.SetText(text)))
    End Sub

    <Fact>
    Public Sub GridCellEditedByKeysKeepsValueFiltersAndLeavesFormatted()
        Dim g As New DataGridView With {.Size = New Size(280, 150)}
        g.Columns.Add(New CTextColumn With {.InputMode = CTextColumn.InputModes.数値のみ符号無し整数, .FormatValueType = CTextColumn.FormatValueTypes.数値, .LostFocusFormat = "#,##0"})
        g.Columns.Add(New CTextColumn With {.InputMode = CTextColumn.InputModes.英字のみ, .LostFocusMaxByte = 4})
        g.Rows.Add(3)
        g(0, 0).Value = "1,234"
        Dim seen As Object() = Nothing
        OnForm({g}, Sub(f)
                        ' F2 then Enter keeps the value.
                        ClickCell(f, g, 1, 1)
                        ClickCell(f, g, 0, 0)
                        Strokes("key F2", "key Return")
                        ' Typed into the next row: the letter is refused, the value leaves formatted.
                        ClickCell(f, g, 0, 1)
                        Strokes("type 77a123", "key Return")
                        ' Pasted into the letters column: digits filtered out, then the byte limit.
                        ClickCell(f, g, 1, 0)
                        SetClipboard(f, "ab1cdef")
                        Strokes("key F2", "key ctrl+v", "key Return")
                        seen = CType(f.Invoke(New Func(Of Object())(Function() {g(0, 0).Value, g(0, 1).Value, g(1, 0).Value})), Object())
                    End Sub)
        Assert.Equal(New Object() {"1,234", "77,123", "abcd"}, seen)
    End Sub

    <Fact>
    Public Sub DataGridViewPlus_CtrlVPastesABlockDeleteClears()
        Dim g As New DataGridViewPlus With {.Size = New Size(280, 150), .PasteMode = DataGridViewPlus.PasteModes.あり, .AllowUserToAddRows = False}
        For i = 1 To 3
            g.Columns.Add(New CTextColumn)
        Next
        g.Rows.Add(3)
        g.Columns(1).ReadOnly = True
        g(1, 0).Value = "keep"
        Dim ended As Integer = 0
        AddHandler g.CellEndEdit, Sub() ended += 1
        Dim cells = Function() ContCtrlControlTests.Cells(g)
        Dim seen As New List(Of String)
        OnForm({g}, Sub(f)
                        ClickCell(f, g, 2, 0)
                        ClickCell(f, g, 0, 0)
                        ended = 0
                        SetClipboard(f, "a" & vbTab & "b" & vbTab & "c" & vbCrLf & "d" & vbTab & "e" & vbTab & "f" & vbCrLf & "g" & vbTab & "h" & vbTab & "i")
                        Strokes("key ctrl+v")
                        seen.Add(CStr(f.Invoke(cells)) & " " & ended)
                        ' Delete clears a cell; without PasteMode, Ctrl+V pastes nothing.
                        ClickCell(f, g, 2, 2)
                        Strokes("key Delete")
                        f.Invoke(New Action(Sub() g.PasteMode = DataGridViewPlus.PasteModes.なし))
                        ClickCell(f, g, 0, 2)
                        Strokes("key ctrl+v")
                        seen.Add(CStr(f.Invoke(cells)))
                    End Sub)
        ' Each pasted cell ends as an edit would.
        Assert.Equal({"a,keep,c|d,,f|g,,i 6", "a,keep,c|d,,f|g,,"}, seen)
    End Sub

    ''' <summary>df's size and available bytes of the file system holding path.</summary>
    Friend Shared Function Df(ByVal path As String) As Long()
        Dim line = Run("df", "-B1 --output=size,avail " & path).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)(1)
        Return line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) CLng(s)).ToArray()
    End Function

    <Fact>
    Public Sub DiskSpace_MatchesDf_AndCaptChkShowsIt()
        Const slack As Long = 64L * 1024 * 1024
        Dim here = Df(".")
        Dim root = Df("/")
        ' A drive letter (as PharDispCaptChk passes on Windows) is the current directory's disk.
        Assert.Equal(here(0), C_DiskALLSpace("C:"))
        Assert.InRange(C_DiskFreeSpace("C:"), here(1) - slack, here(1) + slack)
        ' No drive: the current directory's root.
        Assert.InRange(C_DiskFreeSpace(""), root(1) - slack, root(1) + slack)
        Using chk As New VelleTix_Main.PharDispCaptChk With {.m_AviFileName = "/tmp/a.avi", .m_PptFileName = "/tmp/a.pptx"}
            chk.Show()
            Dim lbl = chk.Controls.Find("Lbl_FreeSpace", True)(0).Text
            Assert.StartsWith("/ ", lbl)
            Dim mb = CLng(lbl.Substring(2).Replace(" MB", "").Replace(",", ""))
            Assert.InRange(mb, (root(1) - slack) \ 1048576, (root(1) + slack) \ 1048576)
        End Using
    End Sub

    <Fact>
    Public Sub Serial_WriteThenRead_LoopsBack_ErrorsWhenClosed()
        Dim buf As String = Nothing
        Try
            Assert.Equal(0, C232C_Open(1, 9600, "E", 8, 0))
            Assert.Equal(4, C232C_Write(4, 100, "AB12"))
            Assert.Equal(4, C232C_Read(4, 100, buf))
            Assert.Equal("AB12", buf)
            ' Nothing left: the read times out.
            Assert.Equal(-1, C232C_Read(1, 50, buf))
            ' Data bits 0 are refused by the port: the open fails and leaves it closed.
            Assert.Equal(-1, C232C_Open(1, 9600, "N", 0, 0))
            Assert.Equal(-2, C232C_Write(1, 100, "A"))
            ' ... and free: it opens again. Double-byte text goes out as its Shift_JIS bytes, and a
            ' read may be longer than 1025 bytes.
            Assert.Equal(0, C232C_Open(1, 9600, "N", 8, 0))
            Assert.Equal(4, C232C_Write(4, 100, "あい"))
            Assert.Equal(4, C232C_Read(4, 100, buf))
            Assert.Equal("あい", buf)
            Assert.Equal(1100, C232C_Write(1100, 100, New String("x"c, 1100)))
            Assert.Equal(1100, C232C_Read(1100, 100, buf))
            Assert.Equal(-1, C232C_Open(0, 9600, "N", 8, 0))
        Finally
            C232C_close()
        End Try
        Assert.Equal(-2, C232C_Read(1, 100, buf))
    End Sub

    ''' <summary>The time label the uploader shows for the file in its AVI box.</summary>
    Private Shared Function AviTimeLabel(ByVal up As PharUploader.PharUploader, ByVal path As String) As String
        up.Controls.Find("CTxt_AVIFile", True)(0).Text = path
        Return up.Controls.Find("Chk_time", True)(0).Text
    End Function

    <Fact>
    Public Sub Uploader_AviTime_FromHeader_ZeroOnBadFile()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "w32avi" & Process.GetCurrentProcess().Id)
        Dim cwd = Environment.CurrentDirectory
        IO.Directory.CreateDirectory(dir)
        Try
            Dim avi = IO.Path.Combine(dir, "rec.avi")
            Run("ffmpeg", "-v error -f lavfi -i testsrc=duration=65:size=64x48:rate=5 -c:v mpeg4 -y " & avi)
            Dim bad = IO.Path.Combine(dir, "bad.avi")
            IO.File.WriteAllText(bad, "not an avi")
            Using up As New PharUploader.PharUploader
                Assert.Equal("AVIファイルの録画時間を適用 [00:01:05] ", AviTimeLabel(up, avi))
                ' Not an AVI, or missing: 00:00:00, and the file keeps its name.
                Assert.Contains("[00:00:00]", AviTimeLabel(up, bad))
                Assert.True(IO.File.Exists(bad))
                Assert.False(IO.File.Exists(IO.Path.Combine(dir, "PSAviWork_CheckAvi.avi")))
                Assert.Contains("[00:00:00]", AviTimeLabel(up, IO.Path.Combine(dir, "none.avi")))
            End Using
        Finally
            Environment.CurrentDirectory = cwd
            IO.Directory.Delete(dir, True)
        End Try
    End Sub
End Class
