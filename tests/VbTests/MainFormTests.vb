Imports System.Reflection
Imports VelleTix_Main

''' <summary>
''' The main form as My.MyApplication starts it: the producer check's login dialog is passed the
''' only way open without the licence server, through its trial button.
''' </summary>
Public Class MainFormTests
    ''' <summary>
    ''' The application name under which VB's GetSetting and SaveSetting keep the form's settings,
    ''' in HKCU\Software\VB and VBA Program Settings.
    ''' </summary>
    Private Const APP As String = "PHARDISPMAIN"

    ''' <summary>
    ''' Searches nested controls too. A missing name makes the (0) index throw, and a control of the
    ''' wrong type makes DirectCast throw.
    ''' </summary>
    Friend Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    Friend Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        ' Reads a non-public instance field. If no field with that name is found, GetField returns
        ' Nothing and the call throws.
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>Shows the main form in trial mode; onLogin sees the login dialog before the trial button.</summary>
    Friend Shared Function OpenInTrial(ByVal dlg As DialogAnswerer, Optional ByVal onLogin As Action(Of Form) = Nothing) As PHARDISPMAIN
        ' Both steps are queued before Show because the dialogs open while Show runs and the timer
        ' answers them from inside their modal loops. By the time Show returns, Messages holds the
        ' login title and then the trial message.
        Dim main As New PHARDISPMAIN
        ' onLogin must run before the trial button is clicked, because the click closes the login
        ' dialog.
        dlg.Handle(Sub(login)
                       If onLogin IsNot Nothing Then onLogin(login)
                       Ctl(Of Button)(login, "btn_Demo").PerformClick()
                   End Sub).Click("OK")
        main.Show()
        Return main
    End Function

    Private Shared Sub WithSettings(ByVal values As String(,), ByVal body As Action)
        Dim saved As New List(Of String)
        For i As Integer = 0 To values.GetUpperBound(0)
            ' Each earlier value is kept, or Nothing when it was absent, so the user's own
            ' settings come back once the body finishes.
            saved.Add(GetSetting(APP, values(i, 0), values(i, 1), Nothing))
            SaveSetting(APP, values(i, 0), values(i, 1), values(i, 2))
        Next
        Try
            body()
        Finally
            For i As Integer = 0 To values.GetUpperBound(0)
                ' A setting that did not exist before is deleted rather than written back.
                If saved(i) Is Nothing Then
                    DeleteSetting(APP, values(i, 0), values(i, 1))
                Else
                    SaveSetting(APP, values(i, 0), values(i, 1), saved(i))
                End If
            Next
        End Try
    End Sub

    <Fact>
    Public Sub StartRestoresSettingsShowsVersionAndAsksForTheProducerCheck()
        ' Each row is section, key, value.
        Dim settings(,) As String = {{"FILEINFO", "PPTFileName", "C:\talk.pptx"}, {"FILEINFO", "AVIFileName", "C:\talk.avi"},
                                     {"FILEINFO", "FLVFileName", "C:\talk.flv"}, {"RECSETTING", "CAPTMODE_QUALITY", "0"},
                                     {"RECSETTING", "CAPTMODE_MAXSIZE", "2"}}
        WithSettings(settings, Sub()
                                   Using dlg As New DialogAnswerer
                                       Dim tableTime As String = Nothing
                                       ' The label is read through login.Owner, the main form,
                                       ' while the login dialog is still open.
                                       Dim main = OpenInTrial(dlg, Sub(login) tableTime = Ctl(Of Label)(login.Owner, "Lbl_Capt_MaxTime").Text)
                                       Try
                                           ' The login dialog has no msgbox_text field, so
                                           ' MessageText records its title.
                                           Assert.Equal("学録 - ログイン", dlg.Messages(0))
                                           Assert.Equal("C:\talk.pptx", Ctl(Of ContCtrlLIB.CTxt)(main, "CTxt_File_Input").Text)
                                           Assert.Equal("C:\talk.avi", Ctl(Of ContCtrlLIB.CTxt)(main, "CTxt_File_Output").Text)
                                           Assert.Equal("C:\talk.flv", Ctl(Of ContCtrlLIB.CTxt)(main, "CTxt_FLVFile_Output").Text)
                                           ' The combo indexes come from the stored RECSETTING
                                           ' values 0 and 2.
                                           Assert.Equal(0, Ctl(Of ComboBox)(main, "CCmb_Capt_Quality").SelectedIndex)
                                           Assert.Equal(2, Ctl(Of ComboBox)(main, "CCmb_Capt_Size").SelectedIndex)
                                           ' Quality 0 with size 2 is 10 minutes until the trial cuts it to 2.
                                           Assert.Equal("最大録画時間 １０分", tableTime)
                                           Assert.EndsWith(" Ver.1.0.0", main.Text)
                                           Assert.StartsWith("velletix Ver.1.0.0", Ctl(Of Label)(main, "Lbl_VerDisp").Text)
                                           Assert.Contains("お試し版", dlg.Messages(1))
                                           Assert.False(Ctl(Of Button)(main, "Btn_Manaraku_Go").Visible)
                                           Assert.True(Ctl(Of Label)(main, "Lbl_Otamesi").Visible)
                                       Finally
                                           main.Dispose()
                                       End Try
                                   End Using
                               End Sub)
    End Sub

    <Fact>
    Public Sub DetailPanelTogglesLayoutAndControls()
        Using dlg As New DialogAnswerer
            Dim main = OpenInTrial(dlg)
            Try
                Dim start = Ctl(Of Label)(main, "Lbl_DispStartArea")
                Dim info = Ctl(Of Label)(main, "Lbl_DispInfoArea")
                Dim toggle = Ctl(Of Button)(main, "CBtn_SetupDisp")
                ' At first the form is only as tall as the start area, so the detail panel is
                ' hidden.
                Assert.Equal(start.Height, main.Height)
                Assert.False(Ctl(Of Button)(main, "CBtn_Slide_Capt_Start").Enabled)
                Assert.True(Ctl(Of Button)(main, "CBtn_Slide_FileSelAutoStart").Enabled)

                ' Expanding adds info.Height and swaps which controls are enabled: the detail
                ' controls turn on and the auto-start button turns off.
                toggle.PerformClick()
                Assert.Equal(start.Height + info.Height, main.Height)
                Assert.True(Ctl(Of Button)(main, "CBtn_Slide_Capt_Start").Enabled)
                Assert.True(Ctl(Of ContCtrlLIB.CTxt)(main, "CTxt_File_Input").Enabled)
                Assert.False(Ctl(Of Button)(main, "CBtn_Slide_FileSelAutoStart").Enabled)

                ' Collapsing restores the height and disables the detail controls again.
                toggle.PerformClick()
                Assert.Equal(start.Height, main.Height)
                Assert.False(Ctl(Of ComboBox)(main, "CCmb_Capt_Size").Enabled)
            Finally
                main.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub QualityAndSizeSetFrameRateKeyFramesAndTheTrialLimit()
        Using dlg As New DialogAnswerer
            Dim main = OpenInTrial(dlg)
            Try
                Ctl(Of ComboBox)(main, "CCmb_Capt_Quality").SelectedIndex = 2
                Ctl(Of ComboBox)(main, "CCmb_Capt_Size").SelectedIndex = 0
                ' Both qualities put a key frame every 30 seconds: 150 / 5 = 30 and 450 / 15 = 30.
                Assert.Equal(5, Field(main, "Output_FrameRate"))
                Assert.Equal(150, Field(main, "Output_KeyframeEvery"))
                ' Low quality at the smallest size allows 150 minutes; the trial keeps 2.
                Assert.Equal(2L, Field(main, "Rec_timemax"))
                Assert.Equal("最大録画時間 ２分", Ctl(Of Label)(main, "Lbl_Capt_MaxTime").Text)

                Ctl(Of ComboBox)(main, "CCmb_Capt_Quality").SelectedIndex = 0
                Assert.Equal(15, Field(main, "Output_FrameRate"))
                Assert.Equal(450, Field(main, "Output_KeyframeEvery"))
            Finally
                main.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CloseAsksForConfirmation()
        Using dlg As New DialogAnswerer
            Dim main = OpenInTrial(dlg)
            ' The answer is queued before the click, because the message box opens inside
            ' PerformClick and blocks until it is answered.
            dlg.Click("No")
            Ctl(Of Button)(main, "CBtn_Close").PerformClick()
            Assert.Equal("終了します。よろしいですか？", dlg.Messages.Last())
            ' With No the form stays open.
            Assert.False(main.IsDisposed)
            dlg.Click("Yes")
            Ctl(Of Button)(main, "CBtn_Close").PerformClick()
            ' With Yes the form closes, and closing a form shown without ShowDialog disposes it.
            Assert.True(main.IsDisposed)
        End Using
    End Sub
End Class
