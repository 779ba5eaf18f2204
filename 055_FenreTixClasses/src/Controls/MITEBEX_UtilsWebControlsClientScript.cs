/*
 * Static helpers that register script resources, startup statements and submit statements on the
 * page that hosts a given control, and return the web resource URL of a registered script. Every
 * public entry point except RegisterClientScriptBlock first rejects a null owner control with an
 * exception carrying its own numeric code, then reaches the page's ClientScriptManager through
 * that control. The overloads feed into one another. RegisterControlClientScript derives a
 * resource name from the control's type, registers it through RegisterClientScriptResource, and
 * can add a startup call named after the same type. The type passed along scopes each key and
 * tells the page which assembly holds the embedded resource.
 */
using System;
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
	public class MITEBEX_UtilsWebControlsClientScript
	{
		static readonly string _nullOwnerControlExceptionMessage="Cannot generate a control client script without a valid control instance";
		
		/// <summary>
		/// Same path as RegisterClientScriptResource, with the scoping type chosen by the caller
		/// rather than taken from the control.
		/// </summary>
		public static string RegisterGlobalUniqueClientScriptResource(Control ownerControl,System.Type discriminationType, string resourceName)
		{
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(274L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			return RegisterClientScriptResource(ownerControl,discriminationType,resourceName);
		}
		
		public static string RegisterGlobalUniqueClientScriptResource(Control ownerControl, string resourceName)
		{
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(275L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			
			// The runtime type is used, so for a subclass the resource is looked up in the
			// subclass's assembly and registered under the subclass.
			System.Type discriminationType=ownerControl.GetType();
			return RegisterClientScriptResource(ownerControl,discriminationType,resourceName);
		}
		
        public static string RegisterClientScriptResource(Control ownerControl, System.Type discriminationType, string resourceName)
        {
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(276L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			
			// The page emits one script include per type and resource, so several instances of a
			// control on one page still produce a single tag.
			ownerControl.Page.ClientScript.RegisterClientScriptResource(discriminationType,resourceName);
			// Returns the handler URL for the same embedded resource, for callers that also need
			// the address in markup.
			return ownerControl.Page.ClientScript.GetWebResourceUrl(discriminationType, resourceName);
        }
		
		public static string RegisterControlClientScript(Control ownerControl, string clientScriptFullNameSpace, bool mustBeStarted = false)
		{
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(277L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			
			System.Type discriminationType=ownerControl.GetType();
			string resUrl=RegisterControlUniqueClientScriptResource(ownerControl,discriminationType,clientScriptFullNameSpace);
			if(mustBeStarted)
			{
				RegisterControlUniqueStartupClientScript(ownerControl,discriminationType);
			}
			return resUrl;
		}
		
		public static string RegisterControlUniqueClientScriptResource(Control ownerControl,System.Type discriminationType,string clientScriptFullNameSpace)
		{
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(278L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			
			// Example: namespace "Site.Scripts" and a type named "Menu" give
			// "Site.Scripts.Menu.js", which has to match the manifest name of the embedded script.
			string resourceName=clientScriptFullNameSpace+"."+discriminationType.Name+".js";
			return RegisterGlobalUniqueClientScriptResource(ownerControl,discriminationType,resourceName);
		}
		
		public static void RegisterControlUniqueStartupClientScript(Control ownerControl,System.Type discriminationType)
		{
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(279L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			
			// Example: a type named "Menu" gives key "Menu_start" and statement "Menu_start();",
			// so the control's script must define a global function with that name.
			string key=discriminationType.Name+"_start";
			string script=key+"();";
			RegisterControlUniqueStartupClientScript(ownerControl,discriminationType,key,script);
		}
		
		public static void RegisterControlUniqueStartupClientScript(Control ownerControl,System.Type discriminationType,string startupClientScriptKey, string startupClientScriptCode)
		{
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(280L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			
            // The first code registered under a type and key is kept; a later call with different
            // code under the same pair is dropped.
            if (!ownerControl.Page.ClientScript.IsStartupScriptRegistered(discriminationType, startupClientScriptKey))
            {
                // true makes the page wrap the code in script tags.
                ownerControl.Page.ClientScript.RegisterStartupScript(discriminationType, startupClientScriptKey, startupClientScriptCode, true);
            }
		}
		
		public static void RegisterControlUniqueSubmitClientScript(Control ownerControl,System.Type discriminationType,string submitClientScriptKey, string startupClientScriptCode)
		{
			if(ownerControl==null)
			{
				throw new MITEBEX_ArgumentNullException(281L,"ownerControl",_nullOwnerControlExceptionMessage);
			}
			
			if(!ownerControl.Page.ClientScript.IsOnSubmitStatementRegistered(discriminationType,submitClientScriptKey))
			{
				// As with startup scripts, only the first statement registered under this type and
				// key is emitted.
				ownerControl.Page.ClientScript.RegisterOnSubmitStatement(discriminationType,submitClientScriptKey,startupClientScriptCode);
			}
		}
		
		public static void RegisterClientScriptBlock(Page page,System.Type type, string key,string script,bool addScriptTags)
		{
			// Registered once per key; addScriptTags decides whether the page wraps the code in
			// script tags.
			if(!page.ClientScript.IsClientScriptBlockRegistered(key))
			{
				page.ClientScript.RegisterClientScriptBlock(type,key,script,addScriptTags);
			}
		}
		
	}




}
