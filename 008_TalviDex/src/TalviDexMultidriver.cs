/*
 * Wraps a MULTIFiscalPrinter fiscal register driver in a small boolean API. Through it a caller
 * connects over LAN or serial, sends raw protocol lines, prints buffered receipts, writes to the
 * display, closes the fiscal day, and reads, uploads or resets the PLU table. Every command goes
 * through InviaRigaACRF_Code, which sends it by DirectIO and decodes fixed positions of the reply
 * into the shared codeError field. It refuses further sends while an error is pending or the link
 * is down. Most operations first query status and go on only with the key in REG and no open
 * transaction, while driver events set the connected flag, track paper end and fill the receive
 * list that LeggiPLU polls.
 */
namespace TalviDex
{
    using Microsoft.PointOfService;
    using Microsoft.PointOfService.RCHGROUP.UPOS;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public class TalviDexMultidriver
    {
        /// <summary>
        /// Set true by the LAN socket event or by the forced probe in serial setup, and cleared on
        /// failure or close. While it is false, every non-forced send is refused.
        /// </summary>
        private bool ISConnected = false;
        /// <summary>
        /// Guards the one-time LAN setup of model and transport. ChiudiConnessione clears it, so
        /// the next LAN init applies the printer type again.
        /// </summary>
        private bool ISInitialized = false;
        /// <summary>
        /// Row count of listaStringheInRicezione seen at the previous poll of testRicezioneDati.
        /// Reception counts as finished when two polls see the same count.
        /// </summary>
        private int counterRowReceived = 0;

        private bool status_InTransazione = false;
        /// <summary>
        /// Receipt lines queued by caricaSingolaRiga. Null means nothing is queued; StampaScontrino
        /// takes the list and nulls it before sending.
        /// </summary>
        private List<string> scontrino;
        /// <summary>
        /// Parsed PLU records of the current LeggiPLU run, each as barcode;credit;price, later
        /// written out by SalvaPLUSuFile.
        /// </summary>
        private List<string> letturaPLU;
        /// <summary>
        /// PLU upload commands built by accodaPLU. They survive a failed upload and are nulled only
        /// after aggiornaPLU completes every step.
        /// </summary>
        private List<string> caricaPLU;
        /// <summary>
        /// Raw DirectIO event payloads gathered by RispondiAEvento while a PLU read is in progress.
        /// </summary>
        private List<string> listaStringheInRicezione;

        private Timer TimerDataReceiving;
        private MULTIFiscalPrinter MyFiscalPrinter;
        /// <summary>
        /// Holds the result of the last DirectIO call; its Object is read as the reply string.
        /// </summary>
        private DirectIOData IOUserData;

        /// <summary>
        /// True while DirectIO events keep adding rows. LeggiPLU repeats its wait-and-poll loop as
        /// long as this is set.
        /// </summary>
        private bool inReceiving = false;
        /// <summary>
        /// Status query sent by isDeviceConnected and getStatusPrinter. Its reply carries the
        /// transaction state at positions 11–12 and the key letter at position 13.
        /// </summary>
        private string comando_GetStatus = "<</?s";
        private string comando_GetMF = "<</?m";
        private enum StatoTransazione
        {
            Normale = 0,
            InTransazione = 1
        };
        /// <summary>
        /// Key positions decoded from the letter at reply position 13. REG doubles as the fallback
        /// for letters not listed.
        /// </summary>
        private enum StatoChiave
        {
            LOCK = 0,
            REG = 1,
            X = 2,
            Z = 3,
            PRG = 4,
            SRV = 5
        };

        /// <summary>
        /// The numeric values are exactly what getCodeError returns. 25 and 27 match the status
        /// codes handled in RispondiAEventoStausUpdate.
        /// </summary>
        private enum StatoErrori
        {
            NESSUNERRORE = 0,
            ERROREGENERICO = 1,
            NOCONNESSIONE = 2,
            ERRORESCONOSCIUTO = 3,
            FINECARTA = 25,
            RIMESSOCARTA = 27
        };

        private StatoTransazione statoTransazione = StatoTransazione.Normale;
        private StatoChiave statoChiave = StatoChiave.REG;
        /// <summary>
        /// Last error seen. Any value other than NESSUNERRORE makes InviaRigaACRF_Code refuse
        /// non-forced sends until ClearErrori or a forced send resets it.
        /// </summary>
        private StatoErrori codeError = StatoErrori.NESSUNERRORE;
        private int TipoLettura = 1;
        /// <summary>
        /// Paper-end flag. A P error in a reply or status update 25 raises it; status update 27 or
        /// ChiudiConnessione lowers it.
        /// </summary>
        private bool _isCartaEsaurita = false;

        /// <summary>
        /// Creates the driver object and subscribes all event handlers before any connection is
        /// opened. This way the socket event that sets ISConnected and the DirectIO events that
        /// fill the receive list cannot arrive unhandled. The timer starts disabled.
        /// </summary>
        public TalviDexMultidriver()
        {
            TimerDataReceiving = new Timer();
            TimerDataReceiving.Interval = 100;
            TimerDataReceiving.Enabled = false;
            TimerDataReceiving.Tick += TimerDataReceiving_Tick;

            MyFiscalPrinter = new MULTIFiscalPrinter();
            MyFiscalPrinter.DirectIOEvent += RispondiAEvento;
            MyFiscalPrinter.StatusUpdateEvent += RispondiAEventoStausUpdate;
            MyFiscalPrinter.ErrorEvent += RispondiAErrorEvent;
            MyFiscalPrinter.Cmd_Timeout = 20000;
            MyFiscalPrinter.Cmd_LongTimeout = 120000;
            MyFiscalPrinter.TimeOutEvent += RispondiATimeOutEvent;
            MyFiscalPrinter.LANSocketEvent += RispondiALANSocketEvent;
            MyFiscalPrinter.FormMode = false;
            _isCartaEsaurita = false;
            ISConnected = false;
            List<string> listaStringheInRicezione = new List<string>();
        }
        /// <summary>
        /// Applies model and LAN transport once, then either opens the socket or, when already
        /// connected, re-checks the link with a status query. Only the first call after
        /// construction or ChiudiConnessione uses tipoStampante and writeLog; later calls ignore
        /// them. Any exception returns false and marks the link down.
        /// </summary>
        public bool InizializzaConnessioneLAN(string tipoStampante, bool writeLog, string lan_ipToConnect, string lan_portToConnect)
        {
            bool outConnectionReady = false;

            try
            {
                if (!ISInitialized)
                {
                    this.SetTipoStampante(tipoStampante, writeLog);
                    MyFiscalPrinter.IsServer = false;
                    MyFiscalPrinter.IsLAN = true;

                    ISInitialized = true;
                }
                if (!ISConnected)
                {
                    // A freshly opened socket is not probed with a status query. Success depends
                    // only on the socket event arriving within ConnectToSocket's poll.
                    outConnectionReady = ConnectToSocket(lan_ipToConnect, lan_portToConnect);
                }
                else
                {
                    outConnectionReady = this.isDeviceConnected();
                }

                return outConnectionReady;
            }
            catch (Exception)
            {
                ISConnected = false;
                return ISConnected;
            }
        }
        public bool InizializzaConnessioneUSBtoCom(string tipoStampante, bool writeLog)
        {
            return false;
        }
        /// <summary>
        /// Unlike the LAN path, this sets model and port again on every call until a connection is
        /// made, then opens the port and probes it. When already connected, it returns true without
        /// sending anything.
        /// </summary>
        public bool InizializzaConnessioneSerial(string tipoStampante, bool writeLog, string comPort, int baudRate)
        {
            bool outInizializzazione = false;
            try
            {
                if (!ISConnected)
                {
                    SetTipoStampante(tipoStampante, writeLog);
                    MyFiscalPrinter.USBComMode = false;
                    MyFiscalPrinter.ECRPortCOM = comPort;
                    MyFiscalPrinter.ECRBaudRateCOM = baudRate;
                    MyFiscalPrinter.Open();

                    // The probe is forced because ISConnected is still false here, and a normal
                    // send would be refused. Its outcome becomes the connected flag.
                    ISConnected = this.isDeviceConnected(true);
                    outInizializzazione = ISConnected;
                }
                else
                {
                    outInizializzazione = true;
                }

            }
            catch (Exception)
            {
                ISConnected = false;
                outInizializzazione = ISConnected;
            }

            return outInizializzazione;
        }

        /// <summary>
        /// OpenIP returns before the link is known to be up: ISConnected becomes true only when the
        /// driver raises the LAN socket event. The loop sleeps up to 100 times for 1 ms and ends
        /// early once the flag flips. A connection that completes later is reported as false.
        /// </summary>
        private bool ConnectToSocket(string lan_ipToConnect, string lan_portToConnect)
        {
            try
            {
                MyFiscalPrinter.OpenIP(lan_ipToConnect, lan_portToConnect);

                for (int i = 1; i <= 100; i++)
                {
                    System.Threading.Thread.Sleep(1);
                    if (ISConnected) i = 100;
                }
                return ISConnected;
            }
            catch
            {
                return false;
            }
            
        }

        /// <summary>
        /// Returns false without touching the device when not connected. Otherwise it sends a
        /// status query, which also fails while an error code is pending.
        /// </summary>
        public bool testStatoStampanteFiscale()
        {
            if (!ISConnected) return false;

            return isDeviceConnected();
        }
        /// <summary>
        /// Non-forced probe: refused without any I/O when the link is down or an error is pending.
        /// </summary>
        private bool isDeviceConnected()
        {
            return InviaRigaACRF(this.comando_GetStatus);
        }
        /// <summary>
        /// Forced probe that bypasses both guards; used while the serial connection is being
        /// established.
        /// </summary>
        private bool isDeviceConnected(bool forceSendCommand)
        {
            return InviaRigaACRF(this.comando_GetStatus, forceSendCommand);
        }

        /// <summary>
        /// Runs only with the key in REG and no open transaction, then sends =K, =C3 and =C10 in
        /// that order. The result is that of the =C10 send. A failure that sets an error code makes
        /// the later sends be refused, so the method then reports false.
        /// </summary>
        public bool ChiusuraFiscale()
        {
            bool b = false;
            try
            {
                if (!isDeviceConnected()) return false;

                if (!this.testStatusPrinter(StatoChiave.REG, StatoTransazione.Normale)) return false;

                b = InviaRigaACRF("=K");
                b = InviaRigaACRF("=C3");
                b = InviaRigaACRF("=C10");
            }
            catch
            {
                b = false;
            }
            return b;
        }
        /// <summary>
        /// Writes two lines to the display, each right-padded with spaces to at least 20
        /// characters; longer text is sent unchanged. If row1 fails, row2 is not sent. Example:
        /// row1 "TOTALE" is sent as =D1/( then TOTALE, then 14 spaces and the closing bracket.
        /// </summary>
        public bool showRowsToDisplay(string row1, string row2)
        {
            if (!isDeviceConnected()) return false;
            if (!this.testStatusPrinter(StatoChiave.REG, StatoTransazione.Normale)) return false;
            if (codeError != StatoErrori.NESSUNERRORE) return false;
            bool b = InviaRigaACRF("=D1/(" + row1.PadRight(20) + ")");
            if (!b) return false;
            b = InviaRigaACRF("=D2/(" + row2.PadRight(20) + ")");
            if (!b) return false;
            return true;
        }
        /// <summary>
        /// Maps the model name to the driver's model enum and protocol flag. Matching is exact and
        /// case-sensitive, and any unknown name falls back to PRINTF with OldProtocol false. KBOX,
        /// ONDA, TBOX, ZERO5, ZERO55, ZERO5T and ZERO55T use the old protocol. ONDA_S and ZERO55_S
        /// pick the same models as ONDA and ZERO55 but with OldProtocol false.
        /// </summary>
        private void SetTipoStampante(string tipoProtocollo, bool writeLog)
        {
            switch (tipoProtocollo)
            {
                case "DUCK":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_DUCK;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLASH":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLASH;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLEA":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLEA;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLEXY":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLEXY;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLEXYT":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLEXYT;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLY2T":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLY2T;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLY2TOUCH":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLY2TOUCH;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLYAT":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLYAT;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "FLYXT":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLYXT;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "GLOBE":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_GLOBE;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "IGLOBE":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_IGLOBE;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "ISWING":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ISWING;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "KBOX":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_KBOX;
                    MyFiscalPrinter.OldProtocol = true;
                    break;
                case "KONTIKY":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_KONTIKY;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "ONDA":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ONDA;
                    MyFiscalPrinter.OldProtocol = true;
                    break;
                case "ONDA_S":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ONDA;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "OVER":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_OVER;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "OVERTOUCH":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_OVERTOUCH;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "PRINTF":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_PRINTF;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "SPOT":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_SPOT;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "SWING":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_SWING;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "TBOX":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_TBOX;
                    MyFiscalPrinter.OldProtocol = true;
                    break;
                case "TILL":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_TILL;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "TOUCHME":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_TOUCHME;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "ZERO5":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO5;
                    MyFiscalPrinter.OldProtocol = true;
                    break;
                case "ZERO55":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO55;
                    MyFiscalPrinter.OldProtocol = true;
                    break;
                case "ZERO55_S":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO55;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "ZERO5T":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO5T;
                    MyFiscalPrinter.OldProtocol = true;
                    break;
                case "ZERO55T":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO55T;
                    MyFiscalPrinter.OldProtocol = true;
                    break;
                case "ZERO8":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO8;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                case "ZERO8T":
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO8T;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
                default:
                    MyFiscalPrinter.ECRModels = MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_PRINTF;
                    MyFiscalPrinter.OldProtocol = false;
                    break;
            }
            // Logging is applied for every name, including the fallback case.
            MyFiscalPrinter.WriteLOG = writeLog;
        }
        /// <summary>
        /// Lists every value of the driver's model enum as its name followed by a semicolon, so the
        /// text ends with a separator. For two values A and B it would read A;B;. Returns an empty
        /// string if enumerating throws.
        /// </summary>
        public string getListOfCRFModels()
        {
            if (MyFiscalPrinter == null) { 
                MyFiscalPrinter = new MULTIFiscalPrinter(); 
            }

            try
            {
                string outResult = "";
                foreach (MULTIFiscalPrinter.CurrentECRModels modello in Enum.GetValues(typeof(MULTIFiscalPrinter.CurrentECRModels)))
                {
                    outResult += modello.ToString() + ";";
                }
                return outResult;

            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// The flag stays set until status update 27 or ChiudiConnessione; ClearErrori does not
        /// reset it.
        /// </summary>
        public bool isCartaEsaurita()
        {
            return _isCartaEsaurita;
        }
        /// <summary>
        /// Returns the numeric value of the last error, equal to the enum's underlying value, and
        /// -1 for any value outside the listed cases.
        /// </summary>
        public int getCodeError()
        {
            try
            {
                switch (this.codeError){
case StatoErrori.NESSUNERRORE:
return 0;
case StatoErrori.FINECARTA:
return 25;
case StatoErrori.RIMESSOCARTA:
return 27;
case StatoErrori.ERROREGENERICO:
return 1;
case StatoErrori.NOCONNESSIONE:
return 2;
case StatoErrori.ERRORESCONOSCIUTO:
return 3;
default:
return -1;
                }
            }
            catch
            {
                return -1;
            }
        }



        /// <summary>
        /// Queues one raw protocol line for the next StampaScontrino; nothing is sent here. The
        /// queue is created lazily on the first line.
        /// </summary>
        public void caricaSingolaRiga(string comando)
        {
            try
            {
                if (scontrino == null)
                {
                    scontrino = new List<string>();
                }
                scontrino.Add(comando);
            }
            catch
            {
            }
        }
        /// <summary>
        /// Sends the queued lines in order and stops at the first failure. The queue is detached
        /// before sending, so after a failure the unsent lines are gone and the next receipt starts
        /// empty. With nothing queued, it returns false.
        /// </summary>
        public bool StampaScontrino()
        {
            if (scontrino == null) return false;
            string[] righeScontrino = scontrino.ToArray();
            scontrino = null;
            bool result = false;
            foreach (string s in righeScontrino)
            {
                result = InviaRigaACRF(s);
                if (result == false)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Overloads of the send path that either drop or return the reply. Only the bool overload
        /// can bypass the connection and error guards.
        /// </summary>
        public bool InviaRigaACRF(string comando)
        {
            string OutReceiving;
            return this.InviaRigaACRF_Code(comando, out OutReceiving, false);
        }

        public bool InviaRigaACRF(string comando, out string returnStringIO)
        {
            return this.InviaRigaACRF_Code(comando, out returnStringIO, false);
        }
        public bool InviaRigaACRF(string comando, bool forceSendCommand)
        {
            string OutReceiving;
            return this.InviaRigaACRF_Code(comando, out OutReceiving, forceSendCommand);
        }

        /// <summary>
        /// Central send routine. Unless forced, it refuses when disconnected or while an error is
        /// pending. It then clears the error, sends the line by DirectIO and judges the reply. An
        /// empty reply sets ERRORESCONOSCIUTO for =T commands (prefix compared case-insensitively)
        /// and NOCONNESSIONE for every other command. Otherwise, an E at position 6 means failure,
        /// and position 7 selects the error code.
        /// </summary>
        private bool InviaRigaACRF_Code(string comando, out string stringOut, bool forceSendCommand)
        {
            bool b = false;
            stringOut = "";
            if (!forceSendCommand)
            {
                if (!ISConnected || (codeError != StatoErrori.NESSUNERRORE)) 
                {
                    return false;
                }
            }
            try
            {
                // Clearing before the send means a forced send always starts clean, and a
                // successful send leaves codeError at NESSUNERRORE.
                this.codeError = StatoErrori.NESSUNERRORE;
                IOUserData = MyFiscalPrinter.DirectIO(0, 0, comando);
                // This is computed after DirectIO, so a command shorter than two characters has
                // already been sent when Substring throws; the call then reports false.
                string comandoTop = comando.Substring(0, 2).ToUpper();
                stringOut = IOUserData.Object.ToString();
                if (stringOut == "" && comandoTop == "=T")
                {
                    this.codeError = StatoErrori.ERRORESCONOSCIUTO;
                    b = false;
                }
                else
                {
                    if (stringOut == "")
                    {
                        this.codeError = StatoErrori.NOCONNESSIONE;
                        b = false;
                    }
                    else
                    {

                        // Example: a reply whose positions 6 and 7 read EP fails with FINECARTA
                        // and raises the paper flag. A reply shorter than eight characters throws
                        // here and is reported as false, with the error left cleared.
                        string status1 = stringOut.Substring(6, 1);
                        string status2 = stringOut.Substring(7, 1);
                        b = true;
                        if (status1 == "E")
                        {
                            b = false;
                            switch (status2)
                            {
                                // E followed by N fails the call but records no error, so the next
                                // send is not blocked. Letters not listed behave the same way.
                                case ("N"):
                                    this.codeError = StatoErrori.NESSUNERRORE;
                                    break;
                                case ("P"):
                                    this.codeError = StatoErrori.FINECARTA;
                                    _isCartaEsaurita = true;
                                    break;
                                case ("G"):
                                    this.codeError = StatoErrori.ERROREGENERICO;
                                    break;
                                case ("S"):
                                    this.codeError = StatoErrori.ERROREGENERICO;
                                    break;
                                default:
                                    break;

                            }
                        }

                    }
                }
            }
            catch
            {
                b = false;
            }
            return b;
        }
        /// <summary>
        /// Refreshes statoChiave and statoTransazione with a status query and compares them to the
        /// requested pair. A failed query returns false without comparing stale values.
        /// </summary>
        private bool testStatusPrinter(StatoChiave testForThisKeyState, StatoTransazione testForThisTransactionState)
        {
            bool result = this.getStatusPrinter();
            if (!result) return false;

            return (statoChiave == testForThisKeyState && this.statoTransazione == testForThisTransactionState);
        }
        /// <summary>
        /// Always queries the device afresh through getStatusPrinter. A refused send, for example
        /// while an error is pending, also yields -1.
        /// </summary>
        public int getStatoECR()
        { //ritorna -1 = non rispondente a comandi, 0 = ok, 1 = in transazione 

            int stato;
            if (getStatusPrinter())
            {
                if (this.statoTransazione == StatoTransazione.Normale)
                {
                    stato = 0;
                }
                else
                {
                    stato = 1;
                }
            }
            else
            {
                stato = -1;
            }
            return stato;
        }
        /// <summary>
        /// Sends the status query and decodes the reply in place. Example: a reply with 01 at
        /// positions 11–12 and X at position 13 sets InTransazione and key X. Unknown codes fall
        /// back to Normale and REG, the pair most operations require.
        /// </summary>
        private bool getStatusPrinter()
        {
            string readBuffer;
            if (InviaRigaACRF(comando_GetStatus, out readBuffer))
            {

                // A successful send never has an empty reply, because InviaRigaACRF_Code fails on
                // empty. A reply shorter than 14 characters throws from Substring, and this method
                // does not catch it.
                if (readBuffer.Length != 0)
                {
                    string substring = readBuffer.Substring(11, 2);
                    switch (substring)
                    {
                        case "00":
                            {
                                this.statoTransazione = StatoTransazione.Normale;
                                break;
                            }
                        case "01":
                            {
                                this.statoTransazione = StatoTransazione.InTransazione;
                                break;
                            }
                        default:
                            {
                                this.statoTransazione = StatoTransazione.Normale;
                                break;
                            }
                    }
                    substring = readBuffer.Substring(13, 1);
                    switch (substring)
                    {
                        case "L":
                            {
                                this.statoChiave = StatoChiave.LOCK;
                                break;
                            }
                        case "R":
                            {
                                this.statoChiave = StatoChiave.REG;
                                break;
                            }
                        case "X":
                            {
                                this.statoChiave = StatoChiave.X;
                                break;
                            }
                        case "Z":
                            {
                                this.statoChiave = StatoChiave.Z;
                                break;
                            }
                        case "P":
                            {
                                this.statoChiave = StatoChiave.PRG;
                                break;
                            }
                        case "S":
                            {
                                this.statoChiave = StatoChiave.SRV;
                                break;
                            }
                        default:
                            {
                                this.statoChiave = StatoChiave.REG;
                                break;
                            }
                    }
                }
                return true;

            }
            else
            {
                return false;
            }

        }
        /// <summary>
        /// Downloads the PLU table into pathOutputFile as barcode;credit;price lines. It deletes
        /// any old file first, resets the receive buffers, and checks model support, link and
        /// REG/Normale state. It then sends =K, =C2 and =C502. Records arrive as DirectIO events;
        /// the loop waits msTimeout ms and polls until one wait brings no new rows, then parses and
        /// saves them. Any exception returns false.
        /// </summary>
        public bool LeggiPLU(string pathOutputFile, int msTimeout)
        {
            if (!IsSupported_InvioPLU()) return false;

            try
            {
                if (File.Exists(pathOutputFile)) File.Delete(pathOutputFile);

                letturaPLU = new List<string>();
                listaStringheInRicezione = new List<string>();
                counterRowReceived = 0;
                inReceiving = false;
                
                if (!IsSupported_InvioPLU()) return false;
                if (!isDeviceConnected()) return false;
                if (!this.testStatusPrinter(StatoChiave.REG, StatoTransazione.Normale)) return false;

                inReceiving = false;

                
                bool retBool = InviaRigaACRF("=K");
                if (!retBool) return false;
                retBool = InviaRigaACRF("=C2");
                if (!retBool) return false;
                retBool = InviaRigaACRF("=C502");
                if (!retBool) return false;

                // Example with msTimeout 500: after the first wait 40 rows have arrived, so the
                // counter becomes 40 and the loop repeats. After the second wait there are 75, so
                // it repeats again; after the third, still 75, it stops. If no row arrives during
                // the first wait, the loop ends at once and an empty file is written.
                do
                {
                    waitForMs(msTimeout);
                    testRicezioneDati();
                } while (inReceiving);

               return AnalisiListaStringheRicezione(pathOutputFile);

            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Queues one PLU upload record without sending it. The description is cut or padded to 20
        /// characters, and the barcode is left-padded with zeros to 13 digits. A barcode longer
        /// than 13 characters is dropped silently, yet the call still returns true.
        /// </summary>
        public bool accodaPLU(string barcode, string descrizione, double prezzo)
        {
            if (caricaPLU == null)
            {
                caricaPLU = new List<string>();
            }
            string comandoNin;
            // Formats right-aligned in nine characters with two decimals, zero-fills and strips
            // separators. Example: 12.5 gives "    12.50" (a comma under a comma culture), then
            // 000012.50, then 00001250. Values wider than nine characters yield more digits.
            string prezzo2 = string.Format("{0,9:0.00}", prezzo);
            prezzo2 = prezzo2.Replace(" ", "0");
            prezzo2 = prezzo2.Replace(",", "");
            prezzo2 = prezzo2.Replace(".", "");
            if (descrizione.Length > 20)
            {
                descrizione = descrizione.Substring(0, 20);
            }
            if (barcode.Length <= 13)
            {
                // Layout: fixed prefix, 13-digit barcode, 20-character description, price digits
                // and a fixed suffix. For example, barcode 123 becomes 0000000000123.
                comandoNin = ">>/?P/(11" + barcode.PadLeft(13, '0') + descrizione.PadRight(20, ' ') + prezzo2 + "101)";
                caricaPLU.Add(comandoNin);
            }
            return true;
        }
        /// <summary>
        /// Uploads the queued PLU records after the same support, link and state checks as
        /// LeggiPLU. It sends =K and =C4, each record in order, then =C1, =K, =C1 and two display
        /// lines. Any failed step returns false and leaves the queue intact, so the whole batch can
        /// be sent again.
        /// </summary>
        public bool aggiornaPLU()
        {
            if (!IsSupported_InvioPLU()) return false; 
            if (!isDeviceConnected()) return false;
            if (!this.testStatusPrinter(StatoChiave.REG, StatoTransazione.Normale)) return false;

            if (caricaPLU == null) return false;
            string[] righePLU = caricaPLU.ToArray();
            bool result = InviaRigaACRF("=K");
            if (!result) return false;
            result = InviaRigaACRF("=C4");
            if (!result) return false;

            foreach (string s in righePLU)
            {
                result = InviaRigaACRF(s);
                if (result == false)
                {
                    return false;
                }
            }

            result = InviaRigaACRF("=C1");
            if (!result) return false;
            result = InviaRigaACRF("=K");
            if (!result) return false;
            result = InviaRigaACRF("=C1");
            if (!result) return false;
            // This result is overwritten by the next line; only the second display line takes part
            // in the final check.
            result = InviaRigaACRF("=D1/(CARICO PLU COMPLETATO)");
            result = InviaRigaACRF("=D2/(*********************)");
            if (!result) return false;

            caricaPLU = null;
            return true;
        }

        /// <summary>
        /// PLU read, upload and reset are allowed only for FLY2T, FLY2TOUCH, FLYAT, FLYXT, GLOBE,
        /// IGLOBE, ZERO8 and ZERO8T. Every other model returns false, including the PRINTF fallback
        /// used for unknown names.
        /// </summary>
        private bool IsSupported_InvioPLU()
        {
            switch (this.MyFiscalPrinter.ECRModels)
            {
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_DUCK:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLASH:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLEA:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLEXY:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLEXYT:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLY2T:
                    return true;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLY2TOUCH:
                    return true;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLYAT:
                    return true;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLYXT:
                    return true;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_GLOBE:
                    return true;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_IGLOBE:
                    return true;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ISWING:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_KBOX:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_KONTIKY:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ONDA:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_OVER:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_OVERTOUCH:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_PRINTF:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_SPOT:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_SWING:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_TBOX:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_TILL:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_TOUCHME:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO5:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO55:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO5T:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO55T:
                    return false;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO8:
                    return true;
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO8T:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Returns the record body that ResetAllPLU sends. FLY2T, FLY2TOUCH, FLYAT and FLYXT use
        /// one string, and all other models share another.
        /// </summary>
        private string strResetPLU()
        {
            switch (this.MyFiscalPrinter.ECRModels)
            {
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLY2T:
                    return "130000000000000000000000000000000000000000000";
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLY2TOUCH:
                    return "130000000000000000000000000000000000000000000";
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLYAT:
                    return "130000000000000000000000000000000000000000000";
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_FLYXT:
                    return "130000000000000000000000000000000000000000000";
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO8:
                    return "1300000000000000000000000000000000000000000000";
                case MULTIFiscalPrinter.CurrentECRModels.ECR_MODEL_ZERO8T:
                    return "1300000000000000000000000000000000000000000000";
                default:
                    return "1300000000000000000000000000000000000000000000";
            }
        }
        /// <summary>
        /// Clears the PLU table after the same support, link and state checks as the upload. The
        /// reset record is wrapped in =K, =C4 before it and =C1, =K after it. Each step is called
        /// even after a failure, but a failure that sets an error code makes the later sends be
        /// refused. The return value is that of the =C1 send.
        /// </summary>
        public bool ResetAllPLU()
        {

            bool result = false;
            if (!IsSupported_InvioPLU()) return false;
            if (!isDeviceConnected()) return false;
            if (!this.testStatusPrinter(StatoChiave.REG, StatoTransazione.Normale)) return false;

                result = InviaRigaACRF("=K");
                result = InviaRigaACRF("=C4");
                result = InviaRigaACRF(">>/?P/(" + strResetPLU() + ")");
                result = InviaRigaACRF("=C1");
                InviaRigaACRF("=K");

            return result;
        }
        /// <summary>
        /// Blocks the calling thread for at least mSec milliseconds through repeated 1 ms sleeps.
        /// Zero or negative values return at once.
        /// </summary>
        private void waitForMs(int mSec)
        {
            for (int i = 1; i <= mSec; i++)
            {
                System.Threading.Thread.Sleep(1);
            }
        }


        /// <summary>
        /// Closes the driver and resets the connection, setup, receive counter, paper flag and
        /// error, so the next init repeats model setup. If Close throws, false is returned and
        /// every flag keeps its previous value.
        /// </summary>
        public bool ChiudiConnessione()
        {
            try
            {
                MyFiscalPrinter.Close();
                ISConnected = false;
                inReceiving = false;
                ISConnected = false;
                ISInitialized = false;
                counterRowReceived = 0;
                _isCartaEsaurita = false;
                ClearErrori();
                return true;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Sends =k only when testStatoStampanteFiscale succeeds; otherwise it returns false
        /// without sending anything.
        /// </summary>
        public bool AnnulloScontrinoAperto()
        {
            bool outResult = false;
            if (this.testStatoStampanteFiscale())
            {
                outResult = InviaRigaACRF("=k");
                if (!outResult) return outResult;
            }
            return outResult;
        }

        /// <summary>
        /// Needed after an error such as paper end, because every non-forced send is refused while
        /// codeError is set. The paper flag is left untouched.
        /// </summary>
        public void ClearErrori()
        {
            this.codeError = StatoErrori.NESSUNERRORE;
        }

        #region GestioneEventi
        private void TimerDataReceiving_Tick(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Compares the receive list's size with the count from the previous poll. Growth means
        /// data is still arriving and updates the counter; no growth, or no list, ends reception.
        /// It overwrites the inReceiving value set by RispondiAEvento, so the count alone decides.
        /// </summary>
        private void testRicezioneDati()
        {
            if (listaStringheInRicezione != null)
            {
                if (listaStringheInRicezione.Count == counterRowReceived)
                {
                    inReceiving = false;
                }
                else
                {
                    counterRowReceived = listaStringheInRicezione.Count;
                    inReceiving = true;
                }
            }
            else
            {
                inReceiving = false;
            }
        }

        /// <summary>
        /// Keeps only rows that start with 02 or 12, parses them into letturaPLU and writes the
        /// file; empty rows are skipped. Returns the outcome of SalvaPLUSuFile, or false when
        /// letturaPLU is null or anything throws.
        /// </summary>
        private bool AnalisiListaStringheRicezione(string _pathOutputFile)
        {
            bool result = false;
            try
            {
                if (listaStringheInRicezione != null)
                {
                    string[] stringheRicevute = listaStringheInRicezione.ToArray();
                    string stringElaborata;
                    foreach (string stringa in stringheRicevute)
                    {
                        stringElaborata = "";
                        if (stringa.Length == 0 || stringa == null) continue;

                        stringElaborata = stringa.Substring(0, 2);
                        if (stringElaborata == "02" || stringElaborata == "12")
                        {
                            AccodaStringaPLU(stringa);
                        }
                    }
                }
                if (letturaPLU != null) result = SalvaPLUSuFile(_pathOutputFile);
            }
            catch
            {
                result = false;
            }

            return result;
        }
        /// <summary>
        /// Parses one record by fixed positions: barcode at 2–14, price at 15–24 and credit at
        /// 25–31. The credit is signed minus when position 32 is # or !, plus otherwise. Example:
        /// 0000000000123 at 2, 0000001250 at 15, 0000100 at 25 and # at 32 give
        /// 0000000000123;-0000100;0000001250. Rows shorter than 33 characters throw and are
        /// skipped.
        /// </summary>
        private void AccodaStringaPLU(string stringPLU)
        {
            try
            {
                string barcode = stringPLU.Substring(2, 13);
                string prezzo = stringPLU.Substring(15, 10);
                string credit;
                if (stringPLU.Substring(32, 1) == "#" || stringPLU.Substring(32, 1) == "!")
                {
                    credit = "-" + stringPLU.Substring(25, 7);
                }
                else
                {
                    credit = "+" + stringPLU.Substring(25, 7);
                }

                letturaPLU.Add(barcode + ";" + credit + ";" + prezzo);
            }
            catch
            {
                // ignored
            }
        }
        /// <summary>
        /// Writes the file and, if it then exists, sends =C1, =K and two display lines. It returns
        /// true whenever writing did not throw, whatever those sends returned.
        /// </summary>
        private bool SalvaPLUSuFile(string _pathOutputFile)
        {
            try
            {
                bool result = false;
                string[] arrayString = letturaPLU.ToArray();
                ScriviFilePLU(arrayString, _pathOutputFile);
                if (File.Exists(_pathOutputFile))
                {
                    result = InviaRigaACRF("=C1");
                    result = InviaRigaACRF("=K");
                    result = InviaRigaACRF("=D1/(LETTURA COMPLETATA)");
                    result = InviaRigaACRF("=D2/(******************)");
                }
                return true;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Overwrites any existing file, since append is false, and writes one record per line with
        /// StreamWriter's default UTF-8 encoding.
        /// </summary>
        private static void ScriviFilePLU(string[] array, string _pathOutputFile)
        {
            StreamWriter narrowWriter = new StreamWriter(_pathOutputFile, false);
            foreach (string s in array)
            {
                narrowWriter.WriteLine(s);
            }
            narrowWriter.Close();
            narrowWriter.Dispose();
        }

        private void RispondiATimeOutEvent(string Messaggio)
        {
            try
            {
            }
            catch (Exception)
            {
                // ignored
            }
        }
        /// <summary>
        /// Any LAN socket message marks the link as connected; the message text is not inspected.
        /// ConnectToSocket relies on this to end its poll.
        /// </summary>
        private void RispondiALANSocketEvent(string Messaggio)
        {
            try
            {
                ISConnected = true;
            }
            catch (Exception)
            {
                ISConnected = false;
            }
        }
        /// <summary>
        /// Appends each DirectIO event payload in arrival order for LeggiPLU, creating the list if
        /// needed. If reading the payload throws, that row is lost and nothing else changes.
        /// </summary>
        private void RispondiAEvento(object o, DirectIOEventArgs e)
        {
            try
            {
                if (listaStringheInRicezione == null) listaStringheInRicezione = new List<string>();
                listaStringheInRicezione.Add(e.Object.ToString());
                inReceiving = true;
            }
            catch (Exception)
            {
                // ignored
            }
        }
        /// <summary>
        /// Status 25 sets paper end and its error code, which blocks sends. Status 27 clears both
        /// and enables the timer. The status is compared as its decimal text.
        /// </summary>
        private void RispondiAEventoStausUpdate(object o, StatusUpdateEventArgs e)
        {
            try
            {
                switch (e.Status.ToString())
                {
                    case "25":
                        _isCartaEsaurita = true;
                        this.codeError = StatoErrori.FINECARTA;
                        break;
                    case "27":
                        _isCartaEsaurita = false;
                        this.codeError = StatoErrori.NESSUNERRORE;
                        this.TimerDataReceiving.Enabled = true;
                        break;
                    default:
                        break;
                }
            }
            catch (Exception)
            {
                // ignored
            }
        }
        /// <summary>
        /// Copies the error codes into locals only; device error events do not change codeError or
        /// the connection flags.
        /// </summary>
        private void RispondiAErrorEvent(object o, DeviceErrorEventArgs e)
        {
            string ErrorCode = e.ErrorCode.ToString();
            string ErrorCodeExtended = e.ErrorCodeExtended.ToString();
        }

        #endregion
    }
}
