using System;
using System.Data.SqlClient;
using System.Xml.Serialization;
using Due.Utils;

namespace Due.Sys
{
    /// <summary>
    /// Descrive le informazioni relative all'installazione di SQL Server sulla macchina corrente
    /// </summary>
    public class Due_SqlServerInfo
    {
        /// <summary>
        /// True se SQL Server risulta installato sulla macchina, altrimenti false
        /// </summary>
        public bool IsInstalled { get; set; }

        /// <summary>
        /// La versione installata di SQL Server
        /// </summary>
        public string Version { get; set; }

        /// <summary>
        /// L'edizione installata di SQL Server
        /// </summary>
        public string Edition { get; set; }
   }
}
