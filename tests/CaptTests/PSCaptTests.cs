// PSCapt: recording the desktop to AVI through the ffmpeg beside the test assembly,
// its states, its error path and MergeAviWaveFile.
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using PharCaptMain;
using Xunit;

public class PSCaptTests : IDisposable
{
    [DllImport("user32")]
    static extern IntPtr GetDesktopWindow();

    /// <summary>
    /// xUnit builds a new instance for each test, so each test gets its own empty folder, made
    /// current by the constructor; the relative names rec.avi, rec.wav and rec.jpg land there.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "pscapt_" + Guid.NewGuid().ToString("N"));
    readonly string oldDir = Environment.CurrentDirectory;
    int top, left, bottom, right, secs;
    long free, size;

    public PSCaptTests()
    {
        Directory.CreateDirectory(dir);
        Environment.CurrentDirectory = dir;
    }

    public void Dispose()
    {
        // Capture is stopped first so a test that failed while recording does not leave it writing
        // into the folder; the old directory is restored before deletion because Windows will not
        // remove a current directory.
        PSCapt.SC_CaptStop();
        Environment.CurrentDirectory = oldDir;
        Directory.Delete(dir, true);
    }

    int Start(bool noMic, int hwnd, string avi = "rec.avi")
    {
        return PSCapt.SC_CaptMain(avi, "rec.wav", "rec.jpg", hwnd, noMic, 10, 300, 4000, 4000,
            ref top, ref left, ref bottom, ref right, new Bitmap(32, 20), true, new Bitmap(13, 24));
    }

    /// <summary>
    /// State codes as the tests expect them: 0 while recording, 20 while paused, 10 after stop
    /// while sound is merged, and 1 once finished.
    /// </summary>
    int Info() { return PSCapt.SC_CaptInfo(ref secs, ref free, ref size); }

    /// <summary>
    /// With -of csv=p=0 ffprobe prints bare values, comma-separated within a stream and one line
    /// per stream, so two streams give two lines; output is read to the end before WaitForExit so a
    /// full pipe cannot block the child.
    /// </summary>
    static string Probe(string file, string entries)
    {
        ProcessStartInfo si = new ProcessStartInfo("ffprobe", "-v error -show_entries " + entries + " -of csv=p=0 \"" + file + "\"");
        si.UseShellExecute = false;
        si.RedirectStandardOutput = true;
        using (Process p = Process.Start(si))
        {
            string s = p.StandardOutput.ReadToEnd().Trim();
            p.WaitForExit();
            return s;
        }
    }

    static void Ffmpeg(string args)
    {
        ProcessStartInfo si = new ProcessStartInfo("ffmpeg", "-v error -y " + args);
        si.UseShellExecute = false;
        using (Process p = Process.Start(si)) p.WaitForExit();
    }

    /// <summary>
    /// Processes window messages while waiting, so the cover form on this thread paints and
    /// repaints after its colour changes; a plain Sleep would leave it unpainted.
    /// </summary>
    static void Pump(int ms)
    {
        Stopwatch sw = Stopwatch.StartNew();
        while (sw.ElapsedMilliseconds < ms) { System.Windows.Forms.Application.DoEvents(); Thread.Sleep(10); }
    }

