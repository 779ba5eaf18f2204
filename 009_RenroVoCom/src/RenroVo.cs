/*
 * Exposes a TalviDex.TalviDexMultidriver to COM automation clients. The IRenroVo dispatch
 * interface fixes a DispId for each operation, and RenroVo implements each one by forwarding the
 * call to a single driver instance held in rchManager. One of the LAN or serial initialisation
 * methods must run first, because only they create that driver. Until then rchManager is null, so
 * every other method throws NullReferenceException.
 */
using System;
using System.Runtime.InteropServices;  // GuidAttribute, ClassInterfaceAttribute, ClassInterfaceType, ComVisibleAttribute  

namespace RenroVo.Com
{
    /// <summary>
    /// InterfaceIsIDispatch makes clients call these members through IDispatch by DispId, so
    /// renumbering a DispId breaks clients that bind by number.
    /// </summary>
    [ComVisible(true)]
    [Guid("986F54A4-9BCA-47E8-9635-A4646C3090D0"),
        InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IRenroVo
    {
        [DispId(1)]
        bool InizializzaConnessioneLAN(string tipoStampante, bool writeLog, string lan_ipToConnect, string lan_portToConnect);

        [DispId(2)]
        bool InizializzaConnessioneUSBtoCom (string tipoStampante, bool writeLog);

        [DispId(3)]
        bool InizializzaConnessioneSerial(string tipoStampante, bool writeLog, int comPort, int baudRate);

        [DispId(4)]
        void caricaSingolaRiga(string comando);

        [DispId(5)]
        bool StampaScontrino();

        [DispId(6)]
        bool InviaRigaACRF(string comando);

        [DispId(7)]
        bool LeggiPLU(string pathOutputFile);

        [DispId(8)]
        bool accodaPLU(string barcode, String descrizione, double prezzo);
       
        [DispId(9)]
        bool aggiornaPLU();

        [DispId(10)]
        bool cancellaTuttiPLU();

        [DispId(11)]
        bool ChiudiConnessione();

        [DispId(12)]
        bool testStatoStampanteFiscale();

        [DispId(13)]
        bool isCartaEsaurita();

        [DispId(14)]
        int codeError();

        [DispId(15)]
        string getListOfCRFModels();

        [DispId(16)]
        int getStatoECR();

        [DispId(17)]
        bool ChiusuraFiscale();

        [DispId(18)]
        bool MostraRigheSuDisplay(string riga1, string riga2);

        [DispId(19)]
        bool AnnulloScontrinoAperto();

        [DispId(20)]
        void ClearAllErrors();
    }
    

    //////////////////////////////
    // MAIN CLASS
    //////////////////////////////
    [ComVisible(true)]
    [Guid("75B175E4-F75A-4326-ADA1-CF24D9C19684"),
        ClassInterface(ClassInterfaceType.None),
            ComSourceInterfaces(typeof(IRenroVo))]
    public class RenroVo : IRenroVo
    {
        /// <summary>
        /// Assigned only by InizializzaConnessioneLAN and InizializzaConnessioneSerial, even when
        /// the driver's initialisation returns false. Each of those calls replaces any earlier
        /// instance with a new one.
        /// </summary>
        private TalviDex.TalviDexMultidriver rchManager;
        /// <summary>
        /// Holds the latest boolean result from the forwarding methods. Each method returns it
        /// straight after assigning it, so no method relies on its value from an earlier call.
        /// </summary>
        private bool esito;

        public bool InizializzaConnessioneLAN(string tipoStampante, bool writeLog, string lan_ipToConnect, string lan_portToConnect)
        {
            // A new driver is created before initialisation, so a failed LAN attempt still leaves
            // rchManager set. Later calls then go to a driver that did not connect.
            this.rchManager = new TalviDex.TalviDexMultidriver();
            esito = this.rchManager.InizializzaConnessioneLAN(tipoStampante, writeLog, lan_ipToConnect, lan_portToConnect);
            return esito;
        }

        public bool InizializzaConnessioneUSBtoCom(string tipoStampante, bool writeLog)
        {
            // Always returns false without creating a driver. If no other initialisation has run,
            // rchManager stays null.
            return false;
        }

        public bool InizializzaConnessioneSerial(string tipoStampante, bool writeLog, int comPort, int baudRate)
        {
            this.rchManager = new TalviDex.TalviDexMultidriver();
            // The numeric port becomes a port name for the driver, for example comPort 3 gives
            // "COM3".
            esito = this.rchManager.InizializzaConnessioneSerial(tipoStampante, writeLog, ("COM" + comPort.ToString()), baudRate);
            return esito;
        }

        public void caricaSingolaRiga(string comando)
        {
            this.rchManager.caricaSingolaRiga(comando);
        }

        public bool StampaScontrino()
        {
            esito = this.rchManager.StampaScontrino();
            return esito;
        }

        public bool InviaRigaACRF(string comando)
        {
            esito = this.rchManager.InviaRigaACRF(comando);
            return esito;
        }

        public bool LeggiPLU(string pathOutputFile)
        {
            // Always passes 1000 as the driver's second argument, and COM callers have no way to
            // change it.
            esito = this.rchManager.LeggiPLU(pathOutputFile, 1000);
            return esito;
        }

        /// <summary>
        /// The parameters use string where the interface declares String, which is the same
        /// System.String type, so the signatures match.
        /// </summary>
        public bool accodaPLU(string barcode, string descrizione, double prezzo)
        {
            esito = this.rchManager.accodaPLU(barcode, descrizione, prezzo);
            return esito;
        }
        public bool aggiornaPLU()
        {
            return this.rchManager.aggiornaPLU();
        }

        public bool cancellaTuttiPLU()
        {
            // Forwards to the driver's ResetAllPLU; the COM-facing name differs from the driver
            // method it calls.
            esito = this.rchManager.ResetAllPLU();
            return esito;
        }

        public bool ChiudiConnessione()
        {
            return this.rchManager.ChiudiConnessione();
        }

        public bool testStatoStampanteFiscale()
        {
            esito = this.rchManager.testStatoStampanteFiscale();
            return esito;
        }

        public bool isCartaEsaurita()
        {
            esito = this.rchManager.isCartaEsaurita();
            return esito;
        }

        public bool ChiusuraFiscale()
        {
            esito = this.rchManager.ChiusuraFiscale();
            return esito;
        }

        public bool MostraRigheSuDisplay(string row1, string row2)
        {
            // Both rows go to the driver's showRowsToDisplay unchanged, with no length or null
            // checks at this level.
            esito = this.rchManager.showRowsToDisplay(row1, row2);
            return esito;
        }

        public int codeError()
        {
             return this.rchManager.getCodeError();
        }

        public string getListOfCRFModels()
        {
            return this.rchManager.getListOfCRFModels();
        }


        public int getStatoECR()
        {
            return this.rchManager.getStatoECR();
        }
        
        public bool AnnulloScontrinoAperto()
        {
            return this.rchManager.AnnulloScontrinoAperto();            
        }
        
        public void ClearAllErrors()
        {
            // Forwards to the driver's ClearErrori and reports no result back to the caller.
            this.rchManager.ClearErrori();
        }
    }

}
