using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Win32;

namespace CalteRel
{
    /// <summary>
    /// Legge dal registro la cartella di installazione e le stringhe di connessione e ne salva una copia (.reg);
    /// nel ripristino rilegge la copia, la rimette nel registro e allinea le stringhe ai database ripristinati
    /// </summary>
    class DUE_ReadRegitry
    {
        private const string _keyDue = @"Software\SELVARIO\DUE";
        private const string _keyEasyPos = @"Software\SELVARIO\EasyPOS";
        private const string _hkcu = @"HKEY_CURRENT_USER\";

        // chiavi e valori (con il tipo) letti dal file .reg, la prima e' la chiave del programma
        private List<KeyValuePair<string, Dictionary<string, (object value, RegistryValueKind kind)>>> _regKeys = new List<KeyValuePair<string, Dictionary<string, (object value, RegistryValueKind kind)>>>();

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

        /// <summary>
        /// Legge il file .reg del backup: la cartella di installazione e le stringhe di connessione
        /// </summary>
        /// <param name="_regFile">file .reg salvato da save_Registry</param>
        public void read_RegFile(string _regFile)
        {
            try
            {
                Dictionary<string, (object value, RegistryValueKind kind)> values = null;
                foreach (string line in File.ReadAllLines(_regFile))
                {
                    if (line.StartsWith("[") && line.EndsWith("]"))
                    {
                        values = new Dictionary<string, (object value, RegistryValueKind kind)>();
                        _regKeys.Add(new KeyValuePair<string, Dictionary<string, (object value, RegistryValueKind kind)>>(line.Substring(1, line.Length - 2).Substring(_hkcu.Length), values));
                    }
                    else if (values != null && (line.StartsWith("@=") || line.StartsWith("\"")))
                    {
                        int i = 0;
                        string name = line.StartsWith("@=") ? "" : unescape(line, ref i);
                        string data = line.Substring(i + 2);
                        if (data.StartsWith("\""))
                        {
                            i = 0;
                            values[name] = (unescape(data, ref i), RegistryValueKind.String);
                        }
                        else if (data.StartsWith("dword:"))
                            values[name] = (Convert.ToInt32(data.Substring(6), 16), RegistryValueKind.DWord);
                        else if (data.StartsWith("hex"))
                        {
                            byte[] bytes = data.EndsWith(":") ? new byte[0] : Array.ConvertAll(data.Substring(data.IndexOf(':') + 1).Split(','), b => Convert.ToByte(b, 16));
                            if (data.StartsWith("hex:"))
                                values[name] = (bytes, RegistryValueKind.Binary);
                            else if (data.StartsWith("hex(7):"))
                                values[name] = (Encoding.Unicode.GetString(bytes).Split(new[] { '\0' }, StringSplitOptions.RemoveEmptyEntries), RegistryValueKind.MultiString);
                            else if (data.StartsWith("hex(2):"))
                                values[name] = (Encoding.Unicode.GetString(bytes).TrimEnd('\0'), RegistryValueKind.ExpandString);
                            else if (data.StartsWith("hex(b):"))
                                values[name] = (BitConverter.ToInt64(bytes, 0), RegistryValueKind.QWord);
                        }
                    }
                }
                Dictionary<string, (object value, RegistryValueKind kind)> program = _regKeys[0].Value;
                InstallDirectory = program.ContainsKey("InstallDirectory") ? Convert.ToString(program["InstallDirectory"].value) : "";
                ConnectionDB = program.ContainsKey("ConnectionDB") ? Convert.ToString(program["ConnectionDB"].value) : "";
                connectionPOS = program.ContainsKey("ConnectionPOS") ? Convert.ToString(program["ConnectionPOS"].value) : "";
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore lettura file reg: \n\r{0}", ex));
            }
        }

