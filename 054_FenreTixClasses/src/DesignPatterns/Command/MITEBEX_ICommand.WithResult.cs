/*
 * A command that takes one parameter and returns a result of ReturnType.
 */
using System.Xml.Xsl;
using System.Xml.XPath;

namespace FenreTix.Classes.DesignPatterns.Command {    
public interface MITEBEX_ICommand<ParamType,ReturnType>
    {
		ReturnType Execute(ParamType param);
	}
}
