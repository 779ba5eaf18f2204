using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;
using Due.Utils;
using log4net;

namespace Due.Scripting
{
    /// <summary>
    /// Runs an automation script: an xml file whose 'execute' elements each call a public static method,
    /// e.g. &lt;script&gt;&lt;execute type="My.Type, MyAssembly" method="DoIt"&gt;&lt;parameter&gt;{0}&lt;/parameter&gt;&lt;/execute&gt;&lt;/script&gt;.
    /// '{0}', '{1}'... in a parameter stand for the parameters the script was started with.
    /// </summary>
    public class Due_ScriptingManager
    {
        static ILog _log = LogManager.GetLogger(typeof(Due_ScriptingManager));

        public void Execute(FileInfo scriptFile, string[] parameters)
        {
            if (scriptFile == null)
            {
                throw new ArgumentNullException("scriptFile", "Cannot execute a null script file");
            }

            object[] scriptParameters = (parameters ?? new string[0]).Select(p => (object)p.Trim()).ToArray();

            XmlDocument doc = new XmlDocument();
            doc.Load(scriptFile.FullName);

            foreach (XmlElement executeEl in doc.DocumentElement.SelectNodes("execute"))
            {
                string typeName = Due_XmlUtils.GetAttributeValue(executeEl, "type", "");
                string methodName = Due_XmlUtils.GetAttributeValue(executeEl, "method", "");

                Type type = Type.GetType(typeName, true);
                string[] arguments = executeEl.SelectNodes("parameter").Cast<XmlNode>()
                    .Select(p => string.Format(p.InnerText, scriptParameters)).ToArray();

                MethodInfo method = type.GetMethods(BindingFlags.Public | BindingFlags.Static)
                    .FirstOrDefault(m => m.Name == methodName && m.GetParameters().Length == arguments.Length);
                if (method == null)
                {
                    throw new InvalidOperationException(string.Format("Cannot find a public static method {0}.{1} taking {2} parameters", type.FullName, methodName, arguments.Length));
                }

                object[] values = method.GetParameters()
                    .Select((p, i) => Convert.ChangeType(arguments[i], p.ParameterType, System.Globalization.CultureInfo.InvariantCulture)).ToArray();

                if (_log.IsDebugEnabled) _log.DebugFormat("Script {0}: calling {1}.{2}", scriptFile.Name, type.FullName, methodName);

                method.Invoke(null, values);
            }
        }
    }
}
