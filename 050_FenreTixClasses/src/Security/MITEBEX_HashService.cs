/*
 * Abstract service contract that turns a string into a hashed string; subclasses choose the
 * algorithm.
 */
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Security
{        
    public abstract class MITEBEX_HashService : MITEBEX_Service
    {
        protected MITEBEX_HashService(MITEBEX_IService parent) : base(parent) { }
        public abstract string GetHashedString(string sourceString); 
    }
}
