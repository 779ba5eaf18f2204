/*
 * Builds JavaScript source strings around one global object, whose name is kept in
 * _jsWebBonesEnvironmentVariableName, with a slot under it for each .NET type. The ensure snippets
 * must run first, the global one and then the per-type one, because the setters assign into these
 * objects without creating them.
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
    public class MITEBEX_UtilsWebControlsJsEnvironment
    {
        private static readonly string _jsWebBonesEnvironmentVariableName="webBonesEnvironment";

		public static string GetJsCodeForEnsuringWebBonesJsEnvironment()
		{
			// Creates the global as an empty Array only when it is undefined or null, so an
			// existing object keeps its contents.
			return "if((typeof("+_jsWebBonesEnvironmentVariableName+")=='undefined') || ("+_jsWebBonesEnvironmentVariableName+"==null)){"+_jsWebBonesEnvironmentVariableName+"=new Array();}";	
		}
		
		public static string GetJsEnvironmentVariableNameForType(System.Type t)
		{
			string typenameSrc=t.FullName;
			// Example: full name "Site.Controls.Menu" becomes "Site_Controls_Menu", and the full
			// variable name becomes "webBonesEnvironment.Site_Controls_Menu".
			string typenameDest=typenameSrc.Replace(".","_");
			return typenameDest;
		}
		
		public static string GetJsEnvironmentVariableFullNameForType(System.Type t)
		{
			return _jsWebBonesEnvironmentVariableName+"."+GetJsEnvironmentVariableNameForType(t);
		}

		public static string GetJsEnvironmentInternalVariableFullNameForType(System.Type t,string internalVariableName)
		{
			return GetJsEnvironmentVariableFullNameForType(t)+"."+internalVariableName;
		}
		
		public static string GetJsCodeForEnsuringControlTypeJsEnvironment(System.Type t)
		{
			string typename=GetJsEnvironmentVariableNameForType(t);
        	// Same guard as the global one, one level down under the type's slot.
        	return "if((typeof("+_jsWebBonesEnvironmentVariableName+"."+typename+")=='undefined') || ("+_jsWebBonesEnvironmentVariableName+"."+typename+"==null)){"+_jsWebBonesEnvironmentVariableName+"."+typename+"=new Array();}";
		}

		
		public static string GetJsCodeForEnvironmentInternalVariableValueSet(System.Type t,string variableName,object variableValue)
		{
			// No quotes are added around the converted value, so it is inserted into the script as
			// an expression.
			return GetJsEnvironmentInternalVariableFullNameForType(t,variableName)+"="+MITEBEX_Utils.SafeCastToString(variableValue)+";";
		}

		public static string GetJsCodeForDebugModeSet(bool debugMode)
		{
			return _jsWebBonesEnvironmentVariableName+".pageDebugMode="+(debugMode?"true":"false")+";";			
		}

		public static string GetJsCodeForGetWindowOpen(string url,string options)
		{
			// An exception from window.open is caught and its message is shown in window.status,
			// so the script around it keeps running.
			return "try{window.open('"+MITEBEX_Utils.SafeCastToJSString(url)+"','','"+MITEBEX_Utils.SafeCastToJSString(options)+"');}catch(e){window.status=e.message;}";
		}
		
		public static string GetJsCodeForGetWindowAlert(string txt)
		{
			// The text goes through SafeCastToJSString before it is placed between single quotes.
			return "try{window.alert('"+MITEBEX_Utils.SafeCastToJSString(txt)+"');}catch(e){window.status=e.message;}";
		}
		
		
		
    }




}
