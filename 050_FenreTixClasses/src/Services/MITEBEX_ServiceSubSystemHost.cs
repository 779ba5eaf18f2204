using System.Linq.Expressions;
using log4net;
using FenreTix.Classes;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Reflection;

namespace FenreTix.Classes.Services
{
	//===================================================================================
	///<summary>Defines the services architecture class, defining an entry point within
	///the Pmi class hierarchy tree and used by PPi's to automatically discover other PMI 
	///services as well as resources.
	///</summary>
	//===================================================================================
    public class MITEBEX_ServiceSubSystemHost
	//===================================================================================
	{
	//===================================================================================
	#region "definitions"
	#endregion
	#region "properties"

		private static MITEBEX_IService _service;

		//===========================================================================
		///<summary>An optional reference to a service, at the time of the PlugIn creations
		///it may not contain a meaningful reference, the getter method will have to
		///prevail if this member is null</summary>
		///<remarks>It is supposed to be the first host reference of the current plugin. 
		///So the plugin creation routine will determine the nature of the first node
		///space reference so to determine the context for this session
		///</remarks>
		//===========================================================================
		public static MITEBEX_IService ServiceSubSystem
		//===========================================================================
		{
			get
			{
				return _service;
			}
            set
            {
                _service = value;                
            }
        }

        static MITEBEX_ServiceSubSystemHost()
        {
           
        }

	#endregion
	#region "constructors"

		public MITEBEX_ServiceSubSystemHost()
		{
			
		}

	#endregion
	#region "methods"
		
	
	#endregion
	
	#region "event handlers"
	#endregion
	#region "types"
	#endregion
	
	}
}
