/*
 * Records microphone audio by sending MCI string commands to winmm.dll, with every command
 * addressing the one fixed alias WAVEFILE. A recording runs as start (open, set format, record),
 * optional pause and resume, then stop (stop, save, close). micCheckDevice runs the same
 * open-to-close sequence without saving, to see whether a device accepts it. Every command goes
 * through sendCommand, which turns a nonzero MCI code into a numbered message in the static
 * errMessage that getErrMessage returns.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;   // Dllから関数を利用

namespace PharCaptMain
{
    public static class PSRecMic
    {
        private const int ERRMES_LEN = 128;
        private const string MCICMD_OPEN = "OPEN NEW TYPE WAVEAUDIO ALIAS WAVEFILE";
        /// <summary>
        /// 8-bit mono at 44100 samples per second, so bytes per second is 44100 × 1 channel × 1
        /// byte = 44100. Positions and lengths are in milliseconds.
        /// </summary>
        private const string MCICMD_SET = "SET WAVEFILE TIME FORMAT MS BITSPERSAMPLE 8 CHANNELS 1 SAMPLESPERSEC 44100 BYTESPERSEC 44100";

        private const string MCICMD_RECORD = "RECORD WAVEFILE";
        private const string MCICMD_STOP   = "STOP WAVEFILE";
        /// <summary>
        /// The trailing space separates the file name appended in micRecordStop, which quotes it so
        /// a path with spaces stays one argument.
        /// </summary>
        private const string MCICMD_SAVE = "SAVE WAVEFILE ";
        private const string MCICMD_CLOSE  = "CLOSE WAVEFILE";
        private const string MCICMD_PAUSE = "PAUSE WAVEFILE";
        private const string MCICMD_RESUME = "RESUME WAVEFILE";
        /// <summary>
        /// Keeps only the latest failure; successful commands never clear it, so it can describe an
        /// earlier call.
        /// </summary>
        static string errMessage = "";

        // WaveInを使用して、録音する
        // winmm.dllをつかい録音をする。WIN16時代からあるAPIをDLLImportで呼び出して使用する。

        //////////////////////////////////////////////////////////////////////////////
        // winmm.dllにアクセスする為の外部関数宣言
        //  int mciSendString(string lpszCommand, string lpszReturnString, int iLen, int hWnd)
        //////////////////////////////////////////////////////////////////////////////
        [DllImport("winmm.dll", EntryPoint = "mciSendString")]
        private static extern int mciSendString(string command, StringBuilder buffer, int bufferSize, IntPtr hwndCallback);

        [DllImport("winmm.dll", EntryPoint = "mciGetErrorString")]
        private static extern int mciGetErrorString(int fdwError, StringBuilder lpszErrorText, int cchErrorText);


        /// <summary>
        /// On true the alias is left open and recording; micRecordStop must follow to save and
        /// release it.
        /// </summary>
        public static bool micRecordStart()
        {
            // WaveIn録音デバイスをオープンする
            if (!sendCommand(MCICMD_OPEN))
            {
                // A failed open leaves no alias of its own, and the alias may be a recording
                // still running, so nothing is closed here.
                return false;
            }
            // フォーマットの変更
            if (!sendCommand(MCICMD_SET))
            {  
                // The device is closed after any later failed step so a later start is not
                // blocked by a half-opened alias.
                sendCommand(MCICMD_CLOSE);
                return false;
            }

            if (!sendCommand(MCICMD_RECORD))
            { 
                sendCommand(MCICMD_CLOSE);
                return false;
            }
            return true;
        }
        /// <summary>
        /// 録音の一時停止
        /// </summary>
        /// <returns></returns>
        public static bool micRecordPause()
        {
            // A failed pause does not close the device, so micRecordStop can still end the
            // session.
            if (!sendCommand(MCICMD_PAUSE))
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// 録音の再開
        /// </summary>
        /// <returns></returns>
        public static bool micRecordResume()
        {
            if (!sendCommand(MCICMD_RESUME))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// If a cleanup close after a failed step also fails, its message replaces the one stored
        /// for that step.
        /// </summary>
        public static bool micRecordStop(string filename)
        {
            // 録音を停止する
            if (!sendCommand(MCICMD_STOP))
            {
                sendCommand(MCICMD_CLOSE);
                return false;
            }
            // ファイル保存
            if (!sendCommand(MCICMD_SAVE + "\"" + filename + "\""))
            {
                sendCommand(MCICMD_CLOSE);
                return false;
            }
            // 録音デバイスをクローズする
            if (!sendCommand(MCICMD_CLOSE))
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// The recording is stopped at once and closed without saving, so true only means every
        /// command succeeded.
        /// </summary>
        public static bool micCheckDevice()
        {
            // WaveIn録音デバイスをオープンする
            if (!sendCommand(MCICMD_OPEN))
            {
                return false;
            }
            // フォーマットの変更
            if (!sendCommand(MCICMD_SET))
            {
                sendCommand(MCICMD_CLOSE);
                return false;
            }

            if (!sendCommand(MCICMD_RECORD))
            {
                sendCommand(MCICMD_CLOSE);
                return false;
            }
            if (!sendCommand(MCICMD_STOP))
            {
                sendCommand(MCICMD_CLOSE);
                return false;
            }

            // 録音デバイスをクローズする
            if (!sendCommand(MCICMD_CLOSE))
            {
                return false;
            }

            return true;
        }
        private static bool sendCommand(string command)
        {
            int ret;
            // No return buffer (null, size 0) and no callback window, so only the returned code is
            // checked; zero means success.
            ret = mciSendString(command, null, 0, IntPtr.Zero);
            if (ret != 0)
            {
                setErrMessage(ret);
                return false;
            }
            return true;
        }
        // エラーの場合エラーメッセージを作成する。
        private static void setErrMessage(int errNum)
        {
            // The same 128 is passed as the buffer length, limiting how much text the API writes.
            // A result looks like "<code>:<text>".
            StringBuilder sb = new StringBuilder(ERRMES_LEN);
            mciGetErrorString(errNum, sb, ERRMES_LEN);
            errMessage = errNum + ":" + sb.ToString();
        }
        public static string getErrMessage()
        {
            return errMessage;
        }
    }
}
