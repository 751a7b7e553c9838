/*
 * A text-entry control that takes handwriting on an InkPicture, turns it into text with the
 * Microsoft.Ink recognizer, and falls back to a plain TextBox when ink cannot be used. When the
 * left button is released, a two-second timer starts. When it fires, the strokes are recognized
 * and the result is cached, so Text can return its trimmed top string while the control stays in
 * ink mode. The recognize button copies that result into the edit box and leaves the control in
 * text mode; Clear returns it to ink mode when a recognizer exists. Two static flags are shared by
 * every instance: whether ink can be used at all, and whether the pen input panel has already
 * failed to start.
 */
namespace Quatavel.TabletControls
{
    using Microsoft.Ink;
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Drawing.Text;
    using System.Resources;
    using System.Windows.Forms;

    [DefaultEvent("TextChanged")]
    public class InkInputBox : UserControl
    {
        private InkPicture _InkSurface;
        private TextBox _EditBox;
        private IContainer components;
        private ImageList _ToolbarImages;
        private Panel _InkSurfacePanel;
        internal PictureBox _ClearButton;
        private ToolTip _Tips;
        internal PictureBox _RecoButton;
        private System.Windows.Forms.Timer _LastStrokeTimer;
        /// <summary>
        /// Set once by the static constructor and never changed afterwards; while false, Clear
        /// cannot turn ink collection back on.
        /// </summary>
        private static bool __inkEnable;
        /// <summary>
        /// Set to true the first time a PenInputPanel cannot be built, so later UseInputPanel calls
        /// on any instance stop trying.
        /// </summary>
        private static bool __pipUnsupported;
        protected string _factoid = "DEFAULT";
        protected bool _coerce = false;
        protected bool _wordMode = false;
        protected PenInputPanel _pip = null;
        protected WordList _c_wordList = null;
        protected string _caption = "Write Here";
        /// <summary>
        /// Cached result from the last timer tick; reset to null on every left-button release, so
        /// it always belongs to the latest finished pause.
        /// </summary>
        protected RecognitionResult _recoResult;
        private System.EventHandler _factoidChanged;
        private System.EventHandler _textChanged;
        private System.EventHandler _captionChanged;

        /// <summary>
        /// Ink is enabled only when a Recognizers collection can be created and holds at least one
        /// recognizer; any exception is swallowed and leaves ink off.
        /// </summary>
        static InkInputBox()
        {
            __inkEnable = false;
            __pipUnsupported = false;
            try
            {
                Recognizers recognizers = new Recognizers();
                if (recognizers.Count > 0)
                {
                    __inkEnable = true;
                }
            }
            catch
            {
            }
        }

