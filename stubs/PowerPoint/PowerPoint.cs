// Stand-in for PowerPoint (a host program reached over COM) and its interop assemblies
// (Microsoft.Office.Interop.PowerPoint, Microsoft.Office.Core): only the members PHARDISPMAIN
// uses. Open reads the slide count of a .pptx/.pptm; Run shows the show window with "n / N" on it;
// click, arrow keys and Esc work in it; once the user closes it, calls fail as on a lost server.
using System;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Microsoft.Office.Core;

namespace Microsoft.Office.Core
{
    public enum MsoTriState { msoTrue = -1, msoFalse = 0 }
}

namespace Microsoft.Office.Interop.PowerPoint
{
    public enum PpWindowState { ppWindowNormal = 1, ppWindowMinimized = 2 }
    public enum PpSlideShowType { ppShowTypeSpeaker = 1, ppShowTypeWindow = 2 }
    public enum PpSlideShowAdvanceMode { ppSlideShowManualAdvance = 1 }
    public enum PpSlideShowState { ppSlideShowRunning = 1, ppSlideShowDone = 5 }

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

    /// <summary>One PowerPoint instance; CreateObject("PowerPoint.Application") finds it by its ProgId.</summary>
    [ProgId("PowerPoint.Application")]
    public class ApplicationClass : Application
    {
        internal ShowWindow show;
        private bool lost;
        private MsoTriState visible;
        private PpWindowState windowState = PpWindowState.ppWindowNormal;

        /// <summary>Throws what a call to a vanished COM server throws (RPC_S_SERVER_UNAVAILABLE).</summary>
        internal void Alive()
        {
            if (lost) throw new COMException("The RPC server is unavailable. (Exception from HRESULT: 0x800706BA)", unchecked((int)0x800706BA));
        }

        internal void Lost() { lost = true; }

        public Presentations Presentations { get { Alive(); return new Presentations(this); } }
        /// <summary>
        /// Visible is only stored in this stub; in real PowerPoint, setting it shows or hides the
        /// application window.
        /// </summary>
        public MsoTriState Visible { get { Alive(); return visible; } set { Alive(); visible = value; } }
        public PpWindowState WindowState { get { Alive(); return windowState; } set { Alive(); windowState = value; } }
        public SlideShowWindows SlideShowWindows { get { Alive(); return new SlideShowWindows(this); } }
        /// <summary>
        /// This stub gives the show window's handle, or 0 when there is none; real PowerPoint gives
        /// its application window's handle.
        /// </summary>
        public int HWND { get { Alive(); return show == null ? 0 : show.Handle.ToInt32(); } }
        /// <summary>
        /// Always "16.0" in this stub; real PowerPoint reports the version that is installed.
        /// </summary>
        public string Version { get { Alive(); return "16.0"; } }

        public void Quit()
        {
            Alive();
            if (show != null) show.CloseByCode();
            lost = true;
        }
    }

    public class Presentations
    {
        private readonly ApplicationClass app;
        internal Presentations(ApplicationClass app) { this.app = app; }

        /// <summary>Counts ppt/slides/slideN.xml in the package; anything unreadable fails as PowerPoint does.</summary>
        public PresentationClass Open(string FileName, MsoTriState ReadOnly, MsoTriState Untitled, MsoTriState WithWindow)
        {
            app.Alive();
            try
            {
                // Only zip-based packages open in this stub, while real PowerPoint also opens
                // other formats such as binary .ppt files.
                using (var zip = new ZipArchive(File.OpenRead(FileName), ZipArchiveMode.Read))
                {
                    if (zip.GetEntry("ppt/presentation.xml") == null) throw new InvalidDataException();
                    int count = zip.Entries.Count(e => Regex.IsMatch(e.FullName, @"^ppt/slides/slide\d+\.xml$"));
                    return new PresentationClass(app, Path.GetFileName(FileName), count);
                }
            }
            catch (Exception)
            {
                throw new COMException("Presentations.Open : PowerPoint could not open the file.", unchecked((int)0x80004005));
            }
        }
    }

    public class PresentationClass
    {
        private readonly ApplicationClass app;
        internal readonly string name;
        internal readonly int count;
        private readonly SlideShowSettings settings;

        internal PresentationClass(ApplicationClass app, string name, int count)
        {
            this.app = app; this.name = name; this.count = count;
            settings = new SlideShowSettings(app, this);
        }

        public SlideShowSettings SlideShowSettings { get { app.Alive(); return settings; } }

        public void Close()
        {
            app.Alive();
            if (app.show != null && app.show.presentation == this) app.show.CloseByCode();
        }
    }

    public class SlideShowSettings
    {
        private readonly ApplicationClass app;
        private readonly PresentationClass presentation;
        private PpSlideShowType showType = PpSlideShowType.ppShowTypeSpeaker;
        private MsoTriState loop;
        private PpSlideShowAdvanceMode advance = PpSlideShowAdvanceMode.ppSlideShowManualAdvance;

        internal SlideShowSettings(ApplicationClass app, PresentationClass presentation) { this.app = app; this.presentation = presentation; }

        public PpSlideShowType ShowType { get { app.Alive(); return showType; } set { app.Alive(); showType = value; } }
        public MsoTriState LoopUntilStopped { get { app.Alive(); return loop; } set { app.Alive(); loop = value; } }
        public PpSlideShowAdvanceMode AdvanceMode { get { app.Alive(); return advance; } set { app.Alive(); advance = value; } }

