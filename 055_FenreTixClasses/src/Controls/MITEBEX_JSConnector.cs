/*
 * Writes nothing of its own at run time beyond the base control's output; in the designer it
 * appends its type name after that output so the control stays visible on the design surface.
 */
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using FenreTix.Classes.Web;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;


namespace FenreTix.Classes.Controls
{
[ToolboxData("<{0}:MITEBEX_JSConnector runat=server></{0}:MITEBEX_JSConnector>")]
[ParseChildren(false)]
public class MITEBEX_JSConnector : MITEBEX_BaseWebControl
{
	protected override void Render(HtmlTextWriter writer)
	{
		base.Render(writer);
		
		if(this.DesignMode)
		{
			writer.Write(this.GetType().Name);
		}
	}
}




}
