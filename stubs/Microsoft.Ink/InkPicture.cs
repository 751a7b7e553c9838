// Stand-in for the Tablet PC SDK's Microsoft.Ink ink collection (InkPicture, Ink, the in-air
// packet event). The mouse plays the pen: a left-button drag becomes one stroke.
namespace Microsoft.Ink
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

    public enum InkOverlayEditingMode
    {
        Ink,
        Delete
    }

    public class Strokes
    {
        internal readonly List<Point[]> Points = new List<Point[]>();

        public int Count
        {
            get { return this.Points.Count; }
        }
    }

    public class Ink
    {
        private readonly Strokes _strokes = new Strokes();

        public Strokes Strokes
        {
            get { return this._strokes; }
        }

        public Ink Clone()
        {
            Ink copy = new Ink();
            copy._strokes.Points.AddRange(this._strokes.Points);
            return copy;
        }
    }

    /// <summary>A mouse has no eraser end, so the cursor is never inverted.</summary>
    public class Cursor
    {
        public bool Inverted
        {
            get { return false; }
        }
    }

    public class InkCollectorNewInAirPacketsEventArgs : EventArgs
    {
        private readonly Cursor _cursor;

        public InkCollectorNewInAirPacketsEventArgs(Cursor cursor)
        {
            this._cursor = cursor;
        }

        public Cursor Cursor
        {
            get { return this._cursor; }
        }
    }

    public delegate void InkCollectorNewInAirPacketsEventHandler(object sender, InkCollectorNewInAirPacketsEventArgs e);

    public class InkPicture : PictureBox
    {
        private Ink _ink = new Ink();
        private List<Point> _stroke;

        public InkPicture()
        {
            this.InkEnabled = true;
            this.EditingMode = InkOverlayEditingMode.Ink;
        }

        public event InkCollectorNewInAirPacketsEventHandler NewInAirPackets;

        public bool InkEnabled { get; set; }

        /// <summary>
        /// MarginX and MarginY are kept but unused here, whereas the SDK's InkPicture uses them to
        /// widen the area where ink is collected.
        /// </summary>
        public int MarginX { get; set; }

        public int MarginY { get; set; }

        public InkOverlayEditingMode EditingMode { get; set; }

        public Ink Ink
        {
            get
            {
                return this._ink;
            }
            set
            {
                this._ink = value;
                this.Invalidate();
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            // In Delete mode a drag here simply collects nothing, whereas the SDK control erases
            // the strokes the pen passes over.
            if (e.Button == MouseButtons.Left && this.InkEnabled && this.EditingMode == InkOverlayEditingMode.Ink)
            {
                this._stroke = new List<Point> { e.Location };
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (this._stroke != null)
            {
                this._stroke.Add(e.Location);
                this.Invalidate();
            }
            else if (e.Button == MouseButtons.None && this.NewInAirPackets != null)
            {
                this.NewInAirPackets(this, new InkCollectorNewInAirPacketsEventArgs(new Cursor()));
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            // The stroke is in the ink before MouseUp handlers run.
            if (e.Button == MouseButtons.Left && this._stroke != null)
            {
                this._stroke.Add(e.Location);
                this._ink.Strokes.Points.Add(this._stroke.ToArray());
                this._stroke = null;
                this.Invalidate();
            }
            base.OnMouseUp(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            using (Pen pen = new Pen(Color.Black, 2f))
            {
                foreach (Point[] stroke in this._ink.Strokes.Points)
                {
                    Draw(e.Graphics, pen, stroke);
                }
                if (this._stroke != null)
                {
                    Draw(e.Graphics, pen, this._stroke.ToArray());
                }
            }
        }

        internal static void Draw(Graphics graphics, Pen pen, Point[] stroke)
        {
            if (stroke.Length > 1)
            {
                graphics.DrawLines(pen, stroke);
            }
            else
            {
                graphics.FillEllipse(Brushes.Black, stroke[0].X - pen.Width, stroke[0].Y - pen.Width, pen.Width * 2, pen.Width * 2);
            }
        }
    }
}