        public InkInputBox()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Ink collection is switched off before the InkPicture is disposed, and the optional pen
        /// input panel is disposed along with every child control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.components != null)
                {
                    this.components.Dispose();
                }
                this._InkSurface.InkEnabled = false;
                this._InkSurface.Dispose();
                if (this._pip != null)
                {
                    this._pip.Dispose();
                }
                foreach (Control control in base.Controls)
                {
                    control.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The ink surface and the edit box are laid over each other in the same panel, and only
        /// one of them is meant to be in use at a time; the timer's 2000 ms interval is the pause
        /// after the last stroke before automatic recognition.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            ResourceManager resources = new ResourceManager(typeof(InkInputBox));
            this._InkSurface = new InkPicture();
            this._EditBox = new TextBox();
            this._ToolbarImages = new ImageList(this.components);
            this._InkSurfacePanel = new Panel();
            this._RecoButton = new PictureBox();
            this._ClearButton = new PictureBox();
            this._Tips = new ToolTip(this.components);
            this._LastStrokeTimer = new System.Windows.Forms.Timer(this.components);
            this._InkSurfacePanel.SuspendLayout();
            base.SuspendLayout();
            this._InkSurface.Anchor = (AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right | AnchorStyles.Bottom);
            this._InkSurface.BackColor = Color.FromArgb(234, 245, 248);
            this._InkSurface.Location = new Point(4, 4);
            this._InkSurface.MarginX = int.MinValue;
            this._InkSurface.MarginY = int.MinValue;
            this._InkSurface.Name = "_InkSurface";
            this._InkSurface.Size = new Size(344, 44);
            this._InkSurface.SizeMode = PictureBoxSizeMode.StretchImage;
            this._InkSurface.TabIndex = 1;
            this._InkSurface.TabStop = false;
            this._InkSurface.MouseDown += new MouseEventHandler(this._InkSurface_MouseDown);
            this._InkSurface.NewInAirPackets += new InkCollectorNewInAirPacketsEventHandler(this._InkSurface_NewInAirPackets);
            this._InkSurface.MouseUp += new MouseEventHandler(this._InkSurface_MouseUp);
            this._InkSurface.Paint += new PaintEventHandler(this._InkSurface_Paint);
            this._EditBox.Anchor = (AnchorStyles.Left | AnchorStyles.Top | AnchorStyles.Right | AnchorStyles.Bottom);
            this._EditBox.BackColor = Color.FromArgb(234, 245, 248);
            this._EditBox.BorderStyle = BorderStyle.None;
            this._EditBox.Cursor = Cursors.Default;
            this._EditBox.Font = new Font("Tahoma", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
            this._EditBox.Location = new Point(8, 24);
            this._EditBox.Name = "_EditBox";
            this._EditBox.Size = new Size(336, 16);
            this._EditBox.TabIndex = 2;
            this._EditBox.Text = "Sample Recognized Text";
            this._EditBox.Visible = false;
            this._EditBox.TextChanged += new EventHandler(this._EditBox_TextChanged);
            this._ToolbarImages.ColorDepth = ColorDepth.Depth32Bit;
            this._ToolbarImages.ImageSize = new Size(16, 16);
            this._ToolbarImages.ImageStream = (ImageListStreamer) resources.GetObject("_ToolbarImages.ImageStream");
            this._ToolbarImages.TransparentColor = Color.Silver;
            this._InkSurfacePanel.Controls.Add(this._RecoButton);
            this._InkSurfacePanel.Controls.Add(this._ClearButton);
            this._InkSurfacePanel.Controls.Add(this._EditBox);
            this._InkSurfacePanel.Controls.Add(this._InkSurface);
            this._InkSurfacePanel.Dock = DockStyle.Fill;
            this._InkSurfacePanel.Location = new Point(0, 0);
            this._InkSurfacePanel.Name = "_InkSurfacePanel";
            this._InkSurfacePanel.Size = new Size(352, 52);
            this._InkSurfacePanel.TabIndex = 4;
            this._InkSurfacePanel.TabStop = true;
            this._InkSurfacePanel.Resize += new EventHandler(this._InkSurfacePanel_Resize);
            this._InkSurfacePanel.Paint += new PaintEventHandler(this._InkSurfacePanel_Paint);
            this._RecoButton.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this._RecoButton.BackColor = Color.FromArgb(234, 245, 248);
            this._RecoButton.Image = (Image) resources.GetObject("_RecoButton.Image");
            this._RecoButton.Location = new Point(292, 4);
            this._RecoButton.Name = "_RecoButton";
            this._RecoButton.Size = new Size(26, 26);
            this._RecoButton.TabIndex = 3;
            this._RecoButton.TabStop = false;
            this._Tips.SetToolTip(this._RecoButton, "Recognize Entry");
            this._RecoButton.Click += new EventHandler(this._RecoButton_Click);
            this._ClearButton.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
            this._ClearButton.BackColor = Color.FromArgb(234, 245, 248);
            this._ClearButton.Image = (Image) resources.GetObject("_ClearButton.Image");
            this._ClearButton.Location = new Point(322, 4);
            this._ClearButton.Name = "_ClearButton";
            this._ClearButton.Size = new Size(26, 26);
            this._ClearButton.TabIndex = 2;
            this._ClearButton.TabStop = false;
            this._Tips.SetToolTip(this._ClearButton, "Clear Entry");
            this._ClearButton.Click += new EventHandler(this._ClearButton_Click);
            this._LastStrokeTimer.Interval = 2000;
            this._LastStrokeTimer.Tick += new EventHandler(this._LastStrokeTimer_Tick);
            base.Controls.Add(this._InkSurfacePanel);
            base.Name = "InkInputBox";
            base.Size = new Size(352, 52);
            base.Load += new EventHandler(this.InkInputBox_Load);
            base.Enter += new EventHandler(this.InkInputBox_Enter);
            this._InkSurfacePanel.ResumeLayout(false);
            base.ResumeLayout(false);
        }

        [DescriptionAttribute("A factoid that will bias handwriting recognition."), BrowsableAttribute(true), DefaultValueAttribute("DEFAULT"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public virtual string Factoid
        {
            get
            {
                return this._factoid;
            }
            set
            {
                // The comparison is made before assignment so that the event fires only for a real
                // change, and only when someone is subscribed; the new value still reaches the pen
                // input panel either way.
                bool changed = value != this._factoid;
                this._factoid = value;
                if (this._pip != null)
                {
                    this._pip.Factoid = this._factoid;
                }
                if (this._factoidChanged != null)
                {
                    if (changed)
                    {
                        this._factoidChanged(this, EventArgs.Empty);
                    }
                }
            }
        }

        [DescriptionAttribute("Returns true or false whether or not to use the pen input panel with this input control."), BrowsableAttribute(true), DefaultValueAttribute(false)]
        public virtual bool UseInputPanel
        {
            get
            {
                return (this._pip != null);
            }
            set
            {
                // Passing false disposes and drops the panel; passing true builds one bound to the
                // edit box, but only if none exists and no earlier attempt failed. After a failure
                // _pip stays null, so the getter reads back false.
                if (!value && (this._pip != null))
                {
                    this._pip.Dispose();
                    this._pip = null;
                }
                else if (value && ((this._pip == null) && !InkInputBox.__pipUnsupported))
                {
                    try
                    {
                        this._pip = new PenInputPanel(this._EditBox);
                        this._pip.AutoShow = true;
                        this._pip.Factoid = this._factoid;
                        this._pip.DefaultPanel = PanelType.Keyboard;
                    }
                    catch (Exception)
                    {
                        InkInputBox.__pipUnsupported = true;
                    }
                }
            }
        }

        [DescriptionAttribute("Returns true or false whether or not the recognition result will be coerced when recognizing."), BrowsableAttribute(true), DefaultValueAttribute(false)]
        public virtual bool Coerce
        {
            get
            {
                return this._coerce;
            }
            set
            {
                this._coerce = value;
            }
        }

        [DescriptionAttribute("Returns true or false whether or not the recognition result will be treated as one word."), DefaultValueAttribute(false), BrowsableAttribute(true)]
        public virtual bool WordMode
        {
            get
            {
                return this._wordMode;
            }
            set
            {
                this._wordMode = value;
            }
        }

        [DescriptionAttribute("A caption that will appear over top of the input control."), DefaultValueAttribute("Write Here"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), BrowsableAttribute(true)]
        public virtual string Caption
        {
            get
            {
                return this._caption;
            }
            set
            {
                bool changed = value != this._caption;
                this._caption = value;
                // Invalidating the ink surface makes its Paint handler draw the new caption.
                this._InkSurface.Invalidate();
                if (this._captionChanged != null)
                {
                    if (changed)
                    {
                        this._captionChanged(this, EventArgs.Empty);
                    }
                }
            }
        }

        [BrowsableAttribute(false)]
        public virtual bool InInkMode
        {
            get
            {
                return this._InkSurface.InkEnabled;
            }
        }

        [BrowsableAttribute(false)]
        public virtual bool IsEmpty
        {
            get
            {
                // In ink mode emptiness means no strokes; otherwise it means an empty edit box,
                // whether or not that box is visible.
                if (this._InkSurface.InkEnabled)
                {
                    return (this._InkSurface.Ink.Strokes.Count == 0);
                }
                return (this._EditBox.TextLength == 0);
            }
        }

        public override string Text
        {
            get
            {
                // In ink mode the text comes only from the cached timer result (trimmed), so it is
                // empty until the pause after the last stroke has passed. In text mode it is the
                // edit box contents.
                if (this._InkSurface.InkEnabled)
                {
                    if (this._recoResult != null)
                    {
                        return this._recoResult.TopString.Trim();
                    }
                    return string.Empty;
                }
                else if (this._EditBox.Visible)
                {
                    return this._EditBox.Text;
                }
                return string.Empty;

            }
            set
            {
                // Clear may switch ink back on; the lines after it force text mode, so setting
                // Text always leaves the edit box showing and ink collection off.
                this.Clear();
                this._EditBox.Text = value;
                this._EditBox.Visible = true;
                this._InkSurface.InkEnabled = false;
                this._RecoButton.Visible = false;
            }
        }

        [DescriptionAttribute("Returns or sets a list of words to bias the recognizer."), BrowsableAttribute(false)]
        public WordList WordList
        {
            get
            {
                return this._c_wordList;
            }
            set
            {
                this._c_wordList = value;
            }
        }

        public virtual void Clear()
        {
            this._recoResult = null;
            this._EditBox.Clear();
            // Ink collection is switched off while the Ink object is replaced, because InkPicture
            // does not accept a new Ink while it is collecting. Without a recognizer, only the
            // result and the text are cleared and the visible mode stays as it was.
            if (__inkEnable)
            {
                this._InkSurface.InkEnabled = false;
                this._InkSurface.Ink = new Ink();
                this._InkSurface.InkEnabled = true;
                this._EditBox.Visible = false;
                this._RecoButton.Visible = true;
            }
        }

        public virtual void RecognizeText()
        {
            // Runs only when there are strokes and ink is being collected; otherwise nothing
            // changes.
            if (this._InkSurface.Ink.Strokes.Count != 0)
            {
                if (this._InkSurface.InkEnabled)
                {
                    // The edit box is shown first and then filled. Then the strokes are replaced
                    // by a blank Ink, and the control ends with ink collection off and the
                    // recognize button hidden, which leaves it in text mode.
                    this._EditBox.Visible = true;
                    this.InternalRecognizeText();
                    this._InkSurface.InkEnabled = false;
                    this._InkSurface.Ink = new Ink();
                    this._InkSurface.InkEnabled = true;
                    this._InkSurface.InkEnabled = false;
                    this._RecoButton.Visible = false;
                }
            }
            
        }

        private void InternalRecognizeText()
        {
            // Stopping the timer keeps a pending tick from recognizing the same strokes again.
            this._LastStrokeTimer.Enabled = false;
            RecognitionResult recoResult;
            // The result cached by the timer is reused when present; otherwise recognition runs
            // now. If recognition fails, the edit box stays empty. Here the untrimmed TopString
            // goes into the box, and the box's TextChanged is forwarded as this control's
            // TextChanged.
            if (this._recoResult != null)
            {
                recoResult = this._recoResult;
            }
            else
            {
                recoResult = this.GetRecognitionResult();
            }
            this._EditBox.Clear();
            if (recoResult != null)
            {
                this._EditBox.Text = recoResult.TopString;
            }
        }

        private void InkInputBox_Load(object sender, EventArgs e)
        {
            // In the designer, ink collection is turned off so the sample text stays visible. At
            // run time the sample text is removed and the edit box hidden.
            if ((this.Site != null) && this.Site.DesignMode)
            {
                this._InkSurface.InkEnabled = false;
            }
            else
            {
                this._EditBox.Clear();
                this._EditBox.Visible = false;
            }
            // Without a recognizer, setting Text to empty switches the control to text mode so the
            // user can type instead.
            if (!InkInputBox.__inkEnable)
            {
                this.Text = "";
            }
        }

        private void _InkSurface_NewInAirPackets(object sender, InkCollectorNewInAirPacketsEventArgs e)
        {
            // While the pen hovers, an inverted cursor switches the surface to deleting strokes,
            // and any other cursor switches it back to inking.
            if (e.Cursor.Inverted)
            {
                this._InkSurface.EditingMode = InkOverlayEditingMode.Delete;
            }
            else
            {
                this._InkSurface.EditingMode = InkOverlayEditingMode.Ink;
            }
        }

        private void _InkSurfacePanel_Paint(object sender, PaintEventArgs e)
        {
            // Draws a rounded rectangle with 5-unit corner radius inside the panel. For the 352x52
            // default, the inset rectangle starts at (1,1) with size 348x48, so the four 10x10
            // corner arcs sit at x 1 and 339 and y 1 and 39. They are added clockwise from
            // top-left and joined by CloseFigure.
            float radius = 5f;
            RectangleF clientRectangle = this._InkSurfacePanel.ClientRectangle;
            clientRectangle.X += 1f;
            clientRectangle.Y += 1f;
            clientRectangle.Width -= 4f;
            clientRectangle.Height -= 4f;
            float diameter = radius * 2f;
            RectangleF rect = new RectangleF(clientRectangle.Location, new SizeF(diameter, diameter));
            GraphicsPath path = new GraphicsPath();
            path.AddArc(rect, 180f, 90f);
            rect.X = clientRectangle.Right - diameter;
            path.AddArc(rect, 270f, 90f);
            rect.Y = clientRectangle.Bottom - diameter;
            path.AddArc(rect, 0f, 90f);
            rect.X = clientRectangle.Left;
            path.AddArc(rect, 90f, 90f);
            path.CloseFigure();
            SolidBrush fillBrush = new SolidBrush(Color.FromArgb(234, 245, 248));
            SolidBrush borderBrush = new SolidBrush(Color.Black);
            // The 2-unit pen straddles the path, which is why the rectangle is inset from the
            // client edges.
            Pen pen = new Pen(borderBrush, 2f);
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            e.Graphics.FillPath(fillBrush, path);
            e.Graphics.DrawPath(pen, path);
            pen.Dispose();
            borderBrush.Dispose();
            fillBrush.Dispose();
            path.Dispose();
        }

        private void _InkSurface_Paint(object sender, PaintEventArgs e)
        {
            SolidBrush brush = new SolidBrush(Color.Black);
            Font font = new Font("Tahoma", 7f, FontStyle.Bold);
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;
            // The caption is drawn on top of the ink surface at its top-left corner, in a box the
            // size of the measured text.
            SizeF captionSize = e.Graphics.MeasureString(this._caption, font);
            e.Graphics.DrawString(this._caption, font, brush, new RectangleF(new PointF(2f, -1f), captionSize));
            font.Dispose();
            brush.Dispose();
        }

        private void _InkSurfacePanel_Resize(object sender, EventArgs e)
        {
            // The rounded border depends on the full client size, so the whole panel is repainted
            // on resize.
            this._InkSurfacePanel.Invalidate();
        }

        private void _ClearButton_Click(object sender, EventArgs e)
        {
            this.Clear();
        }

        private void _RecoButton_Click(object sender, EventArgs e)
        {
            this.RecognizeText();
        }

        private void _EditBox_TextChanged(object sender, EventArgs e)
        {
            // Edit box changes are re-raised with this control as the sender.
            if (this._textChanged != null)
            {
                this._textChanged(this, EventArgs.Empty);
            }
        }

        private RecognitionResult GetRecognitionResult()
        {
            // Returns null when there are no strokes or when the recognizer reports any status
            // other than NoError.
            if (this._InkSurface.Ink.Strokes.Count == 0)
            {
                return null;
            }
            // A clone of the ink is recognized, so the strokes shown on the surface are not handed
            // to the recognizer context.
            Ink ink = this._InkSurface.Ink.Clone();
            RecognitionStatus status = RecognitionStatus.NoError;
            RecognizerContext context = new RecognizerContext();
            context.Factoid = this.Factoid;
            // Flags start at None, and Coerce and WordMode are OR-ed in independently. With both
            // set, the context gets Coerce | WordMode. Factoid is read at this moment, so a change
            // affects the next recognition.
            context.RecognitionFlags = RecognitionModes.None;
            if (this._coerce)
            {
                context.RecognitionFlags |= RecognitionModes.Coerce;
            }
            if (this._wordMode)
            {
                context.RecognitionFlags |= RecognitionModes.WordMode;
            }
            if (this._c_wordList != null)
            {
                context.WordList = this._c_wordList;
            }
            context.Strokes = ink.Strokes;
            RecognitionResult result = context.Recognize(out status);
            if (status != RecognitionStatus.NoError)
            {
                return null;
            }
            return result;
        }

        private void _LastStrokeTimer_Tick(object sender, EventArgs e)
        {
            // The timer acts as a one-shot: each tick stops it until the next left-button release.
            this._LastStrokeTimer.Enabled = false;
            if (this._InkSurface.InkEnabled)
            {
                // Text is read before and after recognition, and TextChanged fires only if the
                // value differs. For example, going from empty to "cat" raises it, but getting
                // "cat" again does not.
                string text = this.Text;
                this._recoResult = this.GetRecognitionResult();
                if (((this._textChanged != null) && (this.Text != text)))
                {
                    this._textChanged(this, EventArgs.Empty);
                }
            }
        }

        private void _InkSurface_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                // A new stroke makes any cached result stale. Releasing the button starts the
                // two-second countdown again, and pressing it stops the countdown, so recognition
                // waits for a pause after the last stroke.
                this._recoResult = null;
                this._LastStrokeTimer.Enabled = true;
            }
        }

        private void _InkSurface_MouseDown(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                this._LastStrokeTimer.Enabled = false;
            }
        }

