/*
 * Builds MITEBEX_WebBookmarkLinkIcon children at load time from two sources. One is its own
 * bookmark list, which survives postbacks as XML in view state. The other is a list the page
 * offers, either directly through MITEBEX_IHasWebBookMarksList or through an
 * MITEBEX_WebBookmarksService found via MITEBEX_IServiceProvider. Each icon gets the panel's CSS
 * class and, when OpenInNewWindow is set, a "_blank" target.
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
using FenreTix.Classes.Web;
using FenreTix.Classes.Xml;
using System.Drawing.Design;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Services;



namespace FenreTix.Classes.Bookmarks
{
[ToolboxData("<{0}:MITEBEX_WebBookmarksPanel runat=server></{0}:MITEBEX_WebBookmarksPanel>")]
public class MITEBEX_WebBookmarksPanel:Panel 
{
	/// <summary>
	/// The reference is readonly; LoadViewState refills this same list from XML instead of
	/// replacing it.
	/// </summary>
	private readonly MITEBEX_WebBookmarksList _ownedBookmarks;
	private bool _openInNewWindow=true;
	private bool _automaticallyLoadBookmarksFromPageInfo=true;
	private string _bookmarksCssClass=String.Empty;
	public MITEBEX_WebBookmarksPanel()
	:base()
	{
		_ownedBookmarks=new MITEBEX_WebBookmarksList();
	}
	
	public MITEBEX_WebBookmarksPanel(MITEBEX_WebBookmarksList wbml)
	:base()	
	{
		if(wbml!=null)
		{
			_ownedBookmarks=wbml;
		}
		else
		{
			_ownedBookmarks=new MITEBEX_WebBookmarksList();
		}
	}
	
	[Browsable(true)]
	[Category("Behaviour")]
	[Bindable(true)]
	[Description("Css class associated to the bookmark icons")]
	[DefaultValue(true)]
	public string BookmarksCssClass
	{
		get
		{
			return _bookmarksCssClass;
		}
		set
		{
			_bookmarksCssClass=MITEBEX_Utils.SafeCastToString(value);
		}
	}
	
	
	[Browsable(true)]
	[Category("Behaviour")]
	[Bindable(true)]
	[Description("If the page implements the interface MITEBEX_IHasWebBookMarksList the control will be able to load its list of bookmarks automatically without any external configuration")]
	[DefaultValue(true)]
	public bool AutomaticallyLoadBookmarksFromPageInfo
	{
		get
		{
			return _automaticallyLoadBookmarksFromPageInfo;
		}
		set
		{
			_automaticallyLoadBookmarksFromPageInfo=value;
		}
	}
	
	[Browsable(true)]
	[Category("Behaviour")]
	[Bindable(true)]
	[Description("Check if the page derives from the interface MITEBEX_IHasWebBookMarksList and is able to provide a bookmarks list to the control")]
	[DefaultValue(true)]
	public bool PageCanProvideBookmarks
	{
		get
		{
			if(this.DesignMode || this.Page==null)
			{
				return false;
			}
			
			// Either interface is enough; the result is always false in the designer or when there
			// is no page.
			return (MITEBEX_UtilsReflection.IsInstanceDerivedFromType(this.Page,typeof(MITEBEX_IHasWebBookMarksList)) || MITEBEX_UtilsReflection.IsInstanceDerivedFromType(this.Page,typeof(MITEBEX_IServiceProvider)));
		}
	}
	
	
	[Browsable(true)]
	[Category("Behaviour")]
	[Bindable(true)]
	[Description("Get the bookmarks retrieved from the page, if it's able to provide them")]
	public MITEBEX_WebBookmarksList PageBookmarks
	{
		get
		{
			if(this.DesignMode || this.Page==null || (!this.PageCanProvideBookmarks))
			{
				return null;
			}
			
			// The direct interface is checked first, so a page that implements both gives its own
			// list and its service is never asked.
			if(MITEBEX_UtilsReflection.IsInstanceDerivedFromType(this.Page,typeof(MITEBEX_IHasWebBookMarksList)))
			{
				return ((MITEBEX_IHasWebBookMarksList)this.Page).BookMarksList;
			}
			
			if(MITEBEX_UtilsReflection.IsInstanceDerivedFromType(this.Page,typeof(MITEBEX_IServiceProvider)))
			{
				MITEBEX_WebBookmarksService wblService=((MITEBEX_IServiceProvider)this.Page).FindService<MITEBEX_WebBookmarksService>();
				// A service provider page without the bookmarks service gives null, and then only
				// the panel's own bookmarks are shown.
				if(wblService==null)
				{
					return null;
				}
				return wblService.BookMarksList;
			}
			
			return null;
		}
	}
	
	[Browsable(true)]
	[Category("Behaviour")]
	[Bindable(true)]
	[DefaultValue(true)]
	public bool OpenInNewWindow
	{
		get
		{
			return _openInNewWindow;
		}
		set
		{
			_openInNewWindow=value;
		}
	}
	
	
	[Browsable(true)]
	[Category("Behaviour")]
	[Bindable(false)]
	public MITEBEX_WebBookmarksList Bookmarks
	{
		get
		{
			return _ownedBookmarks;
		}
	}
	
	protected override object SaveViewState()
	{
		Object[] res = new object[]
		{
		       base.SaveViewState(),
			   _ownedBookmarks.ToXmlDom().DocumentElement.OuterXml,
			   _openInNewWindow,
			   _automaticallyLoadBookmarksFromPageInfo,
			   _bookmarksCssClass
		};
		
		return res;
	}
	
	protected override void LoadViewState(object savedState)
	{
		// The slot order must match SaveViewState: base state, bookmarks XML, new-window flag,
		// auto-load flag, CSS class.
		Object[] state = (Object[])savedState;
		
		int i=0;
		
		base.LoadViewState(state[i++]);
		string buffer=(string)state[i++];
		_ownedBookmarks.FromXmlString(buffer, MITEBEX_EncodingXml.None);
		_openInNewWindow=(bool)state[i++];
		_automaticallyLoadBookmarksFromPageInfo=(bool)state[i++];
		_bookmarksCssClass=(string)state[i++];
	}
	
	protected override void OnLoad(EventArgs e)
	{
		base.OnLoad(e);
		
		// A fresh list on each load keeps the page's bookmarks out of _ownedBookmarks, so they are
		// never written into view state.
		MITEBEX_WebBookmarksList bookmarksToRender=new MITEBEX_WebBookmarksList();
		
		// The panel's own bookmarks come first, so their icons appear before the page's.
		bookmarksToRender.Add(_ownedBookmarks);
		
		if(this.AutomaticallyLoadBookmarksFromPageInfo && this.PageCanProvideBookmarks && this.PageBookmarks!=null)
		{
			bookmarksToRender.Add(this.PageBookmarks);
		}
		
		foreach(MITEBEX_WebBookmark wbm in bookmarksToRender)
		{
			MITEBEX_WebBookmarkLinkIcon wblIcon=new MITEBEX_WebBookmarkLinkIcon(wbm);
			wblIcon.CssClass=this.BookmarksCssClass;
			if(_openInNewWindow)
			{
				// The icon's Target getter still returns empty for bookmarks whose URL is exactly
				// the page URL placeholder.
				wblIcon.Target="_blank";
			}
			// Once added during the panel's load, the icon runs its own load, where it computes
			// href and target from the page.
			this.Controls.Add(wblIcon);
		}
	}
	

	
}




}