        /// <summary>
        /// Rimette nel registro le chiavi lette dal file .reg
        /// </summary>
        public void restore_Registry()
        {
            DUE_Log.savelog("Start registry restore");
            try
            {
                foreach (KeyValuePair<string, Dictionary<string, (object value, RegistryValueKind kind)>> regKey in _regKeys)
                    using (RegistryKey key = Registry.CurrentUser.CreateSubKey(regKey.Key))
                        foreach (KeyValuePair<string, (object value, RegistryValueKind kind)> value in regKey.Value)
                            key.SetValue(value.Key, value.Value.value, value.Value.kind);
                DUE_Log.savelog("End registry restore");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore registry restore: \n\r{0}", ex));
            }
        }

        /// <summary>
        /// Allinea il registro ai database ripristinati: le stringhe di connessione puntano al database ripristinato
        /// </summary>
        /// <param name="_restoredDB">nome del database salvato -> nome del database ripristinato</param>
        public void allign_Registry(Dictionary<string, string> _restoredDB)
        {
            DUE_Log.savelog("Start registry allign");
            try
            {
                using (RegistryKey key = Registry.CurrentUser.CreateSubKey(_regKeys[0].Key))
                {
                    foreach (string name in new[] { "ConnectionDB", "ConnectionPOS" })
                    {
                        string connection = Convert.ToString(key.GetValue(name, ""));
                        string restored;
                        if (connection != "" && _restoredDB.TryGetValue(databaseOf(connection), out restored))
                            key.SetValue(name, _catalog.Replace(connection, "${key}" + restored));
                    }
                    ConnectionDB = Convert.ToString(key.GetValue("ConnectionDB", ""));
                    connectionPOS = Convert.ToString(key.GetValue("ConnectionPOS", ""));
                }
                DUE_Log.savelog("End registry allign");
            }
            catch (Exception ex)
            {
                DUE_Log.savelog(String.Format("Errore registry allign: \n\r{0}", ex));
            }
        }

        // il database di una stringa di connessione (Initial Catalog o Database)
        private static readonly Regex _catalog = new Regex(@"(?<key>(^|;)\s*(Initial Catalog|Database)\s*=\s*)[^;]*", RegexOptions.IgnoreCase);

        public static string databaseOf(string _connection)
        {
            Match m = _catalog.Match(_connection);
            return m.Success ? m.Value.Substring(m.Groups["key"].Length).Trim() : "";
        }

        // il testo tra virgolette che comincia in _text[i], senza gli escape; i va sulla virgoletta di chiusura
        private static string unescape(string _text, ref int i)
        {
            StringBuilder text = new StringBuilder();
            for (i++; _text[i] != '"'; i++)
                text.Append(_text[i] == '\\' ? _text[++i] : _text[i]);
            return text.ToString();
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
                    case RegistryValueKind.MultiString:
                        line += "hex(7):" + hex(Encoding.Unicode.GetBytes(String.Concat(Array.ConvertAll((string[])value, s => s + "\0")) + "\0"));
                        break;
                    case RegistryValueKind.ExpandString:
                        line += "hex(2):" + hex(Encoding.Unicode.GetBytes((string)value + "\0"));
                        break;
                    case RegistryValueKind.QWord:
                        line += "hex(b):" + hex(BitConverter.GetBytes((long)value));
                        break;
                    default:
                        line += "hex:" + hex(value as byte[] ?? Encoding.Unicode.GetBytes(Convert.ToString(value) + "\0"));
                        break;
                }
                w.Write(line + "\r\n");
            }
            foreach (string sub in key.GetSubKeyNames())
                using (RegistryKey subKey = key.OpenSubKey(sub))
                    exportKey(w, subKey, fullName + @"\" + sub);
        }

        // i byte come li scrive regedit: esadecimali separati da virgole
        private static string hex(byte[] bytes)
        {
            return BitConverter.ToString(bytes).Replace("-", ",").ToLowerInvariant();
        }

        private static string escape(string text)
        {
            return text.Replace(@"\", @"\\").Replace("\"", "\\\"");
        }
    }
}
