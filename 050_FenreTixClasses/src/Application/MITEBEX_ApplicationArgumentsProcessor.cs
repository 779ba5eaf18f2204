/*
 * Parses command-line style arguments of the form name=value into a sorted name/value table and
 * offers typed lookups that fall back to a caller-supplied default. Constructing with an args
 * array runs Initialize at once. Initialize clears the table before parsing, so a later call
 * replaces the earlier arguments instead of merging with them. The typed getters all read from
 * that same table and hand the conversion to MITEBEX_Utils. Each instance also creates its own
 * super administrator identity profile, which is exposed through Identity and passed into
 * Initialize.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.Application
{
    public class MITEBEX_ApplicationArgumentsProcessor : MITEBEX_Initialize<string[]>
    {
        public FenreTix.Classes.Security.MITEBEX_IIdentityProfile Identity
        {
            get { return this._identity; }
        }

        /// <summary>
        /// Parses args during construction, so Arguments is already filled when the constructor
        /// returns.
        /// </summary>
        public MITEBEX_ApplicationArgumentsProcessor(string[] args) : this()
        {
            Initialize(args, this.Identity);
        }

        #region Campo

        /// <summary>
        /// Uses the default string comparer, so names match exactly: "Port" and "port" are kept as
        /// separate entries.
        /// </summary>
        private readonly System.Collections.Generic.SortedList<string, string> ht = new System.Collections.Generic.SortedList<string, string>();

        private readonly MITEBEX_IIdentityProfile _identity = FenreTix.Classes.Security.MITEBEX_IdentityProfile.CreateSuperAdministrator();

        #endregion Campo

        #region Costruttori

        public MITEBEX_ApplicationArgumentsProcessor()
        {
        }

        #endregion Costruttori

        #region Proprieta'

        public System.Collections.Generic.SortedList<string, string> Arguments
        {
            get { return ht; }
        }

        #endregion Proprieta'

        #region Metodi

        /// <summary>
        /// A missing name returns defVal without calling the converter. A present value is passed,
        /// together with defVal, to MITEBEX_Utils for conversion.
        /// </summary>
        public string GetArgumentValue_String(string argName, string defVal)
        {
            if (this.Arguments.ContainsKey(argName) == true)
            {
                return MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(this.Arguments[argName], defVal);
            }
            return defVal;
        }

        public int GetArgumentValue_Int32(string argName, int defVal)
        {
            if (this.Arguments.ContainsKey(argName) == true)
            {
                return MITEBEX_Utils.SafeCastToInt32(this.Arguments[argName], defVal);
            }
            return defVal;
        }

        public bool GetArgumentValue_Boolean(string argName, bool defVal)
        {
            if (this.Arguments.ContainsKey(argName) == true)
            {
                return MITEBEX_Utils.SafeCastToBool(this.Arguments[argName], defVal);
            }
            return defVal;
        }

        public void Initialize(String[] args, MITEBEX_IIdentityProfile identity)
        {
            // Clearing first means a null or empty args array leaves the table empty instead of
            // keeping earlier entries.
            this.ht.Clear();
            if (args == null)
            {
                return;
            }
            if (args.Length == 0)
            {
                return;
            }
            string rawArgument;
            string[] splittedArgument;
            for (int i = 0; i < args.Length; i++)
            {
                rawArgument = MITEBEX_Utils.SafeCastToStringIfEmptyOrNull(args[i], string.Empty);
                // Splits on every '=', so "a=b=c" gives three parts and is dropped, and a bare
                // "flag" gives one part and is dropped as well. "name=" gives two parts and is
                // stored with an empty value.
                splittedArgument = rawArgument.Split(new char[] { '=' });
                if (splittedArgument.Length == 2)
                {
                    string argname = splittedArgument[0];
                    string argval = splittedArgument[1];
                    // An argument such as "=x" splits into an empty name and is ignored.
                    if (string.IsNullOrEmpty(argname) == false)
                    {
                        // Assigning through the indexer overwrites an earlier entry, so with
                        // "mode=a mode=b" the last one wins and the stored value is b.
                        this.ht[argname] = argval;
                        System.Console.WriteLine(argname + " = " + argval);
                    }
                }
            }
        }

        #endregion Metodi
    }
}
