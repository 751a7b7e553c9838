/*
 * Drives InkInputBox on a shown form through InkWriter. Strokes come from simulated mouse drags,
 * time passes by pumping the message loop, and the box's buttons are pressed by invoking their
 * protected OnClick through reflection. Tests check Text, InInkMode, IsEmpty, the recognize
 * button's visibility and how often the change events fire. One test runs in a second AppDomain
 * with PATH pointing nowhere, so the recognizer stub finds no tesseract program.
 */
namespace Quatavel.TabletControls.Tests
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using Xunit;

    public class InkInputBoxTests
    {
        [Fact]
        public void PauseAfterWritingRecognizesTheInk()
        {
            using (Form form = new Form())
            {
                InkInputBox box = InkWriter.Open(form);
                int changes = 0;
                box.TextChanged += delegate { changes++; };
                // Right after the strokes Text is still empty; the 2600 ms of pumping let the
                // pause pass, so recognition sets Text and raises TextChanged once.
                InkWriter.Write(box, "TILE");
                Assert.Equal("", box.Text);
                InkWriter.Pump(2600);
                Assert.Equal("TILE", box.Text);
                Assert.Equal(1, changes);
                Assert.True(box.InInkMode);
            }
        }

        [Fact]
        public void RecognizeButtonShowsTheTextForEditing()
        {
            using (Form form = new Form())
            {
                InkInputBox box = InkWriter.Open(form);
                // With no ink, the recognize button is expected to keep the box in ink mode; once
                // ink is written, the same click switches it to typing.
                InkWriter.Raise(box._RecoButton, "OnClick", EventArgs.Empty);
                Assert.True(box.InInkMode);
                Assert.True(box._RecoButton.Visible);

                InkWriter.Write(box, "417");
                InkWriter.Raise(box._RecoButton, "OnClick", EventArgs.Empty);
                Assert.False(box.InInkMode);
                Assert.False(box._RecoButton.Visible);
                Assert.Equal("417", box.Text);
            }
        }

        [Fact]
        public void ClearButtonEmptiesTheBoxAfterAPause()
        {
            using (Form form = new Form())
            {
                InkInputBox box = InkWriter.Open(form);
                InkWriter.Write(box, "TILE");
                InkWriter.Pump(2600);
                Assert.Equal("TILE", box.Text);

                // After the clear, fresh strokes alone are expected to make IsEmpty false, before
                // any pause has recognized them.
                InkWriter.Raise(box._ClearButton, "OnClick", EventArgs.Empty);
                Assert.Equal("", box.Text);
                Assert.True(box.IsEmpty);
                Assert.True(box.InInkMode);
                InkWriter.Write(box, "417");
                Assert.False(box.IsEmpty);
            }
        }

        [Fact]
        public void AssignedTextIsShownForTyping()
        {
            using (Form form = new Form())
            {
                InkInputBox box = InkWriter.Open(form);
                Assert.True(box.IsEmpty);
                // Assigning Text directly is expected to leave ink mode and hide the recognize
                // button.
                box.Text = "4/17/2027";
                Assert.False(box.InInkMode);
                Assert.False(box._RecoButton.Visible);
                Assert.Equal("4/17/2027", box.Text);
                Assert.False(box.IsEmpty);
                box.Text = "";
                Assert.True(box.IsEmpty);
            }
        }

        [Fact]
        public void WithoutARecognizerTheBoxOpensForTyping()
        {
            // PATH is process-wide, so it is restored in finally even when the probe fails.
            string path = Environment.GetEnvironmentVariable("PATH");
            AppDomain domain = AppDomain.CreateDomain("no recognizer", null, AppDomain.CurrentDomain.SetupInformation);
            try
            {
                Environment.SetEnvironmentVariable("PATH", "/nonexistent");
                // The probe is a MarshalByRefObject, so this yields a proxy and OpensForTyping
                // runs in the new domain, whose statics start fresh rather than carrying state
                // from earlier tests.
                NoRecognizerProbe probe = (NoRecognizerProbe)domain.CreateInstanceAndUnwrap(typeof(NoRecognizerProbe).Assembly.FullName, typeof(NoRecognizerProbe).FullName);
                Assert.True(probe.OpensForTyping());
            }
            finally
            {
                Environment.SetEnvironmentVariable("PATH", path);
                AppDomain.Unload(domain);
            }
        }

        [Fact]
        public void NewStrokeCancelsThePendingPause()
        {
            using (Form form = new Form())
            {
                InkInputBox box = InkWriter.Open(form);
                int changes = 0;
                box.TextChanged += delegate { changes++; };
                // The pause must count from the last stroke: at the first check 3000 ms have
                // passed since "4" but only 1500 since " 17", so no change is expected yet; 1100
                // ms more make 2600 and recognition fires once.
                InkWriter.Write(box, "4");
                InkWriter.Pump(1500);
                InkWriter.Write(box, " 17");
                InkWriter.Pump(1500);
                Assert.Equal(0, changes);
                InkWriter.Pump(1100);
                Assert.Equal(1, changes);
            }
        }

        [Fact]
        public void CaptionIsPaintedOverTheInkAndChangesAreReported()
        {
            using (Form form = new Form())
            {
                InkInputBox box = InkWriter.Open(form);
                int changes = 0;
                box.CaptionChanged += delegate { changes++; };
                // No ink is written, so dark pixels in the top-left 100 by 12 area come from the
                // caption alone; "Write Here" is expected to raise no CaptionChanged, while ""
                // raises one and blanks the area.
                Assert.True(DarkPixelsInCaptionArea(box) > 0);
                box.Caption = "Write Here";
                Assert.Equal(0, changes);
                box.Caption = "";
                Assert.Equal(1, changes);
                Assert.Equal(0, DarkPixelsInCaptionArea(box));
            }
        }

        private static int DarkPixelsInCaptionArea(InkInputBox box)
        {
            // Paints the InkPicture surface onto a white bitmap through its protected OnPaint and
            // counts pixels with brightness under 0.5.
            using (Bitmap bitmap = new Bitmap(100, 12))
            using (Graphics graphics = Graphics.FromImage(bitmap))
            {
                graphics.Clear(Color.White);
                InkWriter.Raise(InkWriter.Surface(box), "OnPaint", new PaintEventArgs(graphics, new Rectangle(0, 0, 100, 12)));
                int dark = 0;
                for (int x = 0; x < 100; x++)
                {
                    for (int y = 0; y < 12; y++)
                    {
                        dark += bitmap.GetPixel(x, y).GetBrightness() < 0.5 ? 1 : 0;
                    }
                }
                return dark;
            }
        }

        [Fact]
        public void FactoidReachesTheInputPanelAndChangesAreReported()
        {
            using (Form form = new Form())
            {
                PanelBox box = new PanelBox();
                form.Controls.Add(box);
                int changes = 0;
                box.FactoidChanged += delegate { changes++; };
                // Turning UseInputPanel on is expected to create a keyboard panel that shows
                // itself; "DEFAULT" raises no FactoidChanged while "DATE" raises one, and turning
                // the option off drops the panel.
                box.UseInputPanel = true;
                Assert.Equal(Microsoft.Ink.PanelType.Keyboard, box.Panel.DefaultPanel);
                Assert.True(box.Panel.AutoShow);
                box.Factoid = "DEFAULT";
                Assert.Equal(0, changes);
                box.Factoid = "DATE";
                Assert.Equal(1, changes);
                Assert.Equal("DATE", box.Panel.Factoid);
                box.UseInputPanel = false;
                Assert.Null(box.Panel);
            }
        }

        private class PanelBox : InkInputBox
        {
            public Microsoft.Ink.PenInputPanel Panel
            {
                get { return this._pip; }
            }
        }
    }

    public class NoRecognizerProbe : MarshalByRefObject
    {
        public bool OpensForTyping()
        {
            using (Form form = new Form())
            {
                InkInputBox box = InkWriter.Open(form);
                return !box.InInkMode && !box._RecoButton.Visible;
            }
        }
    }
}
