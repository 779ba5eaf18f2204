using System.Collections.Generic;

namespace Due.OrderMan.Core
{
    /// <summary>
	/// Se HandledFunctions prevede * allora questa lista è la totalità delle funzioni conosciute da OrderMan
	/// </summary>
	public sealed class Due_OrderManFunctionsList : SortedDictionary<string, Due_OrderManFunction>
	{
        /// <summary>
        /// Inizializza la lista vuota
        /// </summary>
        public Due_OrderManFunctionsList() : base() { }
    }
}
