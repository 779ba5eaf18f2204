using System.Windows.Controls;

namespace Due.Windows.Wpf
{
    /// <summary>
    /// The check box of a Due_CheckBoxList: its Tag holds the item it stands for.
    /// </summary>
    public class Due_CheckBox : CheckBox
    {
    }
}