    /// <summary>The desktop is red for the first half second and blue after: the thumbnail is blue.</summary>
    [Fact]
    public void RecordsDesktopWithoutMicToAviAndThumbnailAfterTheFirstSecond()
    {
        Rectangle screen = System.Windows.Forms.SystemInformation.VirtualScreen;
        using (System.Windows.Forms.Form cover = new System.Windows.Forms.Form())
        {
            cover.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            cover.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            cover.Bounds = screen;
            cover.BackColor = Color.Red;
            cover.Show();
            Pump(500);
            Assert.Equal(0, Start(true, (int)GetDesktopWindow()));
            Assert.Equal(new[] { screen.Top, screen.Left, screen.Bottom, screen.Right }, new[] { top, left, bottom, right });
            while (PSCapt.SC_Capt_Ready_Go() < 1) Thread.Sleep(10);
            PSCapt.SC_Capt_Go();
            Pump(500);
            cover.BackColor = Color.Blue;
            // 0.5 s of red and 1.5 s of blue make about 2 s of video, hence the 1.6 to 2.6 s range
            // checked below.
            Pump(1500);
            Assert.Equal(0, Info());
            PSCapt.SC_CaptStop();
        }
        // Without a microphone the finished state 1 is expected straight after stop, with no
        // merging state between.
        Assert.Equal(1, Info());
        double dur = double.Parse(Probe("rec.avi", "format=duration"), System.Globalization.CultureInfo.InvariantCulture);
        Assert.InRange(dur, 1.6, 2.6);
        Assert.Equal(screen.Width + "," + screen.Height, Probe("rec.avi", "stream=width,height"));
        using (Bitmap jpg = new Bitmap("rec.jpg"))
        {
            // Only the centre pixel is checked, with wide limits, since JPEG compression shifts
            // colours.
            Color c = jpg.GetPixel(jpg.Width / 2, jpg.Height / 2);
            Assert.True(c.B > 200 && c.R < 60, c.ToString());
        }
    }

    [Fact]
    public void StatesRunReadyRecordingPausedMergingFinished()
    {
        Assert.Equal(0, Start(false, (int)GetDesktopWindow()));
        while (PSCapt.SC_Capt_Ready_Go() < 1) Thread.Sleep(10);
        PSCapt.SC_Capt_Go();
        Thread.Sleep(1200);
        Assert.Equal(0, Info());
        PSCapt.SC_CaptPause();
        Assert.Equal(20, Info());
        int paused = secs;
        Thread.Sleep(1500);
        Assert.Equal(20, Info());
        Assert.Equal(paused, secs);
        PSCapt.SC_CaptPause_free();
        Thread.Sleep(1000);
        Assert.Equal(0, Info());
        // 1.2 s before the pause and 1 s after it make about 2.2 s; the 1.5 s paused must not
        // count, so secs is 2 or 3.
        Assert.InRange(secs, 2, 3);
        PSCapt.SC_CaptStop();
        Assert.Equal(10, Info());
        while (Info() == 10) Thread.Sleep(50);
        Assert.Equal(1, Info());
        Assert.False(File.Exists("rec.wav"));
        Assert.Equal("video\naudio", Probe("rec.avi", "stream=codec_type").Replace("\r", ""));
        Assert.InRange(double.Parse(Probe("rec.avi", "format=duration"), System.Globalization.CultureInfo.InvariantCulture), 1.8, 2.8);
    }

    [Fact]
    public void CaptMainRefusesBadWindowAndUnwritableName()
    {
        // The first call passes a handle value the test expects to be refused; any refusal must
        // leave an error message.
        Assert.NotEqual(0, Start(true, 0x7ffffff0));
        Assert.NotEqual("", PSCapt.SC_CaptErrorMes());
        // nodir does not exist in the fresh folder, so the AVI cannot be created, and the message
        // must name the file.
        Assert.NotEqual(0, Start(true, (int)GetDesktopWindow(), Path.Combine("nodir", "rec.avi")));
        Assert.Contains("rec.avi", PSCapt.SC_CaptErrorMes());
    }

    [Fact]
    public void MergeAviWaveFileAddsSoundOrFails()
    {
        // One second of test pattern as MPEG-4 AVI and one second of sine as 8-bit unsigned PCM
        // WAV serve as merge inputs.
        Ffmpeg("-f lavfi -i testsrc=d=1:s=64x48 -c:v mpeg4 in.avi");
        Ffmpeg("-f lavfi -i sine=d=1 -c:a pcm_u8 in.wav");
        Assert.Equal(0, PSCapt.MergeAviWaveFile("in.avi", "in.wav", "out.avi"));
        Assert.Equal("video\naudio", Probe("out.avi", "stream=codec_type").Replace("\r", ""));
        Assert.NotEqual(0, PSCapt.MergeAviWaveFile("in.avi", "none.wav", "out2.avi"));
        Assert.Contains("none.wav", PSCapt.SC_CaptErrorMes());
    }
}
