/*
 * Renders one bookmark as an anchor around its icon image, with the href built from the bookmark's
 * URL template. At load it replaces the page title, request URL and content code placeholders,
 * then sets the href attribute and, when present, the target. Render writes nothing when the
 * template asks for a content code that neither the query string nor the route supplies. Only the
 * target is kept in view state, so the bookmark itself must be set again through the constructor
 * or Setup on every request.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.ComponentModel;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Drawing.Design;
using FenreTix.Classes.Web;
using System.Web.Routing;




namespace FenreTix.Classes.Bookmarks
{
[ToolboxData("<{0}:MITEBEX_WebBookmarkLinkIcon runat=server></{0}:MITEBEX_WebBookmarkLinkIcon>")]
public class MITEBEX_WebBookmarkLinkIcon:MITEBEX_BaseWebControl
{
    // parameters that could be inserted in the url
    const string _pageUrlPlaceHolder="$PageUrl$";
    /// <summary>
    /// Placeholders are matched literally by String.Replace, so the case must match exactly.
    /// </summary>
    const string _pageTitlePlaceHolder="$PageTitle$";
	MITEBEX_WebBookmark _bookmark;
	private string _target=String.Empty;
	
	
	public MITEBEX_WebBookmark Bookmark 
	{
		get { return _bookmark;}
		set { _bookmark=value;}
	}
	
	
	public string PageUrlPlaceHolder
	{
		get { return _pageUrlPlaceHolder;}
	}
	
	
	public string PageTitlePlaceHolder
	{
		get { return _pageTitlePlaceHolder;}
	}
	
	
	[UrlProperty,ReadOnly(true),Bindable(false)]
	public string NavigateUrl
	{
		get
		{
			return this.GetNavigateUrl();
		}
	}
	
	
	[UrlProperty,ReadOnly(true),Bindable(false)]
	public string ImageUrl
	{
		get
		{
			return _bookmark.IconPath;
		}
	}
	
	[UrlProperty,ReadOnly(false),Bindable(false)]
	public string Target
	{
		get
		{
			if(_bookmark!=null)
			{
				// A bookmark whose whole URL is exactly the page URL placeholder links to the
				// current page, so it gets no target even when one was set, such as the panel's
				// "_blank".
				if(_bookmark.Url==_pageUrlPlaceHolder)
				{
					return String.Empty;
				}
			}
			return _target;
		}
		set
		{
			_target=MITEBEX_Utils.SafeCastToString(value);
		}
	}
	
	
	[UrlProperty,ReadOnly(true),Bindable(false)]	
	public override string ToolTip
	{
		get
		{
			// Uses the first non-empty value among the name, the URL and the bookmark's string
			// form.
			return MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(_bookmark.Name,_bookmark.Url,_bookmark.ToString());
		}
	}	
	
	protected override HtmlTextWriterTag TagKey 
	{
	    get {
	        // With the A tag, base rendering writes an anchor carrying the attributes set in
	        // OnLoad around RenderContents.
	        return HtmlTextWriterTag.A;
	    }
	}
	
	public MITEBEX_WebBookmarkLinkIcon()
	:base()
	{
		// An empty bookmark lets the getters that read _bookmark work before Setup is called.
		_bookmark=new MITEBEX_WebBookmark();
	}
	
	public MITEBEX_WebBookmarkLinkIcon(MITEBEX_WebBookmark wbm)
	:base()	
	{
		if(wbm!=null)
		{
			_bookmark=wbm;
		}
		else
		{
			_bookmark=new MITEBEX_WebBookmark();
		}
	}
	
	protected override object SaveViewState()
	{
		Object[] res = new object[]
		{
		       base.SaveViewState(),
			   _target
		};
		
		return res;
	}
	
	protected override void LoadViewState(object savedState)
	{
		// The slot order must match SaveViewState: base state first, then the target.
		Object[] state = (Object[])savedState;
		int i=0;
		base.LoadViewState(state[i++]);
		_target=(string)state[i++];
	}
	
	protected override void Render(HtmlTextWriter writer)
	{
		// Returns without writing anything, not even an empty anchor, when the template needs a
		// content code the request does not supply.
		if(this.HasRCICodePlaceHolder && !this.HasRCICode)
		{
			return;
		}
		
		base.Render(writer);
	}	
	
	protected override void RenderContents(HtmlTextWriter output) 
	{ 
		output.WriteBeginTag("img");
		output.WriteAttribute("alt", this.ToolTip, true); 			
		output.WriteAttribute("src", this.ImageUrl, true); 
		output.Write(" />"); 
	} 
	
	protected override void OnLoad(EventArgs e)
	{
		base.OnLoad(e);
		// href is fixed at load time, so a page title changed after this point is not reflected in
		// it.
		this.Attributes["href"]=this.NavigateUrl;
		if(MITEBEX_Utils.HasReadableContent(this.Target))
		{
			this.Attributes["target"]=this.Target;
		}
	}
	
	
	public void Setup(MITEBEX_WebBookmark wbm)
	{

		// if the reference passed is null, raise an exception
		if(wbm==null)
		{
			throw new MITEBEX_ArgumentNullException(282L,"wbm","The initialiation bookmark cannot be null");
		}
		
		// assign bookmark reference
		_bookmark=wbm;
	}
	
	// returns the complete navigate url
	public string GetNavigateUrl()
	{
		if(_bookmark==null)
		{
			return String.Empty;
		}
		
		if(this.DesignMode)
		{
			// The designer shows the raw template with its placeholders.
			return _bookmark.Url;	
		}
		
		string template=MITEBEX_Utils.SafeCastToString(_bookmark.Url);
		string url=template;
		
		if(this.Page!=null)
		{
			// Example: the template "?u=$PageUrl$&t=$PageTitle$" on a page titled "News & Views" has the
			// title and request URL inserted URL encoded, as query values ("t=News+%26+Views"); a
			// placeholder before the template's '?', such as a whole "$PageUrl$", is inserted as it is.
			url=url.Replace(_pageTitlePlaceHolder,GetUrlValue(template,_pageTitlePlaceHolder,this.Page.Title));
			
			if(this.Page.Request!=null)
			{
				url=url.Replace(_pageUrlPlaceHolder,GetUrlValue(template,_pageUrlPlaceHolder,MITEBEX_Utils.SafeCastToString(this.Page.Request.Url)));
				//if the bookmark uri supports content dedication, it's checked if there's a code, coming from routing parameters, to be placed in the uri
				url=url.Replace(this.RCICodePlaceHolder,GetUrlValue(template,this.RCICodePlaceHolder,this.RCICode));
			}
		}
		
		return url;
	}
	
	// a value whose placeholder stands in the template's query is URL encoded, so that the page
	// reading the query (RCICode from Request.QueryString) gets it back whole
	private static string GetUrlValue(string template,string placeHolder,string value)
	{
		int queryStart=template.IndexOf('?');
		return (queryStart>=0 && template.IndexOf(placeHolder)>queryStart) ? HttpUtility.UrlEncode(value) : value;
	}
	
	#region content dedication
	
	public string RCICodePlaceHolder
	{
		get
		{
			return "$Request:RCICode$";
		}
	}

	public bool HasRCICodePlaceHolder
	{
		get
		{
			if(_bookmark==null)
			{
				return false;
			}
			
			// A plain substring test on the raw template, made before any replacement.
			return _bookmark.Url.Contains(this.RCICodePlaceHolder);
		}
	}
	
	public string RCICode
	{
		get
		{
			if(this.Page==null || this.Page.Request==null)
			{
				return null;
			}
			// Always uses the "RCICode" key and reads the query string before the route.
			return GetContentItemCodeFromQueryString(this.ApplicationLocationDescriptor,this.Page,"RCICode");
		}
	}

	
	public bool HasRCICode
	{
		get
		{
			return MITEBEX_Utils.HasReadableContent(this.RCICode);
		}
	}
	
	#endregion
	
	public static string GetContentItemCodeFromQueryString(MITEBEX_IApplicationLocationDescriptor applicationLocationDescriptor,Page p,string contentItemCodeQueryStringKey)
	{
		// A code in the query string takes precedence over one from the route.
		string requestedItemCode=MITEBEX_Utils.SafeCastToString(p.Request.QueryString[contentItemCodeQueryStringKey]);
		if(MITEBEX_Utils.HasReadableContent(requestedItemCode))
		{
			return requestedItemCode;
		}
		
		//if no content item code restrains the application, try to retrieve it from a routed path
		return GetRoutedContentItemCode(applicationLocationDescriptor,p,contentItemCodeQueryStringKey);
	}
	
	public static string GetRoutedContentItemCode(MITEBEX_IApplicationLocationDescriptor applicationLocationDescriptor,Page p,string contentItemCodeQueryStringKey)
	{
		if(p.RouteData!=null && p.RouteData.Route!=null)
		{
			// Only Route objects whose handler is a PageRouteHandler are considered; any other
			// route gives an empty code.
			Route r=p.RouteData.Route as Route;
			if(r!=null)
			{
				PageRouteHandler prh=r.RouteHandler as PageRouteHandler;
				if(prh!=null)
				{
					string routedPagePath=prh.VirtualPath;
					if(MITEBEX_Utils.HasReadableContent(routedPagePath))
					{
						// The key is read through MITEBEX_UrlBuilder from an address made of the
						// application URL and the routed page's virtual path, not from the current
						// request.
						MITEBEX_UrlBuilder dedicationPageUrl=new MITEBEX_UrlBuilder(applicationLocationDescriptor.ApplicationUrl,routedPagePath);
						string contentItemCode=dedicationPageUrl[contentItemCodeQueryStringKey];
						return contentItemCode;
					}
				}
			}
		}
		
		return String.Empty;
	}
	
	
}




}
