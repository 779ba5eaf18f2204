/*
 * Dispatches XML script nodes to handlers chosen by element name. The command table starts with a
 * built-in commandsGroup handler, and providers extend it through SubscribeScriptingCapabilities.
 * ExecuteXmlScript looks up the node's name and calls the bound handler with the identity, the
 * node and the execution log. The built-in handler feeds each child node back into
 * ExecuteXmlScript, so groups can nest to any depth.
 */
using System.Collections.Generic;
using System.Xml;
using FenreTix.Classes.Events;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Scripting
{
    public class MITEBEX_ScriptingSubSystem : MITEBEX_Service, MITEBEX_IExecuteXmlScript
    {
        /// <summary>
        /// Exposes the live table, so callers can add or remove bindings directly without the
        /// duplicate check in SubscribeScriptingCapabilities.
        /// </summary>
        public SortedList<string, MITEBEX_ScriptNodeCommandHandler> ScriptCommandsBinding
        {
            get { return _scriptCommandsBinding; }
        }

        private readonly SortedList<string, MITEBEX_ScriptNodeCommandHandler> _scriptCommandsBinding = new SortedList<string, MITEBEX_ScriptNodeCommandHandler>();

        public MITEBEX_ScriptingSubSystem(MITEBEX_IService o) : base(o)
        {
            //attach an internal command
            _scriptCommandsBinding.Add("commandsGroup", new MITEBEX_ScriptNodeCommandHandler(ExecuteXmlScript_CommandsGroup));
        }

        public override string Name
        {
            get { return "Scripting subsystem"; }
        }

        /// <summary>
        /// Merges the provider's handlers into the table and returns the provider's own list, or a
        /// new empty list when the type check fails.
        /// </summary>
        public SortedList<string,MITEBEX_ScriptNodeCommandHandler> SubscribeScriptingCapabilities(MITEBEX_IHasXmlScriptingCapabilities scriptingProvider)
        {
            if (scriptingProvider == null)
            {
                throw new MITEBEX_ArgumentNullException(730, "scriptingProvider", "Cannot use a null provider to wire-up scripting capabilities");
            }

            SortedList<string, MITEBEX_ScriptNodeCommandHandler> AddedCommands;

            if (MITEBEX_UtilsReflection.IsInstanceDerivedFromType(scriptingProvider, typeof(MITEBEX_IHasXmlScriptingCapabilities)) == true)
            {
                AddedCommands = scriptingProvider.GetXmlScriptingHandlers();
                if(AddedCommands != null)
                {
                    foreach (KeyValuePair<string, MITEBEX_ScriptNodeCommandHandler> item in AddedCommands)
                    {
                        // A clash with an existing name aborts with code 731, but bindings merged
                        // from this provider before the clash stay in the table.
                        if(_scriptCommandsBinding.ContainsKey(item.Key) == true)
                        {
                            throw new MITEBEX_InvalidOperationException(731, "Cannot subscribe to the scripting capabilities of '" + scriptingProvider + "' because the given command binding '"+item.Key+"' already exists");
                        }

                        _scriptCommandsBinding.Add(item.Key, item.Value);
                    }
                }
            }
            else
            {
                AddedCommands = new SortedList<string, MITEBEX_ScriptNodeCommandHandler>();
            }

            return AddedCommands;
        }

        public void ExecuteXmlScript(MITEBEX_IIdentityProfile identity, XmlNode scriptNode, MITEBEX_IEventsList executionLog)
        {
            if (scriptNode == null)
            {
                throw new MITEBEX_ArgumentNullException(732, "scriptNode", "Cannot execute a null script node");
            }

            // Node names without a binding are skipped silently; this includes text and comment
            // nodes, whose names start with '#'. executionLog is touched only when a binding is
            // found.
            if (_scriptCommandsBinding.ContainsKey(scriptNode.Name) == true)
            {
                executionLog.Add(new MITEBEX_Event("Found command " + scriptNode.Name, string.Empty));
                // The handler runs synchronously, and any exception it throws propagates to the
                // caller.
                _scriptCommandsBinding[scriptNode.Name](identity, scriptNode, executionLog);
            }
        }

        private void ExecuteXmlScript_CommandsGroup(MITEBEX_IIdentityProfile identity, XmlNode scriptNode, MITEBEX_IEventsList executionLog)
        {
            // The group's name attribute labels the log lines and defaults to "Anonymous".
            string tag = MITEBEX_UtilsXml.SafeAttributeGet(scriptNode, "name", "Anonymous");
            executionLog.Add(new MITEBEX_Event("Begin executing '" + tag + "' commands group", string.Empty));
            
            // For example, a group named "init" with children a and b logs Begin, then "Executing
            // command init[0] -> a" plus the found-command line if a is bound, then the same for
            // b, then End.
            for (int c = 0; c < scriptNode.ChildNodes.Count; c++)
            {
                XmlNode nodo = scriptNode.ChildNodes[c];
                executionLog.Add(new MITEBEX_Event("Executing command " + tag + "[" + c + "] -> " + nodo.Name, string.Empty));
                // Because of the recursion, a nested commandsGroup runs all of its own children
                // before this loop moves on to the next sibling.
                ExecuteXmlScript(identity, nodo, executionLog);
            }

            executionLog.Add(new MITEBEX_Event("End executing commands group", string.Empty));
        }
    }
}
