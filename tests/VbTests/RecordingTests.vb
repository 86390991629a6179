''' <summary>
''' The recording steps through PHARDISPMAIN as the program joins them (start-up check passed by
''' the login dialog's trial button), and the branches they rest on. Needs MONO_IOMAP=all.
''' </summary>
Public Class RecordingTests
    Implements IDisposable

    Private Const App As String = "PHARDISPMAIN"
    Private Shared ReadOnly Sections As String() = {"FILEINFO", "RECSETTING"}
    Private ReadOnly saved As New Dictionary(Of String, String(,))
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "rectest_" & Guid.NewGuid().ToString("N").Substring(0, 8))
    Private ReadOnly cwd As String = Environment.CurrentDirectory
    Private ReadOnly ans As New DialogAnswerer()
    Private ReadOnly during As New Script()
    Private main As VelleTix_Main.PHARDISPMAIN

    Public Sub New()
        Directory.CreateDirectory(dir)
        For Each s In Sections
            saved(s) = GetAllSettings(App, s)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        during.Dispose()
        ans.Dispose()
        If main IsNot Nothing Then main.Dispose()
        For Each f In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
        Environment.CurrentDirectory = cwd
        For Each s In Sections
            Try
                DeleteSetting(App, s)
            Catch
            End Try
            If saved(s) IsNot Nothing Then
                For i = 0 To saved(s).GetUpperBound(0)
                    SaveSetting(App, s, saved(s)(i, 0), saved(s)(i, 1))
                Next
            End If
        Next
        Try
            Directory.Delete(dir, True)
        Catch
        End Try
    End Sub

    ' ---- helpers ----

    ''' <summary>Opens the main form past the start-up check (trial button), in the detail layout.</summary>
    Private Sub OpenMain()
        main = MainFormTests.OpenInTrial(ans)
        Assert.Equal(0, ans.Pending)
        Click("CBtn_SetupDisp")
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return MainFormTests.Ctl(Of T)(f, name)
    End Function

    Private Function Txt(ByVal name As String) As Control
        Return Ctl(Of Control)(main, name)
    End Function

    Private Sub Click(ByVal name As String)
        Ctl(Of Button)(main, name).PerformClick()
    End Sub

    Private Sub SetPaths(ByVal ppt As String, ByVal avi As String, Optional ByVal flv As String = "")
        Txt("CTxt_File_Input").Text = ppt
        Txt("CTxt_File_Output").Text = avi
        Txt("CTxt_FLVFile_Output").Text = flv
    End Sub

    Private Function P(ByVal name As String) As String
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>A presentation package with the given number of slides.</summary>
    Private Function MakePptx(ByVal name As String, ByVal slides As Integer) As String
        Using z As New IO.Compression.ZipArchive(File.Create(P(name)), IO.Compression.ZipArchiveMode.Create)
            Dim parts As New List(Of String) From {"[Content_Types].xml", "ppt/presentation.xml"}
            For i = 1 To slides
                parts.Add("ppt/slides/slide" & i & ".xml")
            Next
            For Each part In parts
                Using w As New StreamWriter(z.CreateEntry(part).Open())
                    w.Write("<?xml version=""1.0""?><x/>")
                End Using
            Next
        End Using
        Return P(name)
    End Function

    ''' <summary>Answers Mono's file dialog as a user would: notes the name it suggests, types a
    ''' path (or keeps the suggestion) and presses Open/Save.</summary>
    Private Shared Function FileDialogAnswer(ByVal typed As String, ByVal shown As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                   Dim t = f.GetType()
                   While t.GetField("owner", flags) Is Nothing
                       t = t.BaseType
                   End While
                   Dim dlg = t.GetField("owner", flags).GetValue(f)
                   Dim name = DirectCast(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox)
                   shown.Add(name.Text)
                   If typed IsNot Nothing Then name.Text = typed
                   DirectCast(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dlg), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The code leaves the open dialog's folder to Mono, which warns in a box when the folder it
    ''' remembers is gone (an earlier test's): start it in the test folder, as a user would go there.
    ''' </summary>
    Private Sub StartOpenDialogHere()
        DirectCast(main.GetType().GetProperty("Dlg_OpenFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main), OpenFileDialog).InitialDirectory = dir
    End Sub

    Private Shared Sub WaitFor(ByVal cond As Func(Of Boolean), ByVal seconds As Integer)
        Dim limit = DateTime.Now.AddSeconds(seconds)
        While Not cond()
            If DateTime.Now > limit Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>The stand-in PowerPoint's show window, once it is up.</summary>
    Private Shared Function Show() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text.StartsWith("PowerPoint スライド ショー"))
    End Function

    ''' <summary>A real click (XTest) at the middle of a window.</summary>
    Private Shared Sub ClickOn(ByVal f As Form)
        Dim r = f.RectangleToScreen(f.ClientRectangle)
        Process.Start("xdotool", String.Format("mousemove {0} {1} click 1", r.X + r.Width \ 2, r.Y + r.Height \ 2)).WaitForExit()
    End Sub

    ''' <summary>Seconds recorded, as the SlideCtrl bar shows them (-1 while it is not up).</summary>
    Private Shared Function Recording() As Integer
        Dim bar = Open(Of VelleTix_Main.PharDispSlideCtrl)()
        Dim t = If(bar Is Nothing, "", Ctl(Of Label)(bar, "Lbl_CaptTime").Text)
        Return If(t.StartsWith("録画時間 00:00:"), CInt(Val(t.Substring(11, 2))), -1)
    End Function

    ''' <summary>Seconds PSCapt has recorded (-1 unless it is recording).</summary>
    Private Shared Function CaptSeconds() As Integer
        Dim secs As Integer, free, size As Long
        Return If(PharCaptMain.PSCapt.SC_CaptInfo(secs, free, size) = 0, secs, -1)
    End Function

    Private Function Recorded(ByVal body As String) As Boolean
        Return File.Exists(P(body & ".avi")) AndAlso New FileInfo(P(body & ".avi")).Length > 0 AndAlso
               File.Exists(P(body & ".jpg")) AndAlso Not File.Exists(P(body & ".wav"))
    End Function

    Private Function MakeAvi(ByVal name As String, ByVal seconds As Integer) As String
        Win32Tests.Run("ffmpeg", "-y -loglevel error -f lavfi -i testsrc=duration=" & seconds & ":size=640x480:rate=25 -c:v mjpeg """ & P(name) & """")
        Return P(name)
    End Function

    ''' <summary>The kinds of stream in a media file, e.g. "video,audio".</summary>
    Private Shared Function Streams(ByVal file As String) As String
        Return String.Join(",", Win32Tests.Run("ffprobe", "-v error -show_entries stream=codec_type -of csv=p=0 """ & file & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    Private Shared Function Open(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>Acts on non-modal windows while a job runs; each step waits for its condition.</summary>
    Private Class Script
        Implements IDisposable
        Private ReadOnly steps As New Queue(Of Tuple(Of Func(Of Boolean), Action, Double))
        Private WithEvents tim As New Timer() With {.Interval = 100}
        Private busy As Boolean
        Private last As DateTime = DateTime.Now

        Public Sub New()
            tim.Start()
        End Sub

        ''' <summary>Runs act once cond holds and at least seconds have passed since the last step.</summary>
        Public Function [When](ByVal cond As Func(Of Boolean), ByVal act As Action, Optional ByVal seconds As Double = 0) As Script
            steps.Enqueue(Tuple.Create(cond, act, seconds))
            Return Me
        End Function

        Public ReadOnly Property Pending As Integer
            Get
                Return steps.Count
            End Get
        End Property

        Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs) Handles tim.Tick
            If busy OrElse steps.Count = 0 OrElse (DateTime.Now - last).TotalSeconds < steps.Peek().Item3 OrElse Not steps.Peek().Item1.Invoke() Then Return
            busy = True
            Try
                steps.Dequeue().Item2.Invoke()
            Finally
                last = DateTime.Now
                busy = False
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            tim.Dispose()
        End Sub
    End Class

    ' ---- the jobs ----

    <Fact>
    Public Sub FileChoicesNameTheAviAfterThePowerPointAndTheFlvAfterTheAvi()
        OpenMain()
        Dim ppt = MakePptx("talk.pptx", 1)
        Dim shown As New List(Of String)
        StartOpenDialogHere()
        ans.Handle(FileDialogAnswer(ppt, shown)).Handle(FileDialogAnswer(Nothing, shown)).Handle(FileDialogAnswer(Nothing, shown))
        Click("CBtn_Sel_File_Input")
        Click("CBtn_Sel_File_Output")
        Click("CBtn_Sel_FLVFile_Output")
        Assert.Equal(0, ans.Pending)
        Assert.Equal({"talk.avi", "talk.flv"}, shown.Skip(1))
        Assert.Equal(ppt, Txt("CTxt_File_Input").Text)
        ' The code starts the save dialogs in strPath & "\", so Mono answers dir\name (MONO_IOMAP maps it).
        Assert.Equal(P("talk.avi"), Txt("CTxt_File_Output").Text.Replace("\", "/"))
        Assert.Equal(P("talk.flv"), Txt("CTxt_FLVFile_Output").Text.Replace("\", "/"))
    End Sub

    ''' <summary>Auto start in the compact layout: a full-screen show clicked through to its end.</summary>
    <Fact>
    Public Sub AutoRecordingOfAFullScreenShowEndsWithTheShow()
        main = MainFormTests.OpenInTrial(ans)
        Dim ppt = MakePptx("talk.pptx", 3)
        StartOpenDialogHere()
        ans.Handle(FileDialogAnswer(ppt, New List(Of String))).Handle(Sub(f)
                                                                         Ctl(Of RadioButton)(f, "Radio_ScreenMode_1").Checked = True
                                                                         Ctl(Of Button)(f, "CBtn_Slide_Capt_Start").PerformClick()
                                                                     End Sub).Click("OK").Click("No")
        For i = 1 To 4
            during.When(Function() ans.Pending = 1 AndAlso Show() IsNot Nothing, Sub() ClickOn(Show()), 1.5)
        Next
        Click("CBtn_Slide_FileSelAutoStart")
        Assert.Equal(0, ans.Pending)
        Assert.StartsWith("スライドショー録画完了しました。", ans.Messages.Last())
        Assert.Equal(P("talk.avi"), Txt("CTxt_File_Output").Text.Replace("\", "/"))
        Assert.True(Recorded("talk"))
        Assert.Null(Show())
    End Sub

    ''' <summary>
    ''' Manual start of a windowed show: the selector resizes it to 800x600, the SlideCtrl bar
    ''' moves the slides, pauses, resumes and stops the recording.
    ''' </summary>
    <Fact>
    Public Sub ManualRecordingOfAWindowedShowStopsFromTheSlideCtrlBar()
        OpenMain()
        SetPaths(MakePptx("talk.pptx", 3), P("talk.avi"))
        Dim size As String = Nothing, slides As New List(Of String)
        ans.Handle(Sub(f) Ctl(Of Button)(f, "CBtn_Slide_Capt_Start").PerformClick()) _
           .Handle(Sub(f)
                       Ctl(Of Button)(f, "CBtn_WinAdjust").PerformClick()
                       WaitFor(Function() Ctl(Of Label)(f, "Lbl_ppt_size").Text = "800x600", 5)
                       Ctl(Of Button)(f, "CBtn_Yes").PerformClick()
                   End Sub).Click("No")
        Dim bar = Function() Open(Of VelleTix_Main.PharDispSlideCtrl)()
        Dim press = Sub(b As String) Ctl(Of Button)(bar(), b).PerformClick()
        during.When(Function() Recording() >= 1, Sub() press("CBtn_Slide_Next")) _
              .When(Function() True, Sub() press("CBtn_Pause"), 1) _
              .When(Function() True, Sub() slides.Add(Ctl(Of Button)(bar(), "CBtn_Pause").Text), 1) _
              .When(Function() True, Sub() press("CBtn_Pause"), 0.5) _
              .When(Function() True, Sub() press("CBtn_Slide_Back"), 1) _
              .When(Function() True, Sub() press("CBtn_Stop"), 1)
        Click("CBtn_Slide_Capt_Start")
        Assert.Equal(0, ans.Pending)
        Assert.StartsWith("スライドショーが途中終了/停止しましたので録画を終了しました。", ans.Messages.Last())
        Assert.Equal({"● 録画再開"}, slides)
        Assert.True(Recorded("talk"))
        Assert.Null(Show())
    End Sub

    ''' <summary>
    ''' AVI to FLV, run in a program of its own (VbHost.exe), since the code looks for ffmpeg beside
    ''' Application.ExecutablePath: a conversion to its end, then one cancelled from the progress window.
    ''' </summary>
    <Fact>
    Public Sub ConversionToFlvRunsFfmpegAndCancels()
        Dim si As New ProcessStartInfo("mono", String.Format("VbHost.exe VbTests.RecordingTests ConvertAndCancel ""{0}"" ""{1}"" ""{2}"" ""{3}""",
                                                             MakeAvi("talk.avi", 2), P("talk.flv"), MakeAvi("long.avi", 120), P("long.flv"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        Dim out As String
        Using host = Process.Start(si)
            out = host.StandardOutput.ReadToEnd()
            host.WaitForExit()
        End Using
        Assert.Contains("録画(AVI)→動画(FLV)変換処理が正常に終了しました。", out)
        Assert.EndsWith("キャンセルしてよろしいですか？" & vbLf & "録画(AVI)→動画(FLV)変換処理はキャンセルされました。", out)
        Assert.Equal("video", Streams(P("talk.flv")))
    End Sub

    ''' <summary>The FLV conversion's steps as a user takes them; prints the messages shown.</summary>
    Public Shared Function ConvertAndCancel(ByVal avi As String, ByVal flv As String, ByVal longAvi As String, ByVal longFlv As String) As Integer
        Using ans As New DialogAnswerer(), during As New Script(), main = MainFormTests.OpenInTrial(ans)
            Ctl(Of Button)(main, "CBtn_SetupDisp").PerformClick()
            Ctl(Of Control)(main, "CTxt_File_Output").Text = avi
            Ctl(Of Control)(main, "CTxt_FLVFile_Output").Text = flv
            ans.Click("Yes").Click("OK")
            Ctl(Of Button)(main, "CBtn_Exec_ffmpeg").PerformClick()
            Ctl(Of Control)(main, "CTxt_File_Output").Text = longAvi
            Ctl(Of Control)(main, "CTxt_FLVFile_Output").Text = longFlv
            ans.Click("Yes").Click("Yes").Click("OK")
            during.When(Function() Open(Of ContCtrlLIB.NowWorkingDlgForm)() IsNot Nothing,
                        Sub() Ctl(Of Button)(Open(Of ContCtrlLIB.NowWorkingDlgForm)(), "CB_Cancel").PerformClick(), 1.5)
            Ctl(Of Button)(main, "CBtn_Exec_ffmpeg").PerformClick()
            Console.Write(String.Join(vbLf, ans.Messages))
        End Using
        Return 0
    End Function

    ''' <summary>The WAV merge button: the AVI gets the sound, the work file and the WAV go.</summary>
    <Fact>
    Public Sub MergeButtonPutsTheWavIntoTheAvi()
        OpenMain()
        SetPaths("", MakeAvi("talk.avi", 2))
        Win32Tests.Run("ffmpeg", "-y -loglevel error -f lavfi -i sine=duration=2 """ & P("talk.wav") & """")
        ans.Click("Yes").Click("OK")
        Click("CBtn_Exec_ffmpeg_merge")
        Assert.Equal("音声ファイル結合が正常に終了しました。", ans.Messages.Last())
        Assert.Equal("video,audio", Streams(P("talk.avi")))
        Assert.False(File.Exists(P("talk.wav")) OrElse File.Exists(P("PSAviWork_talk.avi")))
    End Sub

    ''' <summary>Play: the AVI opens in the player set up as start.sh does (xdg-open, ffplay); a missing one is refused.</summary>
    <Fact>
    Public Sub PlayOpensTheAviInThePlayer()
        OpenMain()
        Dim avi = MakeAvi("talk.avi", 2), apps = P("share/applications")
        Directory.CreateDirectory(apps)
        File.WriteAllText(Path.Combine(apps, "ffplay.desktop"), "[Desktop Entry]" & vbLf & "Type=Application" & vbLf & "Name=ffplay" & vbLf &
                          "Exec=ffplay %f" & vbLf & "MimeType=video/x-msvideo;" & vbLf)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", P("share"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", P("config"))
        Try
            Win32Tests.Run("xdg-mime", "default ffplay.desktop video/x-msvideo")
            SetPaths("", avi)
            ans.Click("OK")
            Click("CBtn_Avi_Play")
            Assert.Equal("", If(ans.Pending = 0, ans.Messages.Last(), ""))   ' no failure message
            Dim player As Integer = 0
            WaitFor(Function()
                        player = Directory.GetDirectories("/proc").Select(Function(d) Path.GetFileName(d)).Where(Function(d) d.All(AddressOf Char.IsDigit)) _
                                 .FirstOrDefault(Function(d) File.Exists("/proc/" & d & "/cmdline") AndAlso File.ReadAllText("/proc/" & d & "/cmdline").Contains("ffplay" & vbNullChar & avi))
                        Return player <> 0
                    End Function, 20)
            Process.GetProcessById(player).Kill()
            ' A missing AVI gets the code's own message, as Process.Start's failure gives it on Windows.
            SetPaths("", P("gone.avi"))
            ans.Click("OK")
            Click("CBtn_Avi_Play")
            Assert.StartsWith("録画(AVI)ファイルの再生に失敗しました。", ans.Messages.Last())
        Finally
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        End Try
    End Sub

    ' ---- the branches the jobs rest on ----

    ''' <summary>
    ''' Empty name, missing file and wrong extension in PptCapture (after CheckPptStart has found
    ''' PowerPoint 11 or later through CreateObject), the FLV conversion and the WAV merge.
    ''' </summary>
    <Fact>
    Public Sub Checks_AnswerEmptyMissingAndWrongNames()
        OpenMain()
        Dim ppt = MakePptx("talk.pptx", 3)
        File.WriteAllText(P("old.avi"), "x")
        Dim cases As String()() = {
            New String() {"CBtn_Slide_Capt_Start", "", P("a.avi"), "", "OK", "PowerPointファイル名を指定してください。"},
            New String() {"CBtn_Slide_Capt_Start", P("none.pptx"), P("a.avi"), "", "OK", "PowerPointファイルが存在しません。"},
            New String() {"CBtn_Slide_Capt_Start", ppt, P("a.mp4"), "", "No", "録画(AVI)ファイルの拡張子は .avi で無いと出力出来ません。"},
            New String() {"CBtn_Exec_ffmpeg", ppt, "", "", "OK", "録画(AVI)ファイル名を指定してください。"},
            New String() {"CBtn_Exec_ffmpeg", ppt, P("none.avi"), P("a.flv"), "OK", "録画(AVI)ファイルが存在しません。"},
            New String() {"CBtn_Exec_ffmpeg", ppt, P("old.avi"), P("a.mp4"), "OK", "指定の動画(FLV)ファイル名はFLVファイルではありません。"},
            New String() {"CBtn_Exec_ffmpeg_merge", ppt, "", "", "OK", "録画(AVI)ファイル名を指定してください。"},
            New String() {"CBtn_Exec_ffmpeg_merge", ppt, P("none.avi"), "", "OK", "録画(AVI)ファイルが存在しません。"},
            New String() {"CBtn_Exec_ffmpeg_merge", ppt, P("old.mp4"), "", "OK", "指定の録画(AVI)ファイル名はAVIファイルではありません。"}}
        For Each c In cases
            SetPaths(c(1), c(2), c(3))
            ans.Click(c(4))
            Click(c(0))
            Assert.Equal(0, ans.Pending)
            Assert.StartsWith(c(5), ans.Messages.Last())
        Next
        Assert.False(File.Exists(P("a.avi")))
    End Sub

    ''' <summary>
    ''' PptCapture's results: -1 with its message when PowerPoint can't open the file, 2 when the
    ''' window selector is cancelled (PowerPoint closed), 1 when Esc ends the show while recording
    ''' (PowerPoint lost), 4 at the trial's 2-minute limit.
    ''' </summary>
    <Fact>
    Public Sub PptCaptureResultCodes()
        OpenMain()
        Dim start As Action(Of Form) = Sub(f) Ctl(Of Button)(f, "CBtn_Slide_Capt_Start").PerformClick()
        File.WriteAllText(P("bad.pptx"), "not a presentation")
        SetPaths(P("bad.pptx"), P("bad.avi"))
        ans.Handle(start).Click("OK")
        Click("CBtn_Slide_Capt_Start")
        Assert.StartsWith("録画中にエラーが発生しました。", ans.Messages.Last())
        Assert.Contains("PowerPointファイルがオープンできませんでした。", ans.Messages.Last())

        SetPaths(MakePptx("talk.pptx", 2), P("talk.avi"))
        ans.Handle(start).Handle(Sub(f) Ctl(Of Button)(f, "CBtn_No").PerformClick())
        Assert.Equal(2, main.PptCapture())
        Assert.Null(Show())

        Dim fullScreen As Action(Of Form) = Sub(f)
                                                Ctl(Of RadioButton)(f, "Radio_ScreenMode_1").Checked = True
                                                start(f)
                                            End Sub
        ' Esc to the show, which has the keys under a window manager as start.sh runs it.
        Dim wm As Process = PortalServer.StartWindowManager()
        Try
            ans.Handle(fullScreen).Click("OK")
            during.When(Function() CaptSeconds() >= 1, Sub() Process.Start("xdotool", "key Escape"))
            Assert.Equal(1, main.PptCapture())
        Finally
            If wm IsNot Nothing Then wm.Kill()
        End Try
        Assert.True(Recorded("talk"))

        Txt("CTxt_File_Output").Text = P("limit.avi")
        ans.Handle(fullScreen).Click("OK")
        Dim watch = Stopwatch.StartNew()
        Dim result As Integer = main.PptCapture()
        Assert.True(result = 4, result & ": " & CStr(MainFormTests.Field(main, "ErrorMessages")))
        Assert.InRange(watch.Elapsed.TotalSeconds, 121, 180)
        Assert.True(Recorded("limit"))
        Assert.Null(Show())
    End Sub

    ''' <summary>
    ''' Low disk on the AVI's own file system (a small ext4 image mounted by loop): the free space
    ''' PSCapt reports is that file system's, as df gives it, and filling it ends with 3.
    ''' </summary>
    <Fact>
    Public Sub LowDiskOnTheAvisOwnFileSystemEndsWith3()
        OpenMain()
        Dim img = P("small.img"), mnt = P("small")
        Directory.CreateDirectory(mnt)
        Using fs = File.Create(img)
            fs.SetLength(48L * 1024 * 1024)
        End Using
        Win32Tests.Run("mkfs.ext4", "-q """ & img & """")
        Win32Tests.Run("mount", "-o loop """ & img & """ """ & mnt & """")
        Try
            SetPaths(MakePptx("talk.pptx", 2), Path.Combine(mnt, "talk.avi"))
            Dim free As Long = -1, df As Long = 0
            ans.Handle(Sub(f)
                           Ctl(Of RadioButton)(f, "Radio_ScreenMode_1").Checked = True
                           Ctl(Of Button)(f, "CBtn_Slide_Capt_Start").PerformClick()
                       End Sub).Click("OK")
            during.When(Function() CaptSeconds() >= 1,
                        Sub()
                            Dim secs As Integer, size As Long
                            PharCaptMain.PSCapt.SC_CaptInfo(secs, free, size)
                            df = Win32Tests.Df(mnt)(1)
                            File.WriteAllBytes(Path.Combine(mnt, "fill"), New Byte(CInt(df - 12L * 1024 * 1024)) {})
                        End Sub)
            Assert.Equal(3, main.PptCapture())
            Assert.InRange(free, df - 2097152, df + 2097152)
        Finally
            Environment.CurrentDirectory = cwd     ' PptCapture works in the AVI's folder
            Win32Tests.Run("umount", """" & mnt & """")
        End Try
    End Sub

    ''' <summary>A merge that fails (the WAV holds no sound) puts the original AVI back.</summary>
    <Fact>
    Public Sub MergeFailureRestoresTheAvi()
        OpenMain()
        Dim avi = MakeAvi("talk.avi", 1), before = File.ReadAllBytes(avi)
        File.WriteAllText(P("talk.wav"), "no sound")
        SetPaths("", avi)
        ans.Click("Yes").Click("OK")
        Click("CBtn_Exec_ffmpeg_merge")
        Assert.StartsWith("音声ファイル結合処理に失敗しました。", ans.Messages.Last())
        Assert.Equal(before, File.ReadAllBytes(avi))
        Assert.False(File.Exists(P("PSAviWork_talk.avi")))
        ' A work file left behind stops the merge before it starts: both files stay as they were.
        File.WriteAllText(P("PSAviWork_talk.avi"), "left behind")
        ans.Click("Yes").Click("OK")
        Click("CBtn_Exec_ffmpeg_merge")
        Assert.StartsWith("録画(AVI)ファイルを作業ファイル", ans.Messages.Last())
        Assert.Equal(before, File.ReadAllBytes(avi))
        Assert.Equal("left behind", File.ReadAllText(P("PSAviWork_talk.avi")))
    End Sub

End Class
