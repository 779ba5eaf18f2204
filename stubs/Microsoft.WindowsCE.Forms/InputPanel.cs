// Stands in for Microsoft.WindowsCE.Forms.InputPanel (.NET Compact Framework): the handheld's on-screen keyboard
// (SIP). A desktop has a real keyboard, so enabling the panel shows nothing; only its state is kept.
using System.ComponentModel;

namespace Microsoft.WindowsCE.Forms
{
    public class InputPanel : Component
    {
        public InputPanel() { }

        public InputPanel(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }

        /// <summary>Whether the on-screen keyboard is up</summary>
        public bool Enabled { get; set; }
    }
}
