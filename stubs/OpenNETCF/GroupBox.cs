// Stands in for OpenNETCF.Windows.Forms.GroupBox (OpenNETCF Smart Device Framework), the group box the Compact
// Framework lacks: here WinForms' own GroupBox.
namespace OpenNETCF.Windows.Forms
{
    public class GroupBox : System.Windows.Forms.GroupBox
    {
    }
}
