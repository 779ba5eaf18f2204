/*
 * Gives an object a replaceable builder whose output type must be a reference type.
 */
using System.Xml.Xsl;
using System.Xml.XPath;
namespace FenreTix.Classes.DesignPatterns.Builder {    
public interface MITEBEX_IHasBuilder<OutputType> where OutputType : class
    {
	    MITEBEX_IBuilder<OutputType> Builder {get;set;}
    }
}
