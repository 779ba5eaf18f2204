using System;
using FenreTix.Classes.Codes;
using log4net;

namespace FenreTix.Classes.Services
{
	//=====================================================================================
	///<summary>
	///Given a MITEBEX_IService, provides a parametric system to find another MITEBEX_IService contained
	///anywhere in its structure, either up or down in the Service hierarchy.
	///</summary>
	//=====================================================================================
	public sealed class MITEBEX_ServiceFinder
	//=====================================================================================
	{
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_ServiceFinder));
		
		//=====================================================================================
		#region "definitions"
		#endregion
		#region "properties"

		//=====================================================================================
		///<summary>
		///Gets the time that the search started last time 
		///</summary>
		public DateTime SearchStartTime {get; private set;}


		//=====================================================================================
		///<summary>
		///Gets the time in milliseconds needed to find the last time, the Service identified by the pattern 
		///</summary>
		public double SearchTimeMilliseconds {get;private set;}

		//=====================================================================================
		///<summary>
		///Gets or Sets the maximum time in milliseconds the service  can spend trying to identify the required Service
		///For infinite set to -1
		///Default value is 100000 
		///</summary>
		public double MaxSearchTimeMilliseconds {get;set;}

		//=====================================================================================
		///<summary>
		///Gets or Sets the maximum  number of steps the searching algorithm can make to identify the required Service
		///For unlimited steps set the value to -1
		///Deafult value is 100
		///</summary>
		public int MaxSteps {get;set;}

		//=====================================================================================
		///<summary>
		///Gets the number of steps used in the last search
		///</summary>
		public int Steps {get;private set;}

		#endregion
		#region "constructors"
		#endregion
		#region "methods"

		//=====================================================================================
		///<summary>
		///Default Constructor
		///</summary>
		public MITEBEX_ServiceFinder()
		//=====================================================================================
		{
			MaxSearchTimeMilliseconds = 100000;
			MaxSteps = 100;
			
			SearchStartTime = DateTime.Now;
		}
		//=====================================================================================
		/// <summary>
		/// Finds a service given its Type name
		/// </summary>
		/// <param name="current">Current Service from which to start the search</param>
		/// <param name="t">String representing the service type</param>
		/// <returns>The service having the same given type name</returns>
		public MITEBEX_IService FindService(MITEBEX_IService current, string t)
		//=====================================================================================
		{
			return FindService(current, (MITEBEX_ICode)new MITEBEX_StringCode(t));
		}

		//=====================================================================================
		///<summary>
		///Finds a Service given its Type name
		///</summary>
		///<param name="current">The starting service form which to search</param>
		///<param name="t">Code value of the service to find</param>
		///<returns>The service identified by the given type name</returns> 
		public MITEBEX_IService FindService(MITEBEX_IService current, MITEBEX_ICode t)
		//=====================================================================================
		{
			if(current == null) 
				return null;
			
			if(t == null) 
				return null;

			MITEBEX_ServiceSubSystemIdentifierDescriptor descriptor = new MITEBEX_ServiceSubSystemIdentifierDescriptor();
			
			descriptor.ServiceIdentifier = t.Value;
			descriptor.ServiceIdentifierType = MITEBEX_ServiceSubSystemIdentifierType.CodeValue;
			
			return FindService(current, descriptor.Match);
		}

		//=====================================================================================
		///<summary>
		///Finds a Service given its Type 
		///</summary>
		///<param name="current">The starting service form which to search</param>
		///<param name="t">Code value of the service to find</param>
		///<returns>The service identified by the given type name</returns> 
		public MITEBEX_IService FindService(MITEBEX_IService current, Type t)
		//=====================================================================================
		{
			if(current == null) 
				return null;
			
			if(t == null) 
				return null;

			MITEBEX_ServiceSubSystemIdentifierDescriptor descriptor = new MITEBEX_ServiceSubSystemIdentifierDescriptor();
			
			descriptor.ServiceIdentifier = t.AssemblyQualifiedName; 
			descriptor.ServiceIdentifierType = MITEBEX_ServiceSubSystemIdentifierType.AssignableClassAssemblyQualifiedName;
			
			return FindService( current , descriptor.Match );
		}

		//=====================================================================================
		///<summary>
		///Finds a Service given an arbitrary match predicate
		///</summary>
		///<param name="match">Match predicate to identify the service</param>
		///<returns>The service identified by the match, null if no service could be found</returns>
		public MITEBEX_IService FindService(MITEBEX_IService current ,Predicate<MITEBEX_IService> match)
		//=====================================================================================
		{
			Steps 		= 0;
			SearchStartTime	= DateTime.Now;

			if(current == null) 
				return null;
			
			if(match == null) 
				return null;
			
			return FindService(current , match , SearchDirection.Up);
		}

		//=====================================================================================
		///<summary>
		///Finds a Service given an arbitrary match predicate
		///</summary>
		///<param name="match">Match predicate to identify the service</param>
		///<returns>The service identified by the match, null if no service could be found</returns>
		//=====================================================================================
		private MITEBEX_IService FindService(MITEBEX_IService current, Predicate<MITEBEX_IService> match,SearchDirection direction)
		{
			if(current == null) 
				return null;

			if(match == null) 
				return null;

			if(CanContinue() == false) 
				return null;

			MITEBEX_IService serviceOutput = SearchThis(current , match);
			if(serviceOutput != null) 
				return serviceOutput;

			switch(direction)
			{
				case SearchDirection.Up    	: return SearchUp(current , match);
				case SearchDirection.Down  	: return SearchDown(current , match);
				default				: if(_log.IsErrorEnabled)_log.Error("Invalid search direction. Unable to retrieve the requested Service with match '" + match + "'");return null;
			}
		}
		//=====================================================================================
		///<summary>
		///Checks whether it is possible to continue with the search process</summary>
		///<remarks> Verifies step boundaries and timelimit
		///</remarks>
		//=====================================================================================
		private bool CanContinue()
		//=====================================================================================
		{
			//~~~~~~~~~~~~~~ Verifying step boundaries ~~~~~~~~~~~~~~~~~~~~~~
			Steps++;
			if(Steps > MaxSteps && MaxSteps > 0) 
			{
				if(_log.IsErrorEnabled)_log.Error(GetType().Name + ": Exceeded maximum number of steps " + string.Format("{0}" , MaxSteps));
				return false;
			}

			//~~~~~~~~~~~~~ Verifying elapsed time ~~~~~~~~~~~~~~~~~~~~~~~~~~~
			TimeSpan t 	= DateTime.Now - SearchStartTime;
			
			SearchTimeMilliseconds 		= t.TotalMilliseconds;
			if(SearchTimeMilliseconds >= MaxSearchTimeMilliseconds && MaxSearchTimeMilliseconds > 0)
			{
				if(_log.IsErrorEnabled)_log.Error(GetType().Name + ": Exceeded maximum search time of " + string.Format("{0}ms" , MaxSearchTimeMilliseconds));
				return false;
			}
			
			return true;
		}
		//=====================================================================================
		private MITEBEX_IService SearchUp(MITEBEX_IService current, Predicate<MITEBEX_IService> match)
		//=====================================================================================
		{
			MITEBEX_IService serviceIter = current;
			while(serviceIter.Parent != null && CanContinue())
				serviceIter = serviceIter.Parent;
			return FindService(serviceIter ,  match , SearchDirection.Down);
		}
		//=====================================================================================
		private MITEBEX_IService SearchThis(MITEBEX_IService current, Predicate<MITEBEX_IService> match)
		//=====================================================================================
		{
			if( match(current) )
				return current;
			return null;
		}
		//=====================================================================================
		private MITEBEX_IService SearchDown(MITEBEX_IService current, Predicate<MITEBEX_IService> match)
		//=====================================================================================
		{
			MITEBEX_IService[] attachedServices = current.GetAttachedServices();
			foreach(MITEBEX_IService attachedService in attachedServices)
			{
				MITEBEX_IService serviceDirect = SearchThis(attachedService , match);
				if(serviceDirect != null)
					return serviceDirect;

				MITEBEX_IService serviceIndirect = FindService(attachedService , match , SearchDirection.Down);
				if(serviceIndirect != null)
					return serviceIndirect;
			}
			return null;
		}
		//=====================================================================================
		#endregion

		#region "types"

		//=====================================================================================
		private enum SearchDirection{Up,Down};
		//=====================================================================================

		#endregion
		#region "inner types"
		#endregion
		#region "event handlers"
		#endregion
	}
}