        public SlideShowWindow Run()
        {
            app.Alive();
            if (app.show != null) app.show.CloseByCode();
            app.show = new ShowWindow(app, presentation, showType == PpSlideShowType.ppShowTypeSpeaker, loop == MsoTriState.msoTrue);
            app.show.Show();
            app.show.Activate();
            // The stub pumps messages once so the window is painted before Run returns.
            System.Windows.Forms.Application.DoEvents();
            return new SlideShowWindow(app);
        }
    }

    public class SlideShowWindows
    {
        private readonly ApplicationClass app;
        internal SlideShowWindows(ApplicationClass app) { this.app = app; }

        public SlideShowWindow this[int index]
        {
            get
            {
                app.Alive();
                if (index != 1 || app.show == null)
                    throw new COMException("SlideShowWindows.Item : Integer out of range. " + index + " is not in the valid range.", unchecked((int)0x80004005));
                return new SlideShowWindow(app);
            }
        }
    }

    public class SlideShowWindow
    {
        private readonly ApplicationClass app;
        internal SlideShowWindow(ApplicationClass app) { this.app = app; }

        public SlideShowView View { get { return new SlideShowView(Current(app)); } }

        internal static ShowWindow Current(ApplicationClass app)
        {
            app.Alive();
            if (app.show == null) throw new COMException("SlideShowWindow : The slide show has ended.", unchecked((int)0x80004005));
            return app.show;
        }
    }

    public class SlideShowView
    {
        private readonly ShowWindow show;
        internal SlideShowView(ShowWindow show) { this.show = show; }

        public Slide Slide
        {
            get
            {
                Live();
                if (show.done) throw new COMException("SlideShowView.Slide : No slide is currently in view.", unchecked((int)0x80004005));
                return new Slide(show.app);
            }
        }
        public PpSlideShowState State { get { Live(); return show.done ? PpSlideShowState.ppSlideShowDone : PpSlideShowState.ppSlideShowRunning; } }
        public void Next() { Live(); show.Next(); }
        public void Previous() { Live(); show.Previous(); }

        private void Live() { if (SlideShowWindow.Current(show.app) != show) throw new COMException("SlideShowView : The slide show has ended.", unchecked((int)0x80004005)); }
    }

    public class Slide
    {
        private readonly ApplicationClass app;
        internal Slide(ApplicationClass app) { this.app = app; }
        public Application Application { get { app.Alive(); return app; } }
    }

    /// <summary>The show window: full screen for the speaker type, a normal window otherwise.</summary>
    internal class ShowWindow : Form
    {
        internal readonly ApplicationClass app;
        internal readonly PresentationClass presentation;
        private readonly bool loop;
        internal int slide = 1;
        internal bool done;
        private bool byCode;

        internal ShowWindow(ApplicationClass app, PresentationClass presentation, bool fullScreen, bool loop)
        {
            this.app = app; this.presentation = presentation; this.loop = loop;
            done = presentation.count == 0;
            Text = "PowerPoint スライド ショー - [" + presentation.name + "]";
            DoubleBuffered = true;
            ResizeRedraw = true;
            if (fullScreen)
            {
                FormBorderStyle = FormBorderStyle.None;
                StartPosition = FormStartPosition.Manual;
                Bounds = Screen.PrimaryScreen.Bounds;
            }
            else
            {
                StartPosition = FormStartPosition.CenterScreen;
                ClientSize = new Size(720, 540);
            }
        }

        internal void Next()
        {
            if (done) { Close(); return; }     // a click on the end screen leaves the show
            if (slide < presentation.count) slide++;
            else if (loop) slide = 1;
            else done = true;
            Invalidate();
        }

        internal void Previous()
        {
            if (done) done = presentation.count == 0;
            else if (slide > 1) slide--;
            Invalidate();
        }

        internal void CloseByCode()
        {
            byCode = true;
            Close();
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
            if (app.show == this) app.show = null;
            if (!byCode) app.Lost();            // the user ended the show: PowerPoint is gone for the caller
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button == MouseButtons.Left) Next();
        }

        // Keys come here, not to ProcessCmdKey, which Mono does not call inside Application.DoEvents
        // (the recording's loop).
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            switch (e.KeyData)
            {
                case Keys.Right: case Keys.Down: case Keys.PageDown: case Keys.Space: case Keys.Enter: Next(); break;
                case Keys.Left: case Keys.Up: case Keys.PageUp: case Keys.Back: Previous(); break;
                case Keys.Escape: Close(); break;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            var fmt = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
            if (done)
            {
                g.Clear(Color.Black);
                using (var f = new Font(FontFamily.GenericSansSerif, 14))
                    g.DrawString("スライド ショーの最後です。クリックすると終了します。", f, Brushes.White, new RectangleF(0, 0, ClientSize.Width, ClientSize.Height / 6f), fmt);
                return;
            }
            g.Clear(Color.White);
            using (var f = new Font(FontFamily.GenericSansSerif, Math.Max(12, ClientSize.Height / 6f), GraphicsUnit.Pixel))
                g.DrawString(slide + " / " + presentation.count, f, Brushes.Black, ClientRectangle, fmt);
        }
    }
}
