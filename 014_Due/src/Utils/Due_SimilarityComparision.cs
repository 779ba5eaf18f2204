namespace Due.Utils
{
    /// <summary>
    /// Classe di utilità per l'effettuazione di comparazioni tra valori
    /// </summary>
    public class Due_SimilarityComparision
	{
        #region Proprietà pubbliche

        /// <summary>
        /// Risultato del confronto. True = comparazione ok; false = non corrispodenti
        /// </summary>
        public bool Result
        {
            get;
            set;
        }

        /// <summary>
        /// Tolleranza, se eventualmente specificata
        /// </summary>
        public object Epsilon
        {
            get;
            set;
        }

        /// <summary>
        /// Obiettivo della comparazione
        /// </summary>
        public string Target
        {
            get;
            set;
        }

        /// <summary>
        /// Valore originale
        /// </summary>
        public object OldValue
        {
            get;
            set;
        }

        /// <summary>
        /// Nuovo valore da comparare
        /// </summary>
        public object NewValue
        {
            get;
            set;
        }

        /// <summary>
        /// Motivazione di un esito negativo
        /// </summary>
        public string Message
        {
            get;
            set;
        }

        #endregion

        #region Metodi pubblici

        /// <summary>
        /// Ritorna il testo in formato leggibile dell'esito del confronto
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            string result = "Comparision";

            if (Result) { result += " succeeded"; }
            else { result += " failed"; }

            if (Target.HasContent()) { result += " on " + Target + "."; }

            // Se il risultato è ok, si aggiungono informazioni di dettaglio (se presenti)
            // altrimenti si aggiungono informazioni differenziali

            if (!Result)
            {
                result += "\r\n - Old value = " + OldValue;
                result += "\r\n - New value = " + NewValue;

                if (Epsilon != null)
                {
                    result += "\r\n - Tolerance = " + Epsilon;
                }

                if (Message.HasContent())
                {
                    result += "\r\n - Motivation: " + Message;
                }
            }
            else if (Message.HasContent())
            {
                result += " Details: " + Message;
            }

            return result;
        }

        #endregion
    }
}
