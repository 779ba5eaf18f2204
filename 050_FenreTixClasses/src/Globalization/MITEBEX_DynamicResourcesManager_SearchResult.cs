/*
 * Pairs a found resource object with its assembly; both are fixed at construction and may be null,
 * and the dynamic resources manager always passes a null assembly.
 */
using System.Reflection;
using System;

namespace FenreTix.Classes.Globalization
{
	[Serializable()]
	public sealed class MITEBEX_DynamicResourcesManager_SearchResult : MITEBEX_IDynamicResourcesManager_SearchResult
	{
		private readonly Assembly resAsm;
		private readonly object resObj;
		
		public Assembly ResourceAssembly
		{
			get
			{
				return resAsm;
			}
		}

		public object ResourceObject
		{
			get
			{
				return resObj;
			}
		}

		public MITEBEX_DynamicResourcesManager_SearchResult(object o, Assembly a)
		{
			this.resObj = o;
			this.resAsm = a;
		}
	}
}
