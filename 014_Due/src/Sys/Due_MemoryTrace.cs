using System;
using System.Diagnostics;

namespace Due.Sys
{
    /// <summary>
    /// Rappresenta una misurazione del consumo di memoria privata
    /// </summary>
    public class Due_MemoryTrace : Due_IHasDescription
    {
        /// <summary>
        /// Costruttore parametrico della classe <see cref="Due_MemoryTrace"/>
        /// </summary>
        /// <param name="context">Il contesto</param>
        /// <param name="description">La descrizione</param>
        public Due_MemoryTrace(string context, string description)
            : this(context)
        {
            Description = description;
        }

        /// <summary>
        /// Costruttore parametrico della classe <see cref="Due_MemoryTrace"/>
        /// </summary>
        /// <param name="context">Il contesto</param>
        public Due_MemoryTrace(string context)
        {
            Context = context;
            CreatedOn = DateTime.Now;
            PrivateMemorySize64 = Process.GetCurrentProcess().PrivateMemorySize64;
        }
        /// <summary>
        /// Ottiene il valore della memoria privata
        /// </summary>
        public long PrivateMemorySize64 { get; private set; }

        /// <summary>
        /// Ottiene il timestamp di creazione
        /// </summary>
        public DateTime CreatedOn { get; private set; }

        /// <summary>
        /// Ottiene il contesto
        /// </summary>
        public string Context { get; private set; }

        /// <summary>
        /// Ottiene la descrizione
        /// </summary>
        public string Description { get; private set; }

        public override string ToString()
        {
            return string.Format("{0} | {1} | {2}. {3}",CreatedOn,PrivateMemorySize64,Context,Description);
        }
    }
}
