// Stand-in for the Tablet PC SDK's handwriting recognizers. Recognition is handed to Debian's
// tesseract program, which reads the strokes drawn black on white.
namespace Microsoft.Ink
{
    using System;
    using System.Diagnostics;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;
    using System.IO;

    [Flags]
    public enum RecognitionModes
    {
        None = 0,
        WordMode = 1,
        Coerce = 2
    }

    public enum RecognitionStatus
    {
        NoError = 0,
        ProcessFailed = 2
    }

    public class WordList
    {
    }

    public class RecognitionResult
    {
        private readonly string _topString;

        internal RecognitionResult(string topString)
        {
            this._topString = topString;
        }

        public string TopString
        {
            get { return this._topString; }
        }
    }

    /// <summary>Counts one recognizer when the tesseract program can be run, none otherwise.</summary>
    public class Recognizers
    {
        public int Count
        {
            get
            {
                try
                {
                    string version;
                    return RecognizerContext.RunTesseract("--version", out version) == 0 ? 1 : 0;
                }
                catch (Exception)
                {
                    return 0;
                }
            }
        }
    }

    public class RecognizerContext
    {
        private const int Scale = 2;
        private const int Border = 40;

        /// <summary>
        /// Factoid and WordList are only stored and never reach tesseract, unlike the SDK
        /// recognizer, which uses them to narrow what it may return.
        /// </summary>
        public string Factoid { get; set; }

        public RecognitionModes RecognitionFlags { get; set; }

        public WordList WordList { get; set; }

        public Strokes Strokes { get; set; }

        public RecognitionResult Recognize(out RecognitionStatus recognitionStatus)
        {
            recognitionStatus = RecognitionStatus.ProcessFailed;
            string picture = Path.GetTempFileName();
            try
            {
                this.DrawStrokes(picture);
                // Only WordMode is read, choosing tesseract's single-word page mode 8 over
                // single-line mode 7; Coerce has no effect here, whereas the SDK recognizer then
                // forces the result into the factoid or word list.
                string psm = (this.RecognitionFlags & RecognitionModes.WordMode) != 0 ? "8" : "7";
                string text;
                if (RunTesseract("\"" + picture + "\" stdout --psm " + psm, out text) != 0 || text.Trim().Length == 0)
                {
                    return null;
                }
                recognitionStatus = RecognitionStatus.NoError;
                return new RecognitionResult(text.Trim());
            }
            catch (Exception)
            {
                return null;
            }
            finally
            {
                File.Delete(picture);
            }
        }

        /// <summary>Runs tesseract to its end and gives its exit code and what it printed.</summary>
        internal static int RunTesseract(string arguments, out string output)
        {
            ProcessStartInfo info = new ProcessStartInfo("tesseract", arguments);
            info.UseShellExecute = false;
            info.RedirectStandardOutput = true;
            info.RedirectStandardError = true;
            using (Process process = Process.Start(info))
            {
                output = process.StandardOutput.ReadToEnd();
                process.StandardError.ReadToEnd();
                process.WaitForExit();
                return process.ExitCode;
            }
        }

        /// <summary>Draws the strokes, twice their size, black on a white picture with a border.</summary>
        private void DrawStrokes(string path)
        {
            Rectangle bounds = Rectangle.Empty;
            foreach (Point[] stroke in this.Strokes.Points)
            {
                foreach (Point point in stroke)
                {
                    Rectangle dot = new Rectangle(point, new Size(1, 1));
                    bounds = bounds.IsEmpty ? dot : Rectangle.Union(bounds, dot);
                }
            }
            using (Bitmap bitmap = new Bitmap(bounds.Width * Scale + 2 * Border, bounds.Height * Scale + 2 * Border))
            using (Graphics graphics = Graphics.FromImage(bitmap))
            using (Pen pen = new Pen(Color.Black, 2f))
            {
                graphics.Clear(Color.White);
                graphics.SmoothingMode = SmoothingMode.AntiAlias;
                pen.StartCap = pen.EndCap = LineCap.Round;
                pen.LineJoin = LineJoin.Round;
                graphics.TranslateTransform(Border, Border);
                graphics.ScaleTransform(Scale, Scale);
                graphics.TranslateTransform(-bounds.X, -bounds.Y);
                foreach (Point[] stroke in this.Strokes.Points)
                {
                    InkPicture.Draw(graphics, pen, stroke);
                }
                bitmap.Save(path, ImageFormat.Png);
            }
        }
    }
}
