// Stands in for OpenNETCF.Windows.Forms.GroupBox (OpenNETCF Smart Device Framework), the group box the Compact
// Framework lacks: here WinForms' own GroupBox.
namespace OpenNETCF.Windows.Forms
{
    public class GroupBox : System.Windows.Forms.GroupBox
    {
        /// <summary>Border style the designers set; WinForms' group box draws its own frame.</summary>
        public System.Windows.Forms.BorderStyle BorderStyle { get; set; }

        /// <summary>Scrolling of the group's content, as the Compact Framework panel offers it.</summary>
        public bool AutoScroll { get; set; }
    }
}
