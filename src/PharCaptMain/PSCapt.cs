/*
 * Records a screen rectangle to an MPEG-4 AVI by piping raw BGR frames into an ffmpeg process, and
 * merges microphone sound in afterwards when it is used. SC_CaptMain checks the window, sizes the
 * frame, creates the output file, starts ffmpeg, and starts a background capture thread that waits
 * on goEvent. SC_Capt_Go starts the microphone and recWatch and then releases that thread. Pause
 * and resume only stop and restart recWatch, because CaptLoop writes just enough frames to match
 * recWatch's elapsed time. SC_CaptStop ends the thread and the encoder and saves the WAVE, then
 * MergeCapture muxes the sound in on another thread while SC_CaptInfo reports the shared
 * captState.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;   // Dllから関数を利用
using System.Text;
using System.Threading;

namespace PharCaptMain
{
    /// <summary>
    /// ウインドウ(又はデスクトップ)を録画してAVIを作成する。
    /// 画面はGraphics.CopyFromScreenで取り込み、プログラムと同じフォルダのffmpegでAVIに符号化する。
    /// マイク音声はPSRecMicでWAVEに録音し、停止後にAVIへ結合する。
    /// </summary>
    public static class PSCapt
    {
        // SC_CaptInfoの戻り値
        private const int CAPT_REC = 0;         // 録画中
        private const int CAPT_END = 1;         // 終了
        private const int CAPT_DISKFULL = 2;    // ディスク容量不足(WAVEは結合せずに残す)
        private const int CAPT_MERGE = 10;      // 音声結合中
        private const int CAPT_PAUSE = 20;      // 一時停止中
        /// <summary>
        /// Any negative state counts as an error, because SC_Capt_Ready_Go, SC_CaptStop and
        /// CaptLoop all test captState &lt; 0 rather than this value.
        /// </summary>
        private const int CAPT_ERROR = -1;      // エラー
        /// <summary>
        /// Recording stops with state 2 once the free space of the AVI's drive falls below this.
        /// </summary>
        private const long DISK_MIN_FREE = 20L * 1024 * 1024;
        /// <summary>
        /// Bounding box for the JPEG thumbnail; SaveThumbnail shrinks the frame to fit inside it,
        /// keeping the aspect ratio, and never enlarges it.
        /// </summary>
        private const int THUMB_X = 320;
        private const int THUMB_Y = 240;

        [StructLayout(LayoutKind.Sequential)]
        private struct RECT { public int left, top, right, bottom; }
        [StructLayout(LayoutKind.Sequential)]
        private struct POINT { public int x, y; }

        [DllImport("user32")]
        private static extern int GetWindowRect(IntPtr hWnd, out RECT lpRect);
        [DllImport("user32")]
        private static extern int GetCursorPos(out POINT lpPoint);

        /// <summary>
        /// Written by the caller's thread, the capture thread and the merge thread, hence volatile;
        /// it starts at 1, so SC_CaptInfo reports finished before any recording has begun.
        /// </summary>
        static volatile int captState = CAPT_END;
        static string errMessage = "";
        static string aviPath, wavPath, jpgPath;
        static bool noMic, micStarted, mouseMode;
        static Rectangle captRect;
        static Size frameSize;
        static int frameRate;
        static Image watermark, mouseImage;
        static Process encoder;
        static Thread captThread;
        /// <summary>
        /// Set only by SC_CaptStop; CaptLoop tests it once per pass.
        /// </summary>
        static volatile bool stopReq;
        /// <summary>
        /// Holds CaptLoop back before its first frame until SC_Capt_Go or SC_CaptStop sets it;
        /// SC_CaptMain resets it for each recording.
        /// </summary>
        static readonly ManualResetEvent goEvent = new ManualResetEvent(false);
        /// <summary>
        /// CaptLoop derives both the number of frames due and its sleep time from this clock.
        /// </summary>
        static readonly Stopwatch recWatch = new Stopwatch();   // 録画時間(一時停止中は止まる)

        /// <summary>
        /// Prepares a recording of window hwnd into aviFileName (bare names resolve against the
        /// current directory). Fills the capture rectangle in screen coordinates and returns 0,
        /// or 1 with the reason in SC_CaptErrorMes.
        /// </summary>
        public static int SC_CaptMain(string aviFileName, string wavFileName, string jpgFileName, int hwnd, bool execRecFlg,
            int frameRate, int keyframeEvery, int maxX, int maxY, ref int top, ref int left, ref int bottom, ref int right,
            Image watermark, bool mouseMode, Image mouseImage)
        {
            RECT rc;

            errMessage = "";
            aviPath = Path.GetFullPath(aviFileName);
            wavPath = Path.GetFullPath(wavFileName);
            jpgPath = Path.GetFullPath(jpgFileName);
            // A true execRecFlg means recording without the microphone.
            noMic = execRecFlg;
            micStarted = false;
            // A rate of 0 or below becomes 1, which also keeps CaptLoop's divisions by frameRate
            // away from zero.
            PSCapt.frameRate = Math.Max(1, frameRate);
            PSCapt.mouseMode = mouseMode;
            // 画面表示中の画像と別スレッドで同時に使わないよう複製する
            PSCapt.watermark = watermark == null ? null : new Bitmap(watermark);
            PSCapt.mouseImage = mouseImage == null ? null : new Bitmap(mouseImage);

            // 録画範囲(画面外の部分は除く)
            if (GetWindowRect((IntPtr)hwnd, out rc) == 0)
            {
                return CaptError("録画するウインドウが見つかりません。");
            }
            // The intersection with the virtual screen (all monitors) keeps CopyFromScreen inside
            // the desktop; e.g. a window at left -100 with width 800, on a desktop starting at 0,
            // gives a rectangle 700 wide starting at 0.
            captRect = Rectangle.Intersect(Rectangle.FromLTRB(rc.left, rc.top, rc.right, rc.bottom),
                                           System.Windows.Forms.SystemInformation.VirtualScreen);
            // A window lying wholly off the desktop gives an empty intersection and ends here.
            if (captRect.Width < 2 || captRect.Height < 2)
            {
                return CaptError("録画するウインドウが画面上にありません。");
            }
            top = captRect.Top;
            left = captRect.Left;
            bottom = captRect.Bottom;
            right = captRect.Right;

            // maxX x maxYに収まるよう縮小(拡大はしない)。符号化の為に偶数に揃える
            double scale = Math.Min(1.0, Math.Min((double)maxX / captRect.Width, (double)maxY / captRect.Height));
            // & ~1 clears the lowest bit, rounding down to an even size; e.g. 1001x601 with large
            // limits stays at scale 1 and becomes 1000x600, while 1000x600 with maxX 640 and maxY
            // 480 gets scale 0.64 and becomes 640x384.
            frameSize = new Size(Math.Max(2, (int)(captRect.Width * scale) & ~1), Math.Max(2, (int)(captRect.Height * scale) & ~1));

            try
            {
                // Creates or truncates the AVI now, so an unwritable path fails before any process
                // starts; ffmpeg's -y later overwrites this empty file.
                using (new FileStream(aviPath, FileMode.Create)) { }
            }
            catch (Exception ex)
            {
                return CaptError("録画(AVI)ファイルが作成できません。\r\n" + aviPath + "\r\n" + ex.Message);
            }

            try
            {
                // A trial grab proves that screen capture and the sizes work before the encoder or
                // the thread is started.
                GrabFrame().Dispose();
            }
            catch (Exception ex)
            {
                return CaptError("画面の取り込みが出来ません。\r\n" + ex.Message);
            }

            try
            {
                // ffmpeg reads headerless bgr24 frames of exactly frameSize from standard input at
                // frameRate, with a keyframe every keyframeEvery frames (at least 1). The size and
                // pixel order must match what FrameBytes writes, or ffmpeg misplaces the frame
                // boundaries.
                encoder = StartFfmpeg("-y -loglevel error -f rawvideo -pix_fmt bgr24 -s " + frameSize.Width + "x" + frameSize.Height +
                                      " -r " + PSCapt.frameRate + " -i - -c:v mpeg4 -q:v 4 -g " + Math.Max(1, keyframeEvery) +
                                      " -pix_fmt yuv420p -flush_packets 1 \"" + aviPath + "\"", true);
            }
            catch (Exception ex)
            {
                return CaptError("FFMPEG.exe が起動できません。\r\n" + ex.Message);
            }

            // These are cleared before the thread starts, so an earlier recording's stop request,
            // released event or elapsed time does not carry into this one.
            stopReq = false;
            goEvent.Reset();
            recWatch.Reset();
            // The state must be 0 before the thread starts, because CaptLoop's loop test and
            // SC_Capt_Go both refuse an error state.
            captState = CAPT_REC;
            captThread = new Thread(CaptLoop);
            captThread.IsBackground = true;
            captThread.Start();
            return 0;
        }

        public static string SC_CaptErrorMes()
        {
            return errMessage;
        }

        /// <summary>
        /// 1 once the capture thread is running (also after it failed: SC_CaptInfo then tells the error).
        /// </summary>
        public static int SC_Capt_Ready_Go()
        {
            // A thread that died with an error still counts as ready, so the caller moves on and
            // finds the negative state in SC_CaptInfo instead of waiting forever.
            return (captThread != null && (captThread.IsAlive || captState < 0)) ? 1 : 0;
        }

        /// <summary>
        /// Starts the frames, and the microphone unless recording without it.
        /// </summary>
        public static void SC_Capt_Go()
        {
            // Does nothing unless SC_CaptMain succeeded and the state is still 0.
            if (captThread == null || captState != CAPT_REC)
            {
                return;
            }
            if (!noMic)
            {
                if (!PSRecMic.micRecordStart())
                {
                    // A microphone failure sets the error state but leaves goEvent unset; CaptLoop
                    // stays blocked until SC_CaptStop sets the event, then leaves at once because
                    // stopReq is set.
                    CaptError("録音(マイク)が開始できません。\r\n" + PSRecMic.getErrMessage());
                    return;
                }
                micStarted = true;
            }
            // The clock starts before the event is set, so CaptLoop's first pass sees it running
            // and owes one frame (due = 0 * rate / 1000 + 1).
            recWatch.Start();
            goEvent.Set();
        }

        public static void SC_CaptPause()
        {
            // Before SC_Capt_Go, recWatch is not running, so a pause at that point does nothing.
            if (captState != CAPT_REC || !recWatch.IsRunning)
            {
                return;
            }
            // With the clock stopped, due stops growing and no frames are written, so the paused
            // span leaves nothing in the video.
            recWatch.Stop();
            if (micStarted)
            {
                PSRecMic.micRecordPause();
            }
            // CaptLoop keeps cycling while paused, since 20 passes its loop test; only the stopped
            // recWatch holds the frames back.
            captState = CAPT_PAUSE;
        }

        public static void SC_CaptPause_free()
        {
            if (captState != CAPT_PAUSE)
            {
                return;
            }
            if (micStarted)
            {
                PSRecMic.micRecordResume();
            }
            captState = CAPT_REC;
            recWatch.Start();
        }

        /// <summary>
        /// Returns the state (0 recording, 20 paused, 2 disk space short, 10 merging audio,
        /// negative on error, 1 finished) with the recorded seconds, the free bytes of the AVI's
        /// drive and the AVI's size in bytes.
        /// </summary>
        public static int SC_CaptInfo(ref int seconds, ref long diskFree, ref long aviSize)
        {
            // Whole seconds, truncated: 2999 ms reports 2.
            seconds = (int)(recWatch.ElapsedMilliseconds / 1000);
            if (aviPath != null)
            {
                // If reading the drive or the file fails, diskFree and aviSize keep the values the
                // caller passed in.
                try
                {
                    diskFree = FreeSpace(aviPath);
                    FileInfo fi = new FileInfo(aviPath);
                    aviSize = fi.Exists ? fi.Length : 0;
                }
                catch
                {
                }
            }
            return captState;
        }

        /// <summary>
        /// Ends the frames and the microphone (saving the WAVE), then merges the WAVE into the
        /// AVI in the background (state 10). Without room for the merge the WAVE is left (state 2).
        /// </summary>
        public static void SC_CaptStop()
        {
            if (captThread == null)
            {
                return;
            }
            // Setting stopReq and goEvent lets the thread leave even if SC_Capt_Go never ran. Join
            // waits for the last pipe write to finish before ffmpeg's input is closed.
            stopReq = true;
            goEvent.Set();
            captThread.Join();
            captThread = null;
            recWatch.Stop();
            // The WAVE is saved only if the microphone really started; otherwise this counts as
            // saved.
            bool micSaved = !micStarted || PSRecMic.micRecordStop(wavPath);

            // A failure from ffmpeg is recorded only when no error is set yet, so the first
            // message is the one kept.
            string ffErr = FinishFfmpeg(encoder);
            encoder = null;
            if (captState >= 0 && ffErr != null)
            {
                CaptError("録画(AVI)ファイルの作成に失敗しました。\r\n" + ffErr);
            }
            // After any error no merge is tried, and a WAVE that was saved stays on disk.
            if (captState < 0)
            {
                return;
            }
            // A recording without sound is finished here with state 1.
            if (!micStarted)
            {
                captState = CAPT_END;
                return;
            }
            if (!micSaved)
            {
                CaptError("音声(WAVE)ファイルが保存できません。\r\n" + PSRecMic.getErrMessage());
                return;
            }
            // 結合には録画ファイル＋音声ファイル分の空きスペースが必要
            if (FreeSpace(aviPath) < new FileInfo(aviPath).Length + new FileInfo(wavPath).Length + DISK_MIN_FREE)
            {
                // e.g. a 300 MB AVI and a 50 MB WAVE need 370 MB free, counting the 20 MiB margin;
                // short of that, both files stay as they are.
                captState = CAPT_DISKFULL;
                return;
            }
            // State 10 is set before the merge thread starts, so a poll right after this call
            // cannot see an older state.
            captState = CAPT_MERGE;
            Thread merge = new Thread(MergeCapture);
            merge.IsBackground = true;
            merge.Start();
        }

        /// <summary>
        /// Writes aviFileName's video with wavFileName's sound to outAviFileName with the ffmpeg
        /// beside the program. Returns 0 on success, else ffmpeg's exit code (or -1) with the
        /// reason in SC_CaptErrorMes.
        /// </summary>
        public static int MergeAviWaveFile(string aviFileName, string wavFileName, string outAviFileName)
        {
            Process ff;
            try
            {
                // Both streams are copied without re-encoding; the -map options take video only
                // from the first input and audio only from the second.
                ff = StartFfmpeg("-y -loglevel error -i \"" + aviFileName + "\" -i \"" + wavFileName +
                                 "\" -map 0:v -map 1:a -c:v copy -c:a copy \"" + outAviFileName + "\"", false);
            }
            catch (Exception ex)
            {
                errMessage = "FFMPEG.exe が起動できません。\r\n" + ex.Message;
                return -1;
            }
            string ffErr = FinishFfmpeg(ff);
            if (ffErr != null)
            {
                errMessage = "音声ファイル結合処理に失敗しました。\r\n" + ffErr;
                // ffmpeg has already exited, so ExitCode can be read, and here it is nonzero.
                return ff.ExitCode;
            }
            return 0;
        }

        // 録画したAVIを作業名に変えて音声と結合し、成功したら作業ファイルとWAVEを消す
        private static void MergeCapture()
        {
            // The work file sits in the AVI's folder (rec/a.avi becomes rec/PSAviWork_a.avi), so
            // File.Move is a rename on the same drive.
            string workPath = Path.Combine(Path.GetDirectoryName(aviPath), "PSAviWork_" + Path.GetFileName(aviPath));
            try
            {
                // A work file left over from an earlier run is removed first, because File.Move
                // fails when the target exists.
                File.Delete(workPath);
                File.Move(aviPath, workPath);
                // The merged result is written under the original AVI name.
                if (MergeAviWaveFile(workPath, wavPath, aviPath) == 0)
                {
                    File.Delete(workPath);
                    File.Delete(wavPath);
                    captState = CAPT_END;
                }
                else
                {
                    // On failure the partial output is deleted and the video-only recording gets
                    // its name back; the WAVE is kept.
                    File.Delete(aviPath);
                    File.Move(workPath, aviPath);
                    captState = CAPT_ERROR;
                }
            }
            catch (Exception ex)
            {
                // Files are left as they stood at the step that threw, and the state becomes -1.
                CaptError("録画(AVI)ファイルに音声(WAVE)を結合出来ません。\r\n" + ex.Message);
            }
        }

        // 録画スレッド：録画時間に合う枚数になるまでフレームを書く(取り込みが遅い時は同じ画像を繰り返す)
        private static void CaptLoop()
        {
            Bitmap frame = null;
            // One frame's bytes, reused for every write: width x height x 3, e.g. 640x384 gives
            // 737280.
            byte[] buf = new byte[frameSize.Width * frameSize.Height * 3];
            Stream pipe = encoder.StandardInput.BaseStream;
            long written = 0;
            long lastDiskCheck = 0;
            bool thumbDone = false;
            try
            {
                goEvent.WaitOne();
                // The loop ends on a stop request, on any error (including one set by another
                // thread), or once the disk check has set state 2.
                while (!stopReq && captState >= 0 && captState != CAPT_DISKFULL)
                {
                    if (recWatch.IsRunning)
                    {
                        // Frames owed by now, counting the frame at time zero: at 10 fps and 2350
                        // ms, due = 23500 / 1000 + 1 = 24 by integer division.
                        long due = recWatch.ElapsedMilliseconds * frameRate / 1000 + 1;
                        if (written < due)
                        {
                            if (frame != null)
                            {
                                frame.Dispose();
                            }
                            frame = GrabFrame();
                            // The thumbnail is a frame after the first second, once a window-mode
                            // show has repainted over where the window selector was.
                            if (!thumbDone && recWatch.ElapsedMilliseconds >= 1000)
                            {
                                SaveThumbnail(frame);
                                thumbDone = true;
                            }
                            FrameBytes(frame, buf);
                            // When capture falls behind, the same image is written several times
                            // to catch up, keeping the video length equal to the recorded time;
                            // e.g. with 20 written and 24 due, four copies are written.
                            for (; written < due; written++)
                            {
                                pipe.Write(buf, 0, buf.Length);
                            }
                        }
                        // Free space is checked about once per second of recorded time, not on
                        // every frame.
                        if (recWatch.ElapsedMilliseconds - lastDiskCheck >= 1000)
                        {
                            lastDiskCheck = recWatch.ElapsedMilliseconds;
                            if (FreeSpace(aviPath) < DISK_MIN_FREE)
                            {
                                // Stopping the clock freezes the reported seconds, and the loop
                                // ends on its next test because the state is 2.
                                recWatch.Stop();
                                captState = CAPT_DISKFULL;
                            }
                        }
                    }
                    // Sleeps until the next frame is due: at 10 fps, with 24 written and 2350 ms
                    // elapsed, 1000 * 24 / 10 - 2350 = 50 ms. The sleep is never less than 1 ms,
                    // also while paused or behind.
                    Thread.Sleep(Math.Max(1, (int)(1000 * written / frameRate - recWatch.ElapsedMilliseconds)));
                }
                if (!thumbDone && frame != null)
                {
                    SaveThumbnail(frame);       // a recording shorter than a second
                }
            }
            catch (Exception ex)
            {
                // Any exception, for example a failed pipe write after ffmpeg has quit, stops the
                // clock and sets state -1, which ends the loop and makes SC_CaptStop skip the
                // merge.
                recWatch.Stop();
                CaptError("録画中にエラーが発生しました。\r\n" + ex.Message);
            }
            finally
            {
                if (frame != null)
                {
                    frame.Dispose();
                }
            }
        }

        // 録画範囲を取り込み、マウス画像を重ねて出力サイズに縮小し、透かし画像を描く
        private static Bitmap GrabFrame()
        {
            // The caller owns the returned bitmap and must dispose of it.
            Bitmap frame = new Bitmap(frameSize.Width, frameSize.Height, PixelFormat.Format24bppRgb);
            using (Bitmap shot = new Bitmap(captRect.Width, captRect.Height, PixelFormat.Format24bppRgb))
            {
                using (Graphics g = Graphics.FromImage(shot))
                {
                    g.CopyFromScreen(captRect.Left, captRect.Top, 0, 0, captRect.Size);
                    POINT pt;
                    if (mouseMode && mouseImage != null && GetCursorPos(out pt) != 0)
                    {
                        // The cursor image's top-left corner goes at the cursor position,
                        // converted to capture coordinates; it is drawn before scaling, so it
                        // shrinks with the frame.
                        g.DrawImage(mouseImage, pt.x - captRect.Left, pt.y - captRect.Top, mouseImage.Width, mouseImage.Height);
                    }
                }
                using (Graphics g = Graphics.FromImage(frame))
                {
                    g.DrawImage(shot, 0, 0, frameSize.Width, frameSize.Height);
                    if (watermark != null)
                    {
                        // The watermark is drawn after scaling, at its own size in the top-left
                        // corner, so it is never shrunk.
                        g.DrawImage(watermark, 0, 0, watermark.Width, watermark.Height);
                    }
                }
            }
            return frame;
        }

        // 24bitのビットマップ(BGR順)を行の詰め物なしでbufへ
        private static void FrameBytes(Bitmap frame, byte[] buf)
        {
            // GDI+ pads each row to a multiple of 4 bytes, so Stride can exceed width * 3; e.g.
            // width 638 has 1914 bytes of pixels in a 1916-byte stride, which is why rows are
            // copied one at a time.
            int rowLen = frameSize.Width * 3;
            BitmapData bd = frame.LockBits(new Rectangle(Point.Empty, frameSize), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            try
            {
                for (int y = 0; y < frameSize.Height; y++)
                {
                    Marshal.Copy(new IntPtr(bd.Scan0.ToInt64() + (long)y * bd.Stride), buf, y * rowLen, rowLen);
                }
            }
            finally
            {
                frame.UnlockBits(bd);
            }
        }

        // サムネイル(JPG)：録画の最初の画像を縮小して保存
        private static void SaveThumbnail(Bitmap frame)
        {
            // e.g. a 640x384 frame gives min(0.5, 0.625) = 0.5 and a 320x192 thumbnail.
            double scale = Math.Min(1.0, Math.Min((double)THUMB_X / frame.Width, (double)THUMB_Y / frame.Height));
            using (Bitmap thumb = new Bitmap(frame, Math.Max(1, (int)(frame.Width * scale)), Math.Max(1, (int)(frame.Height * scale))))
            {
                // Overwrites any existing file; when called from CaptLoop, a save failure ends the
                // recording with an error.
                thumb.Save(jpgPath, ImageFormat.Jpeg);
            }
        }

        // プログラムと同じフォルダのffmpeg(ffmpeg.exeの代わり)を起動する
        private static Process StartFfmpeg(string args, bool withInput)
        {
            Process ff = new Process();
            ff.StartInfo.FileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ffmpeg");
            ff.StartInfo.Arguments = args;
            ff.StartInfo.UseShellExecute = false;
            ff.StartInfo.CreateNoWindow = true;
            ff.StartInfo.RedirectStandardInput = withInput;
            ff.StartInfo.RedirectStandardError = true;
            StringBuilder err = new StringBuilder();
            // Standard error is collected asynchronously, so ffmpeg cannot stall on a full error
            // pipe; the lock is needed because the handler runs on another thread.
            ff.ErrorDataReceived += (s, e) => { if (e.Data != null) lock (err) err.AppendLine(e.Data); };
            ff.Start();
            ff.BeginErrorReadLine();
            // The encoder and the merge each start ffmpeg from different threads, so the shared
            // map is locked.
            lock (ffErrors)
            {
                ffErrors[ff] = err;
            }
            return ff;
        }

        /// <summary>
        /// Maps each running ffmpeg to its collected error text until FinishFfmpeg removes the
        /// entry.
        /// </summary>
        static readonly Dictionary<Process, StringBuilder> ffErrors =
            new Dictionary<Process, StringBuilder>();

        // 入力を閉じて終了を待つ。成功ならnull、失敗ならffmpegのエラー出力
        private static string FinishFfmpeg(Process ff)
        {
            // Only the encoder has redirected input, and closing it is ffmpeg's end of stream; a
            // failure to close (ffmpeg already gone) is ignored, so the exit code still decides
            // the result.
            if (ff.StartInfo.RedirectStandardInput)
            {
                try
                {
                    ff.StandardInput.Close();
                }
                catch
                {
                }
            }
            // The parameterless WaitForExit also waits for the asynchronous error reading to end,
            // so err is complete when read below.
            ff.WaitForExit();
            StringBuilder err;
            lock (ffErrors)
            {
                err = ffErrors[ff];
                ffErrors.Remove(ff);
            }
            if (ff.ExitCode == 0)
            {
                return null;
            }
            lock (err)
            {
                // e.g. exit code 1 gives a message starting "ffmpeg(1) " followed by the trimmed
                // error text.
                return "ffmpeg(" + ff.ExitCode + ") " + err.ToString().Trim();
            }
        }

        private static long FreeSpace(string path)
        {
            // Mono picks the mount that holds the full path; .NET takes its root itself.
            return new DriveInfo(Path.GetFullPath(path)).AvailableFreeSpace;
        }

        /// <summary>
        /// Returns 1 so that SC_CaptMain can return the call directly; the message replaces any
        /// earlier one.
        /// </summary>
        private static int CaptError(string mes)
        {
            errMessage = mes;
            captState = CAPT_ERROR;
            return 1;
        }
    }
}
