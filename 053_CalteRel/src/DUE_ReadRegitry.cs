using System;
using System.IO;
using System.Text;
using Microsoft.Win32;

namespace CalteRel
{
    /// <summary>
    /// Legge dal registro la cartella di installazione e le stringhe di connessione e ne salva una copia (.reg)
    /// </summary>
    class DUE_ReadRegitry
    {
        private const string _keyDue = @"Software\SELVARIO\DUE";
        private const string _keyEasyPos = @"Software\SELVARIO\EasyPOS";

        public string InstallDirectory { get; private set; }
        public string ConnectionDB { get; private set; }
        public string connectionPOS { get; private set; }

        public DUE_ReadRegitry()
        {
            InstallDirectory = "";
            ConnectionDB = "";
            connectionPOS = "";
        }

        /// <summary>
        /// Legge la chiave del programma e la esporta nella cartella del backup
        /// </summary>
        /// <param name="_pathToSave">path dove salvare il file .reg</param>
        /// <param name="_easyPos">true per EasyPOS, false per DUE</param>
        public void save_Registry(string _pathToSave, bool _easyPos)
        {
            DUE_Log.savelog("Start registry backup");
            string keyName = _easyPos ? _keyEasyPos : _keyDue;
            try
            {
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(keyName))
                {
                    if (key == null)
                    {
                        DUE_Log.savelog("Chiave di registro non trovata: " + keyName);
                        return;
                    }
                    InstallDirectory = Convert.ToString(key.GetValue("InstallDirectory", ""));
                    ConnectionDB = Convert.ToString(key.GetValue("ConnectionDB", ""));
                    connectionPOS = Convert.ToString(key.GetValue("ConnectionPOS", ""));

                    using (StreamWriter w = new StreamWriter(_pathToSave + @"\" + (_easyPos ? "EasyPOS" : "DUE") + ".reg", false, Encoding.Unicode))
                    {
                        w.Write("Windows Registry Editor Version 5.00\r\n");
                        exportKey(w, key, @"HKEY_CURRENT_USER\" + keyName);
                    }
                }
                DUE_Log.savelog("End registry backup");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore registry backup: \n\r{0}", ex));
            }
        }

        private static void exportKey(StreamWriter w, RegistryKey key, string fullName)
        {
            w.Write("\r\n[{0}]\r\n", fullName);
            foreach (string name in key.GetValueNames())
            {
                string line = name == "" ? "@=" : "\"" + escape(name) + "\"=";
                object value = key.GetValue(name, null, RegistryValueOptions.DoNotExpandEnvironmentNames);
                switch (key.GetValueKind(name))
                {
                    case RegistryValueKind.DWord:
                        line += "dword:" + ((int)value).ToString("x8");
                        break;
                    case RegistryValueKind.String:
                        line += "\"" + escape((string)value) + "\"";
                        break;
                    default:
                        byte[] bytes = value as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(value) + "\0");
                        line += "hex:" + BitConverter.ToString(bytes).Replace("-", ",").ToLowerInvariant();
                        break;
                }
                w.Write(line + "\r\n");
            }
            foreach (string sub in key.GetSubKeyNames())
                using (RegistryKey subKey = key.OpenSubKey(sub))
                    exportKey(w, subKey, fullName + @"\" + sub);
        }

        private static string escape(string text)
        {
            return text.Replace(@"\", @"\\").Replace("\"", "\\\"");
        }
    }
}
