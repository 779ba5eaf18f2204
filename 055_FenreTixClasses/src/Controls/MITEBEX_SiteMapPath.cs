/*
 * Builds breadcrumb items like the standard site map path, but adds a ShowLinks switch that, when
 * false, renders nodes as encoded text instead of hyperlinks. InitializeItem picks a template and
 * a style for each item type. When a template exists it is instantiated into the item; otherwise
 * RenderAsLink or RenderAsLiteral adds a single child control. ShowLinks is stored in ViewState
 * and defaults to true.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
 


namespace FenreTix.Classes.Controls
{

    [ToolboxData("<{0}:MITEBEX_SiteMapPath runat=server></{0}:MITEBEX_SiteMapPath>")]
    public class MITEBEX_SiteMapPath : SiteMapPath
    {
        [DefaultValue(true)]
        [Category("Behavior")]
        [Themeable(false)]
        public virtual bool ShowLinks
        {
            get
            {
                object o = ViewState["ShowLinks"];
                // A missing ViewState entry counts as true, matching the DefaultValue attribute,
                // so only an explicit false turns links off.
                return (o == null) || (bool)o;
            }
            set
            {
                ViewState["ShowLinks"] = value;
            }
        }

        protected override void InitializeItem(SiteMapNodeItem item)
        {
            ITemplate itemTemplate = null;
            Style itemStyle = null;
            SiteMapNode siteMapNode = item.SiteMapNode;

            SiteMapNodeItemType itemType = item.ItemType;

            switch (itemType)
            {
                case SiteMapNodeItemType.Root:
                    if (RootNodeTemplate != null)
                    {
                        itemTemplate = RootNodeTemplate;
                    }
                    else
                    {
                        itemTemplate = NodeTemplate;
                    }
                    // A fresh Style merges NodeStyle and then RootNodeStyle. CopyFrom overwrites
                    // only the properties set on its source, so root settings win where both
                    // styles set the same property, and NodeStyle fills in the rest.
                    itemStyle = new Style();
                    itemStyle.CopyFrom(NodeStyle);
                    itemStyle.CopyFrom(RootNodeStyle);
                    break;
                case SiteMapNodeItemType.Parent:
                    itemTemplate = NodeTemplate;
                    itemStyle = NodeStyle;
                    break;
                case SiteMapNodeItemType.Current:
                    if (CurrentNodeTemplate != null)
                    {
                        itemTemplate = CurrentNodeTemplate;
                    }
                    else
                    {
                        itemTemplate = NodeTemplate;
                    }
                    itemStyle = CurrentNodeStyle;
                    break;
                case SiteMapNodeItemType.PathSeparator:
                    itemTemplate = PathSeparatorTemplate;
                    itemStyle = PathSeparatorStyle;
                    break;
            }

            if (itemTemplate != null)
            {
                itemTemplate.InstantiateIn(item);
                item.ApplyStyle(itemStyle);
            }
            else
            {
                // Without a template, separators become the PathSeparator text. The current node
                // is a link only when RenderCurrentNodeAsLink and ShowLinks are both true, and
                // root and parent nodes are links whenever ShowLinks is true. Every other case
                // shows the node title as text.
                if (itemType == SiteMapNodeItemType.PathSeparator)
                {
                    RenderAsLiteral(item, itemStyle, PathSeparator);
                }
                else
                {
                    if (itemType == SiteMapNodeItemType.Current)
                    {
                        if (!RenderCurrentNodeAsLink)
                        {
                            RenderAsLiteral(item, itemStyle, siteMapNode.Title);
                        }
                        else
                        {
                            if (ShowLinks)
                            {
                                RenderAsLink(item, itemStyle, siteMapNode);
                            }
                            else
                            {
                                RenderAsLiteral(item, itemStyle, siteMapNode.Title);
                            }
                        }
                    }
                    else
                    {
                        if (ShowLinks)
                        {
                            RenderAsLink(item, itemStyle, siteMapNode);
                        }
                        else
                        {
                            RenderAsLiteral(item, itemStyle, siteMapNode.Title);
                        }
                    }
                }
            }
        }

        private void RenderAsLink(SiteMapNodeItem item, Style s, SiteMapNode siteMapNode)
        {
            HyperLink hyperLink = new HyperLink();

            // SMP Enhancement - disable theming for hyperlink that renders the item
            hyperLink.EnableTheming = false;
            // The link follows the control's Enabled state, so a disabled path renders disabled
            // links.
            hyperLink.Enabled = this.Enabled;

            // Handle scenario of referencing a UNC value.
            if (siteMapNode.Url.StartsWith(@"\\", StringComparison.Ordinal))
            {
                // Urls starting with \\ are path-encoded and resolved against the control, but
                // they are not passed through ApplyAppPathModifier.
                hyperLink.NavigateUrl = ResolveClientUrl(HttpUtility.UrlPathEncode(siteMapNode.Url));
            }
            else
            {
                // Other urls are path-encoded, resolved, and passed through ApplyAppPathModifier,
                // which adds any cookieless session segment; with no HttpContext the node url is
                // used unchanged.
                hyperLink.NavigateUrl = ((Context == null) ?
                                             siteMapNode.Url :
                                             Context.Response.ApplyAppPathModifier(ResolveClientUrl(HttpUtility.UrlPathEncode(siteMapNode.Url))));
            }

            // The title is HTML-encoded before it becomes the link text.
            hyperLink.Text = HttpUtility.HtmlEncode(siteMapNode.Title);

            if (ShowToolTips)
            {
                hyperLink.ToolTip = siteMapNode.Description;
            }

            item.Controls.Add(hyperLink);
            // Here the style goes on the hyperlink, whereas the template and literal paths apply
            // it to the item container.
            hyperLink.ApplyStyle(s);
        }

        private static void RenderAsLiteral(SiteMapNodeItem item, Style s, string text)
        {
            Literal literal = new Literal();

            // Encode mode makes the Literal HTML-encode the title or separator text when it
            // renders.
            literal.Mode = LiteralMode.Encode;
            literal.Text = text;
            item.Controls.Add(literal);
            item.ApplyStyle(s);
        }
    }
}
