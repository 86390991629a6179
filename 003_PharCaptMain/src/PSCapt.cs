// SKELETON (to be replaced): signatures PHARDISPMAIN calls.
using System;
using System.Drawing;

namespace PharCaptMain
{
    public static class PSCapt
    {
        public static int SC_CaptMain(string aviFileName, string wavFileName, string jpgFileName, int hwnd, bool execRecFlg,
            int frameRate, int keyframeEvery, int maxX, int maxY, ref int top, ref int left, ref int bottom, ref int right,
            Image watermark, bool mouseMode, Image mouseImage) { throw new NotImplementedException(); }
        public static string SC_CaptErrorMes() { throw new NotImplementedException(); }
        public static int SC_Capt_Ready_Go() { throw new NotImplementedException(); }
        public static void SC_Capt_Go() { throw new NotImplementedException(); }
        public static void SC_CaptPause() { throw new NotImplementedException(); }
        public static void SC_CaptPause_free() { throw new NotImplementedException(); }
        public static int SC_CaptInfo(ref int seconds, ref long diskFree, ref long aviSize) { throw new NotImplementedException(); }
        public static void SC_CaptStop() { throw new NotImplementedException(); }
        public static int MergeAviWaveFile(string aviFileName, string wavFileName, string outAviFileName) { throw new NotImplementedException(); }
    }
}
