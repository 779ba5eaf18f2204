/*
 * Runs XML automation scripts chosen in three ways: by folder, by a semicolon-separated list of
 * names, or by the 'scs' startup argument. Every entry point ends in
 * ExecuteAutomationScript(FileInfo, string[]), which hands the file and its parameters to a new
 * Due_ScriptingManager. Named entries may carry parameters as NAME(P1,P2), which are parsed into
 * the parameter array, while folder runs pass none. No method here catches script failures, so an
 * exception from one script stops the scripts after it.
 */
using System;
using Due.Utils;
using System.IO;
using System.Collections;
using log4net;

namespace Due.Scripting
{
    public static class Due_ScriptingUtils
    {
        static ILog _log = LogManager.GetLogger(typeof(Due_ScriptingUtils));

        public const string SCRIPT_FILE_EXTENSION = ".xml";


        /// <summary>
        /// Se il DirectoryInfo passato è visibile, esegue qui dentro i file .xml trovati
        /// </summary>        
        public static void ExecuteAutomationScripts(this DirectoryInfo automationFolder)
        {
            // A null or missing folder is silently ignored, so callers can pass an optional folder
            // without checking it first.
            if (automationFolder == null)
            {
                return;
            }

            if (!automationFolder.Exists)
            {
                return;
            }

            if (_log.IsInfoEnabled)
            {
                _log.InfoFormat("Executing automation scripts in folder '{0}'...", automationFolder.FullName);
            }

            // Files run one after another in the order GetFiles returns them, which is not
            // guaranteed to be sorted, and each gets null parameters.
            FileInfo[] scriptFileList = automationFolder.GetFiles("*" + SCRIPT_FILE_EXTENSION);

            foreach (FileInfo scriptFile in scriptFileList)
            {                
                ExecuteAutomationScript(scriptFile, null);
            }

            if (_log.IsInfoEnabled)
            {
                _log.InfoFormat("Executed automation scripts in folder '{0}'", automationFolder.FullName);
            }
        }

        public static void ExecuteAutomationScriptsByStartupArguments(Hashtable startupArguments, string automationFolderPath, bool checkIfFileExists)
        {
            // Null or empty arguments do nothing. Otherwise only the 'scs' entry is read, and a
            // missing entry becomes string.Empty.
            if (startupArguments != null && startupArguments.Count > 0)
            {
                if (_log.IsInfoEnabled)
                {
                    _log.InfoFormat("Executing scripts from arguments '{0}'...", Due_ApplicationArgumentsUtils.ToString(startupArguments));
                }

                string automationScriptsString = Due_StringUtils.ToString(startupArguments["scs"], string.Empty);

                ExecuteAutomationScripts(automationScriptsString, automationFolderPath, checkIfFileExists);

                if (_log.IsInfoEnabled)
                {
                    _log.InfoFormat("Scripts executed from arguments '{0}'", Due_ApplicationArgumentsUtils.ToString(startupArguments));
                }
            }
        }

        public static void ExecuteAutomationScripts(string scriptNamesCsv, string automationFolderPath, bool checkIfFileExists)
        {
            if (Due_StringUtils.HasContent(scriptNamesCsv))
            {
                if (_log.IsInfoEnabled)
                {
                    _log.InfoFormat("Executing scripts '{0}...", scriptNamesCsv);
                }

                //CSV delle scripts
                string[] scriptNames = scriptNamesCsv.Split(new string[] { ";" }, StringSplitOptions.RemoveEmptyEntries);

                // Example: 'A;B(1,2);;' gives 'A' and 'B(1,2)', since the split drops empty
                // entries; any entry failing HasContent is skipped as well.
                foreach (string script in scriptNames)
                {
                    if(Due_StringUtils.HasContent(script))
                    {
                        ExecuteAutomationScript(script, automationFolderPath, checkIfFileExists);
                    }
                }

                if (_log.IsInfoEnabled)
                {
                    _log.InfoFormat("Executed scripts '{0}", scriptNamesCsv);
                }
            }
        }

        /// <summary>
        /// Parse the scriptName for source code and parameters, then call ExecuteAutomationScript function.
        /// script name can have parameters in it, in this way: "SCRIPTFILENAME(PARAM1, PARAM2, ...)"
        /// </summary>        
        public static void ExecuteAutomationScript(string scriptName, string automationFolderPath, bool checkIfFileExists)
        {
            if (!Due_StringUtils.HasContent(scriptName))
            {
                throw new ArgumentException("Cannot execute a null or empty script name", "scriptName");
            }
            
            // Example: ' Backup(x, y) ' trims to 'Backup(x, y)' and splits into 'Backup' and 'x,
            // y)'. A second '(' as in 'A(b(c))' gives three tokens and is rejected.
            string[] scriptSplitted = scriptName.Trim().Split('(');

            string[] parameters = null;

            if (scriptSplitted.Length > 2)
            {                                
                throw new ArgumentException("Too much tokens in script name: " + scriptName, "scriptName");
            }
            else if (scriptSplitted.Length < 1)
            {
                throw new ArgumentException("Too few tokens in script name: " + scriptName, "scriptName");
            }
            else if (scriptSplitted.Length == 2)
            {
                string parametersString = scriptSplitted[1];

                if (!parametersString.EndsWith(")"))
                {
                    throw new ArgumentException("Syntax error in script name. Missing ')' at the end of the name: " + scriptName, "scriptName");
                }

                // The closing ')' is cut off and the rest is split on commas without trimming, so
                // 'x, y' becomes 'x' and ' y', and 'A()' yields one empty parameter.
                parametersString = parametersString.Substring(0, parametersString.Length - 1);

                parameters = parametersString.Split(',');
            }

            // Without parentheses, parameters stays null. The name is trimmed and '.xml' appended,
            // so 'Backup' resolves to Backup.xml inside automationFolderPath; Path.Combine throws
            // if that path is null.
            string scriptFileName = scriptSplitted[0].Trim() + SCRIPT_FILE_EXTENSION;

            string scriptFilePath = Path.Combine(automationFolderPath, scriptFileName);

            FileInfo scriptFile = new FileInfo(scriptFilePath);

            // A missing file is logged and skipped only when checkIfFileExists is true; otherwise
            // the path goes on to the manager as it is.
            if (checkIfFileExists && !scriptFile.Exists)
            {
                _log.Info("Script file was not found (maybe is in another directory ?): " + scriptFile.FullName);
                return;
            }

            ExecuteAutomationScript(scriptFile, parameters);
        }

        /// <summary>
        /// Carica un file di tipo xml e esegue lo script al suo interno
        /// </summary>        
        public static void ExecuteAutomationScript(this FileInfo scriptFilePath, string[] parameters)
        {
            if (_log.IsInfoEnabled)
            {
                _log.InfoFormat("Executing script file '{0}'...", scriptFilePath);
            }

            // A new manager is created for each file, so no manager instance is shared between
            // scripts.
            Due_ScriptingManager sm = new Due_ScriptingManager();
            sm.Execute(scriptFilePath, parameters);

            if (_log.IsInfoEnabled)
            {
                _log.InfoFormat("Executed script file '{0}'", scriptFilePath);
            }
        }
    }
}
