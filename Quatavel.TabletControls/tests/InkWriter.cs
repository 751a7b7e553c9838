/*
 * Simulates a user without a pen. Write turns characters into strokes from a table of polylines
 * and feeds them to the box's InkPicture as left-button mouse events, Raise calls protected On
 * handlers by reflection, and Pump runs the message loop so timers can fire. Open should come
 * first, as it places the box on a shown form and lets it settle.
 */
namespace Quatavel.TabletControls.Tests
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Drawing;
    using System.Linq;
    using System.Reflection;
    using System.Threading;
    using System.Windows.Forms;
    using Microsoft.Ink;

    /// <summary>Writes block capitals and digits into an InkInputBox with the mouse, as a user would.</summary>
    public static class InkWriter
    {
        /// <summary>
        /// Each stroke is flat x,y pairs in a 15 by 25 cell; 'L' is one stroke from (0,0) to (0,24)
        /// to (14,24). Characters other than these and space throw KeyNotFoundException in Write.
        /// </summary>
        private static readonly Dictionary<char, int[][]> Letters = new Dictionary<char, int[][]>
        {
            { 'T', new[] { new[] { 0, 0, 14, 0 }, new[] { 7, 0, 7, 24 } } },
            { 'I', new[] { new[] { 2, 0, 12, 0 }, new[] { 7, 0, 7, 24 }, new[] { 2, 24, 12, 24 } } },
            { 'L', new[] { new[] { 0, 0, 0, 24, 14, 24 } } },
            { 'E', new[] { new[] { 14, 0, 0, 0, 0, 24, 14, 24 }, new[] { 0, 12, 10, 12 } } },
            { 'H', new[] { new[] { 0, 0, 0, 24 }, new[] { 14, 0, 14, 24 }, new[] { 0, 12, 14, 12 } } },
            { '4', new[] { new[] { 10, 24, 10, 0, 0, 16, 14, 16 } } },
            { '1', new[] { new[] { 3, 5, 8, 0, 8, 24 } } },
            { '7', new[] { new[] { 0, 0, 14, 0, 5, 24 } } },
        };

        public static InkPicture Surface(InkInputBox box)
        {
            // Single throws unless the box's first child holds exactly one InkPicture.
            return box.Controls[0].Controls.OfType<InkPicture>().Single();
        }

        /// <summary>Writes the text from the left of the surface, one stroke per mouse drag.</summary>
        public static void Write(InkInputBox box, string text)
        {
            InkPicture surface = Surface(box);
            // Characters start 20 px from the left and 10 px down and step 24 px each, spaces
            // included; in "417" the '1' runs from x 47 to 52.
            int left = 20;
            foreach (char letter in text)
            {
                foreach (int[] stroke in letter == ' ' ? new int[0][] : Letters[letter])
                {
                    Mouse(surface, "OnMouseDown", MouseButtons.Left, left + stroke[0], 10 + stroke[1]);
                    for (int i = 2; i < stroke.Length; i += 2)
                    {
                        Mouse(surface, "OnMouseMove", MouseButtons.Left, left + stroke[i], 10 + stroke[i + 1]);
                    }
                    Mouse(surface, "OnMouseUp", MouseButtons.Left, left + stroke[stroke.Length - 2], 10 + stroke[stroke.Length - 1]);
                }
                left += 24;
            }
        }

        public static void Mouse(Control control, string handler, MouseButtons button, int x, int y)
        {
            Raise(control, handler, new MouseEventArgs(button, 1, x, y, 0));
        }

        public static void Raise(Control control, string handler, EventArgs e)
        {
            control.GetType().GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(control, new object[] { e });
        }

        /// <summary>Lets the window's messages and timers run for the given time.</summary>
        public static void Pump(int milliseconds)
        {
            Stopwatch watch = Stopwatch.StartNew();
            // Messages, window timer ticks among them, are handled only inside DoEvents, so
            // sleeping alone would let nothing fire.
            while (watch.ElapsedMilliseconds < milliseconds)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        public static InkInputBox Open(Form form)
        {
            InkInputBox box = new InkInputBox();
            form.Controls.Add(box);
            form.Show();
            Pump(100);
            return box;
        }
    }
}
