using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using UPBClient;
using static UPBClient.NCRCLient;
using System.Data;

namespace UPBSimpleClient
{
    public class BuoniPasto
    {
        #region declaration
        private List<ReportData> listaCodici = new List<ReportData>();

        private string _reciptNumber;
        private string _cashier;
  
        private int transRead = 1;
        #endregion
        #region CostructorDistructorRegion
        public BuoniPasto(string ReciptNumber, string Cashier)
        {
            _reciptNumber = ReciptNumber;
            _cashier = Cashier;
        }
        #endregion
        #region PublicRegion
        /// <summary>
        /// recupero la lista dei ticket già letti
        /// </summary>
        /// <returns></returns>
        public List<ReportData> ListaCodici
        {
            get
            {
                return listaCodici;
            }
        }
        /// <summary>
        /// funzione che di restituisce il totale degli importi dei ticket letti
        /// </summary>
        /// <returns></returns>
        public decimal TotalNow()
        {
            return ListaCodici.Sum(ci => ci.Amount);
        }
        /// <summary>
        /// rimuovo il ticket dalla lista dei ticket letti
        /// </summary>
        /// <param name="Code"></param>
        public void RemoveCode(string Code)
        {
            ListaCodici.RemoveAll(ci => ci.Code == Code);
        }
        /// <summary>
        /// lettura e aggiunta alla lista
        /// </summary>
        /// <param name="Code"></param>
        /// <returns></returns>
        public decimal ReadNew(string Code)
        {
            if (ListaCodici.Any(ci => ci.Code == Code)) { throw new DuplicateNameException("Codice già esistente"); }
            
            try
            {
                tcNCRUPBUVData_v2 in_element = new tcNCRUPBUVData_v2();
                tcNCRUPBUVResult_v2 out_element = new tcNCRUPBUVResult_v2();
                
                decimal amount = ReadAmount(Code,ref in_element,ref out_element);
                if (amount > 0)
                {
                    ReportData ci = new ReportData();
                    ci.Amount = amount;
                    ci.Code = Code;
                    ci.InElement = in_element;
                    ci.OutElement = out_element;
                    ListaCodici.Add(ci);
                }
                return amount;
            }
            catch { throw; }
        }
        /// <summary>
        /// brucio tutti i ticket che ho letto fino a quel momento
        /// </summary>
        public List<ReportData> BurnAll()
        {
            List<ReportData> temporary = new List<ReportData>();
            foreach (ReportData ci in ListaCodici)
            {
                ReportData cis = new ReportData();
                cis.Code = ci.Code;
                cis.Amount = ci.Amount;
                cis.Response = this.BurnOnly(ci);
                temporary.Add(cis);
            }
            ListaCodici.Clear();
            return temporary;
        }
        #endregion
        #region PrivateRegion
        /// <summary>
        /// lettura
        /// </summary>
        /// <param name="Code"></param>
        /// <param name="in_element"></param>
        /// <param name="out_element"></param>
        /// <returns></returns>
        private decimal ReadAmount(string Code,ref tcNCRUPBUVData_v2 in_element,ref tcNCRUPBUVResult_v2 out_element)
        {

            UPB UpbClient = new UPB();
            try
            {
                byte[] result = UpbClient.Validazione(Code, _reciptNumber, transRead.ToString(), _cashier, ref in_element, ref out_element);
                
                int decRet = 0;
                bool is1f = false;
                bool is81 = false;

                try
                {
                    #region metodo conferma

                    for (int i = 0; i <= out_element.xData.Bytes - 1; i++)
                    {
                        if (out_element.xData.Buffer[i].ToString("x") == "1f")
	                    {
                             is1f = true;
	                    }
                        if (out_element.xData.Buffer[i].ToString("x") == "81")
	                    {
                            is81 = true;
	                    }
                        if(is1f&&is81)
                        {
                            string test= string.Empty;
                            int howmanybiit = 0;
                            howmanybiit = int.Parse(out_element.xData.Buffer[i + 2].ToString("x"), System.Globalization.NumberStyles.HexNumber);
                            for (int j = 1; j <= int.Parse(out_element.xData.Buffer[i + 2].ToString("x"), System.Globalization.NumberStyles.HexNumber); j++)
                            {
                                if (out_element.xData.Buffer[j + i + 2].ToString("x").IsNumeric() && Convert.ToInt32(out_element.xData.Buffer[j + i + 2].ToString("x")) >= 30 & Convert.ToInt32(out_element.xData.Buffer[j + i + 2].ToString("x")) <= 39)
                                {
                                    test = test + (Convert.ToInt32(out_element.xData.Buffer[j + i + 2].ToString("x")) - 30);
                                }
                                else
                                {
                                    test = test + (char)Convert.ToInt32(out_element.xData.Buffer[j + i + 2].ToString());
                                }
                            }
                            
                            switch (out_element.xData.Buffer[i + 1].ToString("x"))
                            {
                                case "0":

                                    break;
                                case "1":
                               
                                    break;
                                case "1b"://gettone non valido
                                case "20"://gettone già usato nella versione precedente
                                    break;
                                case "6"://number of point possible
                                    return (Convert.ToDecimal(test) / 100);
                            }
                            i = i + howmanybiit + 2;
                            is1f = false;
                            is81 = false;
                        }
                    }
                    #endregion
                }
                catch
                {
                    UpbClient.Bruciatura(0, in_element, out_element);
                    throw new Exception ("Formato della ricevuta di validazione non valida. La validazione verrà annullata");
                }
                #region lettura vecchio metodo

                try
                {
                    Encoding encoding = Encoding.ASCII;
                    Char[] deCodes = encoding.GetChars(result);
                    StringBuilder builder = new StringBuilder();
                    foreach (var item in deCodes)
                    {
                        decRet = item;
                        if (decRet > 34)
	                        builder.Append(item);
                    }
                    string[] arr = builder.ToString().Split(new Char[] { '?' });
                    return (Convert.ToDecimal(arr[5]) / 100);
                }
                catch 
                {
                    UpbClient.Bruciatura(0, in_element, out_element);
                    throw new Exception("Formato della ricevuta di validazione non valida. La validazione verrà annullata");
                }
                #endregion
            }
            catch { throw; }
            finally
            {
                UpbClient.Close();
                transRead++;
            }
        }
        /// <summary>
        /// trasformo da byte a stringa
        /// </summary>
        /// <param name="bytes"></param>
        /// <returns></returns>
        public static string ConvertToBinaryCodedDecimal(params byte[] bytes)
        {
            // Each byte will occupy 2 chars, so we can set the StringBuilder size as twice the size of the
            // input array
            var decoded = new StringBuilder(bytes.Length * 2);
            for (var i = 0; i < bytes.Length; i++)
            {
                var b = bytes[i];

                // The high nibble are the 4 most significant bits, so right shift by 4 to extract them
                var hiNibble = b >> 4;

                // Mask off the low nibble to the left of int precision; subsequent operations need to be
                // done at int precision
                var loNibble = b & 0x0F;

                // Append the decoded digits to the StringBuilder
                decoded.Append(string.Format("{0}{1}",
                    // Append 0 for zero bytes, which will effectively pad the decoded string with zeroes
                    // in its most significant digits
                    hiNibble,
                    // Append 0 for zero bytes, which will effectively pad the decoded string with zeroes
                    // in its least significant digits
                    loNibble
                    // Note that hiNibble and loNibble are integers, so when converting to strings,
                    // the result is decimal I.e. the byte has been converted from binary to decimal
                ));
            }
            return decoded.ToString();
        }

