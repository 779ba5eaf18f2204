using System.Web.UI;
using System.Web.UI.WebControls;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// The radio button list of the library.
    /// </summary>
    [ToolboxData("<{0}:MITEBEX_RadioButtonList runat=server></{0}:MITEBEX_RadioButtonList>")]
    public class MITEBEX_RadioButtonList : RadioButtonList
    {
    }
}
