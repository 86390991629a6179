/*
 * Records from the microphone through PSRecMic's static calls and checks the saved WAV header and
 * length, then calls them out of order and expects failure with an MCI error number leading the
 * text of getErrMessage.
 */
using System;
using System.IO;
using System.Threading;
using PharCaptMain;
using Xunit;

// PSRecMic through the winmm stand-in (stubs/win32).
public class PSRecMicTests
{
    [Fact]
    public void RecordPauseResumeStop_SavesWavOfRecordedLength()
    {
        Assert.True(PSRecMic.micCheckDevice());
        string wav = Path.Combine(Path.GetTempPath(), "psrecmic" + Guid.NewGuid().ToString("N") + ".wav");
        try
        {
            Assert.True(PSRecMic.micRecordStart());
            Thread.Sleep(700);
            Assert.True(PSRecMic.micRecordPause());
            Thread.Sleep(600);          // not recorded
            Assert.True(PSRecMic.micRecordResume());
            Thread.Sleep(500);
            Assert.True(PSRecMic.micRecordStop(wav));
            byte[] b = File.ReadAllBytes(wav);
            // SET format: PCM, 1 channel, 44100 Hz, 8 bits.
            Assert.Equal(1, BitConverter.ToInt16(b, 20));
            Assert.Equal(1, BitConverter.ToInt16(b, 22));
            Assert.Equal(44100, BitConverter.ToInt32(b, 24));
            Assert.Equal(8, BitConverter.ToInt16(b, 34));
            double seconds = BitConverter.ToInt32(b, 40) / 44100.0;
            // 700 ms plus 500 ms recorded gives about 1.2 s, 52920 one-byte samples; counting the
            // 600 ms pause would give about 1.8 s and fail.
            Assert.InRange(seconds, 1.15, 1.5);
            // The file must be exactly the 44-byte header plus the data size stored at offset 40.
            Assert.Equal(44 + BitConverter.ToInt32(b, 40), b.Length);
        }
        finally
        {
            File.Delete(wav);
        }
    }

    [Fact]
    public void WrongOrder_FailsWithMciError()
    {
        // Pause with nothing open: the device is unknown.
        Assert.False(PSRecMic.micRecordPause());
        Assert.StartsWith("263:", PSRecMic.getErrMessage());
        Assert.True(PSRecMic.micRecordStart());
        // A second start reuses the alias and fails; the first recording goes on and is saved.
        Assert.False(PSRecMic.micRecordStart());
        Assert.StartsWith("289:", PSRecMic.getErrMessage());
        // Beyond the number, the message must carry some text.
        Assert.True(PSRecMic.getErrMessage().Length > 5);
        string wav = Path.Combine(Path.GetTempPath(), "psrecmic" + Guid.NewGuid().ToString("N") + ".wav");
        Assert.True(PSRecMic.micRecordStop(wav));
        File.Delete(wav);
        // A second stop fails with the same code as the pause made before anything was opened.
        Assert.False(PSRecMic.micRecordStop(Path.Combine(Path.GetTempPath(), "never.wav")));
        Assert.StartsWith("263:", PSRecMic.getErrMessage());
    }
}
