using System.Web.UI;
using System.Web.UI.WebControls;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// Renders a flash movie (.swf) as an object element.
    /// </summary>
    public class MITEBEX_FlashMovie : WebControl
    {
        public MITEBEX_FlashMovie()
            : base(HtmlTextWriterTag.Object)
        {
        }

        /// <summary>
        /// Url of the movie
        /// </summary>
        public string MovieName
        {
            get { return (string)ViewState["MovieName"] ?? string.Empty; }
            set { ViewState["MovieName"] = value; }
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            writer.AddAttribute("type", "application/x-shockwave-flash");
            writer.AddAttribute("data", ResolveUrl(MovieName));
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Name, "movie");
            writer.AddAttribute(HtmlTextWriterAttribute.Value, ResolveUrl(MovieName));
            writer.RenderBeginTag(HtmlTextWriterTag.Param);
            writer.RenderEndTag();
        }
    }
}
