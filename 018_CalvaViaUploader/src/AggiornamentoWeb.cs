/*
 * Holds one record of a pending change, with numeric codes for the kind of data and the kind of
 * operation plus two code strings, and turns it into a single log line. GetInfoForLog calls three
 * private lookups that map the numeric codes to Italian labels and pick which code string
 * identifies the item.
 */
using System;

namespace CalvaViaUploader
{
    public class AggiornamentoWeb
    {
        public Int32 Id { get; set; }
        public Int32 Tipodato { get; set; }
        public Int32 TipoOperazione { get; set; }
        public String Codice1 { get; set; }
        public String Codice2 { get; set; }
        public String Descrizione { get; set; }
        public Boolean ChangedIMG { get; set; }
        public Boolean Processato { get; set; }


        /// <summary>
        /// The result combines the three lookups. For example, Id 42, TipoOperazione 2, Tipodato 1
        /// and Codice2 "A7" give "ID Modifica: 42 - Cancellazione - Prodotto - ID Dato: A7".
        /// </summary>
        public String GetInfoForLog()
        {

            String id = Id.ToString();
            String opt = GetOperationTypeName();
            String enty = GetEntityTypeName();
            String key = GetEntityKey();

            return String.Format("ID Modifica: {0} - {1} - {2} - ID Dato: {3}", id, opt, enty,key);
        }

        /// <summary>
        /// Only the values 1 to 3 have labels. Any other value, including the default 0, gets the
        /// fallback label instead of throwing, so building a log line never fails on an unknown
        /// code.
        /// </summary>
        private String GetOperationTypeName()
        {
            String oprName=String.Empty;

            switch (TipoOperazione)
            {
                case 1:
                    oprName = "Inserimento/Aggiornamento";
                    break;
                case 2:
                    oprName = "Cancellazione";
                    break;
                case 3:
                    oprName = "Aggiornamento giacenze";
                    break;
                default:
                    oprName = "Tipo di operazione non gestita";
                    break;
            }
            return oprName;
        }

        /// <summary>
        /// Codes 6 and 12 both produce "Cliente", so the log line alone cannot tell them apart.
        /// Unlisted codes such as 2 or 8 get the fallback label.
        /// </summary>
        private String GetEntityTypeName()
        {
            String entityName = String.Empty;
            switch (Tipodato)
            {
                case 1:
                    entityName = "Prodotto";
                    break;
                case 5:
                    entityName = "Dato aggiuntivo";
                    break;
                case 6:
                    entityName = "Cliente";
                    break;
                case 7:
                    entityName = "Categoria";
                    break;
                case 10:
                    entityName = "Gruppo varianti";
                    break;
                case 11:
                    entityName = "Valore variante";
                    break;
                case 12:
                    entityName = "Cliente";
                    break;
                case 13:
                    entityName = "Destinazione";
                    break;

                default:
                    entityName = "Tipo di dato non gestito";
                    break;
            }


            return entityName;

        }

        /// <summary>
        /// Keep this switch in step with GetEntityTypeName: a type listed there but not here gets a
        /// label but an empty key. Only type 1 reads Codice2. If the chosen property was never set,
        /// the key is null, and String.Format writes it as empty text.
        /// </summary>
        private String GetEntityKey()
        {
            String key = String.Empty;
            switch (Tipodato)
            {
                case 1:
                    key = this.Codice2;
                    break;
                case 5:
                    key = this.Codice1;
                    break;
                case 6:
                    key = this.Codice1;
                    break;
                case 7:
                    key = this.Codice1;
                    break;
                case 10:
                    key = this.Codice1;
                    break;
                case 11:
                    key = this.Codice1;
                    break;
                case 12:
                    key = this.Codice1;
                    break;
                case 13:
                    key = this.Codice1;
                    break;

                default:
                    key = String.Empty;
                    break;
            }


            return key;

        }

    }
}
