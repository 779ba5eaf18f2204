/*
 * Builds an output object in two steps: Start takes its parameters in a Hashtable, and End returns
 * the result.
 */
using System.Xml.Xsl;
using System.Xml.XPath;
using System.Collections;
namespace FenreTix.Classes.DesignPatterns.Builder {    
public interface MITEBEX_IBuilder<OutputType> where OutputType : class 
	{
		void Start(Hashtable startParameters);
		OutputType End();
	}
}