        /// <summary>
        /// prima valido poi brucio
        /// </summary>
        /// <param name="Code"></param>
        /// <param name="TransNumber"></param>
        /// <returns></returns>
        private string ReadAndBurn(string Code,string TransNumber)
        {
            UPB UpbClient = new UPB(); 
            tcNCRUPBUVResult_v2 out_element = new tcNCRUPBUVResult_v2();
            tcNCRUPBUVData_v2 in_element = new tcNCRUPBUVData_v2();
            
            string returnCode;
            try
            {
                UpbClient.Validazione(Code, _reciptNumber, TransNumber, _cashier, ref in_element, ref out_element);
                returnCode = UpbClient.Bruciatura(1);
            }
            finally
            {
                UpbClient.Close();
            }

            return returnCode;
        }
        /// <summary>
        /// brucio il codice se non ho utilizzato letto
        /// </summary>
        /// <param name="element"></param>
        /// <returns></returns>
        private string BurnOnly(ReportData element)
        {
            UPB UpbClient = new UPB();

            string returnCode;
            try
            {
                returnCode = UpbClient.Bruciatura(1, element.InElement, element.OutElement);
            }
            finally
            {
                UpbClient.Close();
            }

            return returnCode;
        }
        /// <summary>
        /// non ho bruciato il ticket annullo la transazione
        /// </summary>
        /// <param name="element"></param>
        /// <returns></returns>
        private string Annullamento(ReportData element)
        {
            UPB UpbClient = new UPB();
            string returnCode;
            try
            {
                returnCode = UpbClient.Bruciatura(0, element.InElement, element.OutElement);
            }
            finally
            {
                UpbClient.Close();
            }
            return returnCode;
        }

        public void AnnullaAll()
        {
            foreach (var item in ListaCodici)
            {
                this.Annullamento(item);
            }
            ListaCodici.Clear();
        }
        #endregion
    }

    public class ReportData
    {
        #region declaration
        private string _code;
        private decimal _amount;
        private string _response;

        tcNCRUPBUVResult_v2 out_element;
        tcNCRUPBUVData_v2 in_element;
        #endregion
        #region public
        public string Code
        {
            get { return _code; }
            set { _code = value; }
        }
        public decimal Amount
        {
            get { return _amount; }
            set { _amount = value; }
        }
        public string Response
        {
            get { return _response; }
            set { _response = value; }
        }

        public tcNCRUPBUVResult_v2 OutElement
        {
            get { return out_element; }
            set { out_element = value; }
        }
        public tcNCRUPBUVData_v2 InElement
        {
            get { return in_element; }
            set { in_element = value; }
        }
        #endregion
    }
    public static class Extension
    {
        public static bool IsNumeric(this string s)
        {
            float output;
            return float.TryParse(s, out output);
        }
    }
}
