/*
 * Signature of one XML script command, which runs a script node for an identity and receives an
 * execution log.
 */
namespace FenreTix.Classes.Scripting {
    using System.Xml;
    using FenreTix.Classes.Security;
    using FenreTix.Classes.Events;
    using FenreTix.Classes.DesignPatterns.Factory;
    
    
    public delegate void MITEBEX_ScriptNodeCommandHandler(MITEBEX_IIdentityProfile identity, XmlNode scriptNode, MITEBEX_IEventsList executionLog);
}
