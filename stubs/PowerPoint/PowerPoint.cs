// SKELETON (to be replaced): stand-in for PowerPoint's interop types.
using System;
using System.Runtime.InteropServices;
using Microsoft.Office.Core;

namespace Microsoft.Office.Core
{
    public enum MsoTriState { msoTrue = -1, msoFalse = 0 }
}

namespace Microsoft.Office.Interop.PowerPoint
{
    public enum PpWindowState { ppWindowNormal = 1, ppWindowMinimized = 2, ppWindowMaximized = 3 }
    public enum PpSlideShowType { ppShowTypeSpeaker = 1, ppShowTypeWindow = 2, ppShowTypeKiosk = 3 }
    public enum PpSlideShowAdvanceMode { ppSlideShowManualAdvance = 1, ppSlideShowUseSlideTimings = 2, ppSlideShowRehearseNewTimings = 3 }
    public enum PpSlideShowState { ppSlideShowRunning = 1, ppSlideShowPaused = 2, ppSlideShowBlackScreen = 3, ppSlideShowWhiteScreen = 4, ppSlideShowDone = 5 }

    public interface Application
    {
        Presentations Presentations { get; }
        MsoTriState Visible { get; set; }
        PpWindowState WindowState { get; set; }
        SlideShowWindows SlideShowWindows { get; }
        int HWND { get; }
        string Version { get; }
        void Quit();
    }

    [ProgId("PowerPoint.Application")]
    public class ApplicationClass : Application
    {
        public Presentations Presentations { get { throw new NotImplementedException(); } }
        public MsoTriState Visible { get; set; }
        public PpWindowState WindowState { get; set; }
        public SlideShowWindows SlideShowWindows { get { throw new NotImplementedException(); } }
        public int HWND { get { throw new NotImplementedException(); } }
        public string Version { get { return "16.0"; } }
        public void Quit() { }
    }

    public class Presentations
    {
        public Presentation Open(string FileName, MsoTriState ReadOnly, MsoTriState Untitled, MsoTriState WithWindow) { throw new NotImplementedException(); }
    }

    public interface Presentation
    {
        SlideShowSettings SlideShowSettings { get; }
        void Close();
    }

    public class PresentationClass : Presentation
    {
        public SlideShowSettings SlideShowSettings { get { throw new NotImplementedException(); } }
        public void Close() { }
    }

    public class SlideShowSettings
    {
        public PpSlideShowType ShowType { get; set; }
        public MsoTriState LoopUntilStopped { get; set; }
        public PpSlideShowAdvanceMode AdvanceMode { get; set; }
        public SlideShowWindow Run() { throw new NotImplementedException(); }
    }

    public class SlideShowWindows
    {
        public SlideShowWindow this[int index] { get { throw new NotImplementedException(); } }
    }

    public class SlideShowWindow
    {
        public SlideShowView View { get { throw new NotImplementedException(); } }
    }

    public class SlideShowView
    {
        public Slide Slide { get { throw new NotImplementedException(); } }
        public PpSlideShowState State { get { throw new NotImplementedException(); } }
        public void Next() { }
        public void Previous() { }
    }

    public class Slide
    {
        public Application Application { get { throw new NotImplementedException(); } }
    }
}
