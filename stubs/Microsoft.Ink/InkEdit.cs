// Stand-ins for the Tablet PC SDK's InkEdit and pen input panel. InkEdit is a plain RichTextBox
// (typed text); the input panel only keeps its settings, as there is no Windows panel to show.
namespace Microsoft.Ink
{
    using System;
    using System.Windows.Forms;

    public class InkEdit : RichTextBox
    {
    }

    public enum PanelType
    {
        Default,
        Handwriting,
        Keyboard
    }

    public class PenInputPanel : IDisposable
    {
        public PenInputPanel(Control attachedEditControl)
        {
        }

        public bool AutoShow { get; set; }

        public string Factoid { get; set; }

        public PanelType DefaultPanel { get; set; }

        public void Dispose()
        {
        }
    }
}