        private void InkInputBox_Enter(object sender, EventArgs e)
        {
            // Focus is passed on only in text mode; in ink mode the control keeps focus itself.
            if (this._EditBox.Visible)
            {
                this._EditBox.Focus();
            }
        }

        public void ForceFocus()
        {
            // Moves the caret to the end of the existing text before focusing, so typing appends
            // to it.
            this._EditBox.SelectionStart = this._EditBox.TextLength;
            this._EditBox.Focus();
        }

        /// <summary>
        /// Event accessors are synchronized, and each event stores its handlers in its own private
        /// delegate field, which the property setters and handlers above invoke.
        /// </summary>
        public event EventHandler FactoidChanged
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this._factoidChanged = (EventHandler)Delegate.Combine(this._factoidChanged, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this._factoidChanged = (EventHandler)Delegate.Remove(this._factoidChanged, value);
            }
        }

        /// <summary>
        /// Raised from this class's own delegate field, on edit box changes and on a timer tick
        /// that changes the recognized text.
        /// </summary>
        public event EventHandler TextChanged
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this._textChanged = (EventHandler)Delegate.Combine(this._textChanged, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this._textChanged = (EventHandler)Delegate.Remove(this._textChanged, value);
            }
        }

        public event EventHandler CaptionChanged
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this._captionChanged = (EventHandler)Delegate.Combine(this._captionChanged, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this._captionChanged = (EventHandler)Delegate.Remove(this._captionChanged, value);
            }
        }
    }
}
