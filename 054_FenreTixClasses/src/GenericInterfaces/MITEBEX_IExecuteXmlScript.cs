/*
 * Runs a script given as an XML node under an identity, recording the run into an events list.
 */
using System.Xml;

using FenreTix.Classes.Events;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IExecuteXmlScript
 {
  void ExecuteXmlScript(MITEBEX_IIdentityProfile identity,XmlNode scriptNode,MITEBEX_IEventsList executionLog);
 }
}
