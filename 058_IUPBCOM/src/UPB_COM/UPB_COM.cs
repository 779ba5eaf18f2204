/*
 * Wraps a UPBUserControl in a COM class for one receipt. ShowForm opens the control's form, sums
 * the amounts of the items it returns and stores that total. TotaleBuoniLetti reports the stored
 * total, and BruciaBuoni checks its own result against it. BruciaBuoni and AnnullaBuoni use the
 * control that ShowForm creates, so ShowForm must run first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using IUPB_COM;
using UPBControl;
using UPBSimpleClient;
using System.Windows.Forms;
using System.IO;

namespace UPB_COM
{
    [Guid("AC8014F6-FE22-4E23-BB4F-D83F057EF362"),
        ClassInterface(ClassInterfaceType.None),
        ComSourceInterfaces(typeof(IUPBCOM))]
    [ComVisible(true)]
    public class UPB_COM : IUPBCOM
    {
        private UPBUserControl upbUserControl = null;

        private decimal totBuoni = 0;

        public bool ShowForm(double valoreConto, int reciptNumber, int cashierID)
        {
            // The control is reused while it still holds items, so reopening the form keeps them.
            // A new control, with the new amount, receipt and cashier, is built only when none
            // exists yet or its list is empty.
            if (upbUserControl == null || upbUserControl.GetActualData().Count == 0)
                upbUserControl = new UPBUserControl(Convert.ToDecimal(valoreConto), reciptNumber, cashierID);

            var dialogResult = upbUserControl.OpenForm();

            if (dialogResult != DialogResult.OK)
            {
                return false;
            }

            List<ReportData> listaBuoni = upbUserControl.GetActualData();

            // For example, amounts 5.29 and 7.00 give 12.29. A total of zero or less makes
            // ShowForm return false.
            totBuoni = listaBuoni.Sum(ci => ci.Amount);

            WriteListaResult(listaBuoni, "Validazione", 0, totBuoni);

            if (totBuoni > 0)
                return true;
            else
                return false; 
        }

        public string TotaleBuoniLetti()
        {
            return totBuoni.ToString();
        }

        public bool BruciaBuoni()
        {
            List<ReportData> listaBruciatura = upbUserControl.BruciaBuoniPasto();

            // Only items with a non-null Response count. With items of 10 and 5 where the 5 has no
            // Response, the sum is 10, so against a stored 15 the method returns false.
            var totaleBruciatura = listaBruciatura.Where(ci => ci.Response != null).Sum(ci => ci.Amount);
             
            WriteListaResult(listaBruciatura, "Bruciatura", totaleBruciatura, totBuoni);

            if (totaleBruciatura == totBuoni)
                return true;
            else
                return false;
        }

        public void AnnullaBuoni()
        {
            upbUserControl.AnnullaValidazione();
        }

        private static void WriteListaResult(List<ReportData> lista, string Intestazione, decimal totaleBruciatura, decimal totBuoni)
        {
            try
            {
                string text = System.AppDomain.CurrentDomain.BaseDirectory;
                text = text + "UPB_COM.log";

                // The log is opened in append mode, so each call adds a block instead of
                // overwriting the file.
                StreamWriter w = new StreamWriter(text, true);
                w.WriteLine("--------------------------");
                w.WriteLine(Intestazione + " - " + DateTime.Now.ToString());

                foreach (var ci in lista)
                {
                    w.WriteLine("Code:" + ci.Code + ", Amount: " + ci.Amount.ToString() + ", Response: " + ci.Response);
                }

                w.WriteLine("Totale buoni: " + totBuoni.ToString());
                w.WriteLine("Totale bruciatura: " + totaleBruciatura.ToString());
                w.WriteLine("--------------------------");

                w.Close();
                w.Dispose();
            }
            catch
            {
                //E' solo il log... non deve influenzare il flusso dell'app
            }
        }
    }
}
