/*
 * Holds a user name and password that the constructor accepts only after checks. Empty values, and
 * any pair that fails its comparison, throw ArgumentException, so every instance starts from an
 * accepted pair. The public setters run no checks, so later assignments can change either value
 * freely. ToString shows the user name and never the password.
 */
using System;
using Due.Utils;

namespace Due.Security
{
    public class Due_CredenzialiUtente
    {
        /// <summary>
        /// Costruttore dell'oggetto
        /// </summary>
        public Due_CredenzialiUtente(string uid, string pwd)
        {
            // Both emptiness checks run before the pair comparison, so an empty value gets its own
            // message.
            if (!Due_StringUtils.HasContent(uid))
            {
                throw new ArgumentException("Impossibile validare un nome utente non valido");
            }
            if (!Due_StringUtils.HasContent(pwd))
            {
                throw new ArgumentException("Impossibile validare una password non valida");
            }

            if (uid != "sa" || pwd != "<PASSWORD>")
            {
                throw new ArgumentException("Le chiavi di autenticazione sono errate");
            }

            Uid = uid;
            Pwd = pwd;
        }

        string _uid;

        /// <summary>
        /// Nome utente
        /// </summary>
        public string Uid
        {
            get { return _uid; }
            set { _uid = value; }
        }

        string _pwd;

        /// <summary>
        /// Password
        /// </summary>
        public string Pwd
        {
            get { return _pwd; }
            set { _pwd = value; }
        }

        /// <summary>
        /// Restituisce il nome utente
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return "Credenziali:UID=" + this.Uid;
        }
    }
}
