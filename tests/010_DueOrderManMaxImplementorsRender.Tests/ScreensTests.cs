using System.Linq;
using AxEldaTor;
using Due.OrderMan.Core;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.Variazioni;
using Due.Sys;
using EldaTor;
using Xunit;

namespace Due.OrderMan.Max.Tests
{
    [Collection("MaxService")]
    public class ScreensTests
    {
        private readonly MaxService _s;

        public ScreensTests(MaxService s)
        {
            _s = s;
        }

        // A handheld whose serial number has no licence row (PIZ_tabLicenzePDA) is refused at power on: the screens
        // never start and the handheld shows the error.
        [Fact]
        public void PowerOnOfAnUnlicensedHandheldIsRefused()
        {
            _s.Station.SimulateMaxPowerOn(MaxService.Serial);

            var hh = _s.Handheld;
            Assert.NotNull(hh.MessageBox);
            Assert.Equal("ERRORE", hh.MessageBox.Header);
            Assert.Contains("licenza non valida per il numero seriale " + MaxService.Serial, hh.MessageBox.Text);
            Assert.Null(hh.ShownList);
            Assert.Null(_s.Manager.Devices.GetDevice(MaxService.Serial));
        }

        // Past the licence check: the user list, then the password keyboard; a wrong password is refused with a
        // message and the keyboard comes back, the right one logs the waiter in.
        [Fact]
        public void LoginWithThePasswordKeyboardRefusesAWrongPassword()
        {
            const int serial = 9011;
            Due_OrderManDevice device = _s.PowerOnPastLicenceCheck(serial);
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            Assert.Equal("WAITING_USERNAME_SELECTION", device.State);
            Assert.Contains("Anna", hh.List("usns").Texts);

            int anna = hh.List("usns").Texts.ToList().IndexOf("Anna");
            _s.Station.SimulateKeyString(serial, 0, "", "usns" + (char)anna);
            Assert.Equal("Anna", device.User.Username);
            Assert.Equal("Password", hh.MessageWindow);
            Assert.NotNull(hh.Input);
            Assert.Equal("OK", hh.TouchAreas.Single(a => a.Key == 17).Caption);

            _s.Station.SimulateKeyString(serial, 0, "", "9999" + (char)17);
            Assert.False(device.IsLoggedIn);
            Assert.Equal("Accesso negato", hh.MessageBox.Header);
            Assert.Equal("Password errata", hh.MessageBox.Text);

            _s.Station.SimulateMsgBoxClosed(serial, MSG_BOX_CLOSING_REASONS.MSG_BOX_CLOSING_REASON_BUTTON_OK);
            _s.Station.SimulateKeyString(serial, 0, "", "");
            Assert.Equal("WAITING_PASSWORD_INPUT", device.State);
            Assert.NotNull(hh.Input);

            _s.Station.SimulateKeyString(serial, 0, "", "1234" + (char)17);
            Assert.True(device.IsLoggedIn);
            Assert.Equal("WAITING_17_FOR_RENDER_MAIN", device.State);
        }

        // The keys of the password keyboard go into the device's keyboard buffer: its backspace key (254) takes the
        // last character off, its CL key (255) empties the buffer.
        [Fact]
        public void ThePasswordKeyboardsBackspaceAndClearKeysEditTheTypedBuffer()
        {
            const int serial = 9022;
            Due_OrderManDevice device = _s.PowerOnPastLicenceCheck(serial);
            Due_OrderManWorkFlowComponent keyboard = _s.Manager.Components["PasswordKeyboard"];
            System.Action<short> press = key => keyboard.HandleFeedback(device, null, new System.Collections.Hashtable { { "keyCode", key } });

            press(65);
            press(66);
            press(49);
            Assert.Equal("AB1", device.KeyboardBuffer);
            press(254);
            Assert.Equal("AB", device.KeyboardBuffer);
            press(255);
            Assert.Equal("", device.KeyboardBuffer);
            press(254);
            Assert.Equal("", device.KeyboardBuffer);
        }

        // After the login the main screen offers the rooms (there are several); the waiter picks the room, then a
        // table from the room's list, which opens the table's order on the main screen.
        [Fact]
        public void ChoosingARoomAndATableOpensItsOrder()
        {
            const int serial = 9012;
            Due_OrderManDevice device = _s.PowerOnPastLicenceCheck(serial);
            _s.Login(serial, "Anna", "1234");
            _s.Station.SimulateTouch(serial, 17);
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            Assert.Equal("WAITING_ACTION_ON_MAIN", device.State);
            _s.Station.SimulateTouch(serial, (short)hh.TouchAreas.Last(a => a.ListFile == "lsle").Key);
            Assert.Contains("Sala", hh.ShownList.Texts);
            Assert.Contains("Terrazza", hh.ShownList.Texts);

            _s.ChooseRoomAndTable(serial, "Sala", "S2");

            Assert.Equal("WAITING_ACTION_ON_MAIN", device.State);
            Assert.Equal(1001, device.Sala.GetId());
            Assert.Equal(10002, device.Tavolo.GetId());
            Assert.Contains("T:S2", hh.ScreenText);
            Assert.Equal(1L, System.Convert.ToInt64(_s.Scalar("SELECT COUNT(*) FROM PIZ_tabComande WHERE idTavolo = 10002")));
        }

        // On the order's main screen the waiter adds two dishes from the category lists (one twice), a variation to the
        // first (its row touched, then a variation category and a variation picked): the rows show name and course, and
        // with "Prezzi" of the options their prices and the total. Then 10 of a 45,00 dish and one of 120,00 (rows with
        // no room left for the name): rows and variation are in the database, and the handheld still sends the order and logs out.
        [Fact]
        public void TwoDishesWithAVariationAreAddedAndTheOrderIsSent()
        {
            const int serial = 9013;
            Due_OrderManDevice device = _s.OpenTable(serial, "S1");
            SimulatedHandheld hh = _s.Station.Handheld(serial);

            _s.AddDish(serial, "Primi", "Carbonara", 2);
            _s.Station.SimulateTouch(serial, 117);
            Assert.Equal("Carbonara", ((zennoLia.RigaComanda)device.ComandaSelectedItem).descrizione);
            // the handheld's list of the dish category's variation categories, then the variations of the one picked
            string categoriesList = new RalvaRioVariazioniGestureHandleEvent().GetCodeListaCategorieVariazioniPerCategoriaPietanze(
                Due_ManagersPool.GetManager<Due_OrderManDAL>().GetCategoriaPietanza((zennoLia.RigaComanda)device.ComandaSelectedItem));
            int aggiunte = hh.List(categoriesList).Texts.ToList().FindIndex(t => t.StartsWith("Aggiunte"));
            _s.Station.SimulateListItemSelected(serial, aggiunte, 1, LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NOT_CLOSED_YET, categoriesList);
            _s.PickFromList(serial, "Pecorino", 1, LIST_CLOSING_REASONS.ELB_CloseWithEnter);
            _s.AddDish(serial, "Primi", "Amatriciana", 1);

            // a row's name and, after it on its line, its course; "Prezzi" shows its unit price there instead
            System.Func<string, string> after = row => { ScreenText r = hh.Texts.Last(t => t.Text.StartsWith(row)); return hh.Texts.Last(t => t.Y == r.Y && t.X > r.X).Text; };
            Assert.Equal("T1", after("2x Carb "));
            Assert.Contains("+Pecorino", hh.ScreenText);
            _s.TouchLine(serial, "Opzioni");
            _s.TouchLine(serial, "Prezzi");
            Assert.Equal("9,00", after("2x C"));
            Assert.Equal("Totale 28,50 \u20ac", hh.Texts.Last(t => t.Text.StartsWith("Totale")).Text);

            _s.AddDish(serial, "Primi", "Fiorentina", 10);
            _s.AddDish(serial, "Primi", "Menu degustazione", 1);
            Assert.Equal("45,00", after("10x "));
            Assert.Equal("Totale 598,50 \u20ac", hh.Texts.Last(t => t.Text.StartsWith("Totale")).Text);
            Assert.Equal("+Pecorino", _s.Scalar("SELECT v.descrizione FROM PIZ_tabVariazioniRigheComanda v JOIN PIZ_tabRigheComanda r ON r.idRiga = v.idRiga JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = 10001 AND r.idPietanza = 10001"));
            Assert.Equal(4L, System.Convert.ToInt64(_s.Scalar("SELECT COUNT(*) FROM PIZ_tabRigheComanda r JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = 10001")));
            Assert.Equal(2.0, System.Convert.ToDouble(_s.Scalar("SELECT r.qta FROM PIZ_tabRigheComanda r JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = 10001 AND r.idPietanza = 10001")));

            // the handheld goes on answering: the toolbar's print-order key, then the options and their logout
            _s.Station.SimulateTouch(serial, 156);
            Assert.Equal("WAITING_ACTION_ON_MAIN", device.State);
            Assert.Equal("STAMPACONF", _s.Scalar("SELECT tipoMessaggio FROM PIZ_Messaggi WHERE utenteMittente = '9013' AND idTavolo = 10001"));
            _s.TouchLine(serial, "Opzioni");
            Assert.Equal("WAITING_ACTION_ON_OPZIONI_GUI", device.State);
            _s.TouchLine(serial, "Esci");
            Assert.Equal("WAITING_USERNAME_SELECTION", device.State);
        }
    
        // From the options the waiter moves the order to another table of the room: the destination is picked from
        // the room's table list and confirmed; the order is sent first, the move goes to the printer server.
        [Fact]
        public void TheOrderIsMovedToAnotherTable()
        {
            const int serial = 9014;
            Due_OrderManDevice device = _s.OpenTable(serial, "S3");
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            _s.AddDish(serial, "Primi", "Amatriciana", 1);

            _s.TouchLine(serial, "Opzioni");
            Assert.Equal("WAITING_ACTION_ON_OPZIONI_GUI", device.State);
            _s.TouchLine(serial, "Sposta comanda");
            Assert.Equal("Sposta comanda - Sala", hh.MessageWindow);
            _s.TouchLine(serial, "Al tavolo della sala");
            _s.PickFromList(serial, "S4", 1, LIST_CLOSING_REASONS.LIST_CLOSED_BY_END);
            Assert.Contains("Sala, S4", hh.ScreenText);
            _s.TouchLine(serial, "Sposta");

            // the order goes to the printer server (which moves it) and the handheld stays on the new table
            Assert.Equal("MCOM:10003:10004", _s.Scalar("SELECT testoMessaggio FROM PIZ_Messaggi WHERE utenteMittente = '9014' AND tipoMessaggio = 'MOVECOM'"));
            Assert.Equal("STAMPACONF", _s.Scalar("SELECT tipoMessaggio FROM PIZ_Messaggi WHERE utenteMittente = '9014' AND idTavolo = 10003 AND tipoMessaggio <> 'MOVECOM'"));
            Assert.Equal(10004, device.Tavolo.GetId());
            Assert.Equal("WAITING_ACTION_ON_MAIN", device.State);
            Assert.Contains("T:S4", hh.ScreenText);
        }
    
        // The order can't go to a table that has one: the error stays on the handheld over the redrawn move screen until
        // the waiter closes it, and nothing is sent to move the order.
        [Fact]
        public void MovingTheOrderToAnOccupiedTableShowsTheError()
        {
            const int serial = 9018;
            Due_OrderManDevice device = _s.OpenTable(serial, "S8");
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            _s.AddDish(serial, "Primi", "Amatriciana", 1);

            _s.TouchLine(serial, "Opzioni");
            _s.TouchLine(serial, "Sposta comanda");
            _s.TouchLine(serial, "Al tavolo della sala");
            _s.PickFromList(serial, "S9", 1, LIST_CLOSING_REASONS.LIST_CLOSED_BY_END);
            _s.TouchLine(serial, "Sposta");

            Assert.Equal("Il tavolo di arrivo \u00e8 occupato", hh.MessageBox.Text);
            Assert.Equal("Sposta comanda - Sala", hh.MessageWindow);
            Assert.Equal(10008, device.Tavolo.GetId());
            Assert.Null(_s.Scalar("SELECT testoMessaggio FROM PIZ_Messaggi WHERE utenteMittente = '9018' AND tipoMessaggio = 'MOVECOM'"));
        }

        // Once the order is sent, the options offer split bills: the waiter picks one row of the order for a separate
        // bill and the print-document screen shows that bill's total with the ways of payment (cash first).
        [Fact]
        public void ASplitBillTakesTheRowsPicked()
        {
            const int serial = 9015;
            Due_OrderManDevice device = _s.OpenTable(serial, "S5");
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            _s.AddDish(serial, "Primi", "Carbonara", 2);
            _s.AddDish(serial, "Primi", "Amatriciana", 1);
            _s.SendOrder(serial, 10005);

            _s.TouchLine(serial, "Opzioni");
            Assert.Equal("OpzioniTotale euro: 26,50", hh.MessageWindow);
            _s.TouchLine(serial, "Conti separati");
            Assert.Equal("WAITING_ACTION_ON_CONTI_SEPARATI_GUI", device.State);
            Assert.Equal("lcsi", hh.ShownList.Name);
            _s.PickFromList(serial, "1 Amatriciana", 1, LIST_CLOSING_REASONS._LCROK);

            Assert.Equal("WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI", device.State);
            Assert.Equal("Stampa documento", hh.MessageWindow);
            Assert.Contains("Totale 8,50 \u20ac", hh.ScreenText);
            Assert.Contains("Contanti", hh.ScreenText);
            Assert.NotNull(hh.TouchAreaWithCaption("Importo ricevuto (\u20ac)"));
        }

        // On the print-document screen of a split bill the waiter takes a cash payment on the keyboard; once it covers
        // the bill the document keys are drawn, and the one chosen sends the bill's rows with the payment to the
        // printer server.
        [Fact]
        public void ASplitBillPaidInCashGoesToThePrinterServerWithThePayment()
        {
            const int serial = 9017;
            Due_OrderManDevice device = _s.OpenTable(serial, "S7");
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            _s.AddDish(serial, "Primi", "Carbonara", 1);
            _s.AddDish(serial, "Primi", "Amatriciana", 1);
            _s.SendOrder(serial, 10007);
            _s.TouchLine(serial, "Opzioni");
            _s.TouchLine(serial, "Conti separati");
            _s.PickFromList(serial, "1 Amatriciana", 1, LIST_CLOSING_REASONS._LCROK);

            _s.Station.SimulateTouch(serial, 137);
            Assert.Equal("WAITING_ACTION_ON_RECEIVED_MONEY_CASH_GUI", device.State);
            _s.Station.SimulateKeyString(serial, 0, "", "10" + (char)17);
            _s.Station.SimulateTouch(serial, 17);
            Assert.Equal("WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI", device.State);
            Assert.Contains("Resto 1,50 \u20ac", hh.ScreenText);

            _s.Station.SimulateTouch(serial, (short)hh.TouchAreaWithCaption("Ricevuta").Key);

            // the receipt (document type 2) of the Amatriciana row alone, with the 10 euro received in cash
            object amatriciana = _s.Scalar("SELECT idRiga FROM PIZ_tabRigheComanda r JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = 10007 AND r.idPietanza = 10002");
            Assert.Equal("2", _s.Scalar("SELECT messaggio1 FROM PIZ_Messaggi WHERE utenteMittente = '9017' AND tipoMessaggio = 'CREADOC_C' AND idTavolo = 10007"));
            Assert.Equal("<" + amatriciana + "::1>;10|MainCurrency|10|10|1||Cash", _s.Scalar("SELECT testoMessaggio FROM PIZ_Messaggi WHERE utenteMittente = '9017' AND tipoMessaggio = 'CREADOC_C'"));
            Assert.Equal("WAITING_ACTION_ON_MAIN", device.State);
        }
    
        // The split-bill list closed with OK on its title line (index 0, no row) goes on to the print-document screen
        // like any other OK, with no row taken for the bill.
        [Fact]
        public void ASplitBillListClosedOnItsTitleGoesOnWithNoRow()
        {
            const int serial = 9019;
            Due_OrderManDevice device = _s.OpenTable(serial, "S10");
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            _s.AddDish(serial, "Primi", "Amatriciana", 1);
            _s.SendOrder(serial, 10010);
            _s.TouchLine(serial, "Opzioni");
            _s.TouchLine(serial, "Conti separati");
            Assert.Equal("lcsi", hh.ShownList.Name);

            _s.Station.SimulateListItemSelected(serial, 0, 1, LIST_CLOSING_REASONS._LCROK);

            Assert.Equal("WAITING_ACTION_ON_STAMPA_DOCUMENTO_GUI", device.State);
            Assert.Equal("Stampa documento", hh.MessageWindow);
        }

        // The production centres' list of the fax screen picked on its title line (index 0): no centre is chosen, the
        // fax stays off and the event is handled to its end (the handheld's channel closed again); then the centre
        // picked turns the fax on.
        [Fact]
        public void TheFaxCentreListPickedOnItsTitleChoosesNoCentre()
        {
            const int serial = 9021;
            Due_OrderManDevice device = _s.OpenTable(serial, "S12");
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            _s.TouchLine(serial, "Opzioni");
            _s.TouchLine(serial, "Invia fax");
            _s.Station.SimulateTouch(serial, 148);
            Assert.Equal("cpro", hh.ShownList.Name);

            _s.Station.SimulateListItemSelected(serial, 0, 1, LIST_CLOSING_REASONS.LCR_USER_OPERATION);

            Assert.False(device.IsOpen);
            Assert.Equal(0, hh.FaxMode);
            Assert.Equal("Fax al centro di produzione", hh.MessageWindow);
            _s.Station.SimulateTouch(serial, 148);
            _s.PickFromList(serial, "Cucina", 1, LIST_CLOSING_REASONS.LCR_USER_OPERATION);
            Assert.Equal(1, hh.FaxMode);
        }

        // Variations picked by gesture wait in the buffer; the gesture ended without adding one more (the handheld's X)
        // puts those picked on the row.
        [Fact]
        public void VariationsPickedByGestureGoOnTheRowWhenTheGestureEndsWithoutAdding()
        {
            const int serial = 9020;
            Due_OrderManDevice device = _s.OpenTable(serial, "S11");
            SimulatedHandheld hh = _s.Station.Handheld(serial);
            _s.AddDish(serial, "Primi", "Carbonara", 1);
            _s.Station.SimulateTouch(serial, 117);
            string categoriesList = new RalvaRioVariazioniGestureHandleEvent().GetCodeListaCategorieVariazioniPerCategoriaPietanze(
                Due_ManagersPool.GetManager<Due_OrderManDAL>().GetCategoriaPietanza((zennoLia.RigaComanda)device.ComandaSelectedItem));
            int aggiunte = hh.List(categoriesList).Texts.ToList().FindIndex(t => t.StartsWith("Aggiunte"));
            _s.Station.SimulateListItemSelected(serial, aggiunte, 1, LIST_CLOSING_REASONS.LIST_CLOSING_REASON_NOT_CLOSED_YET, categoriesList);
            string variations = hh.ShownList.Name;
            int pecorino = hh.ShownList.Texts.ToList().FindIndex(t => t.StartsWith("Pecorino"));

            _s.Station.SimulateListItemSelected(serial, pecorino, 1, LIST_CLOSING_REASONS.GS_Gesture, variations);
            _s.Station.SimulateListItemSelected(serial, pecorino, 1, LIST_CLOSING_REASONS.GS_GestureTerminatorNoAdd, variations);

            Assert.Equal("+Pecorino", _s.Scalar("SELECT v.descrizione FROM PIZ_tabVariazioniRigheComanda v JOIN PIZ_tabRigheComanda r ON r.idRiga = v.idRiga JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = 10011"));
            Assert.Empty(device.PendingVariazioni);
        }

        // From the options the waiter sends a handwritten fax: the table is the handheld's, the production centre is
        // picked from its list, which turns the handheld's fax on; the fax drawn goes to that centre for the table.
        [Fact]
        public void AHandwrittenFaxGoesToTheProductionCentre()
        {
            const int serial = 9016;
            Due_OrderManDevice device = _s.OpenTable(serial, "S6");
            SimulatedHandheld hh = _s.Station.Handheld(serial);

            _s.TouchLine(serial, "Opzioni");
            _s.TouchLine(serial, "Invia fax");
            Assert.Equal("Fax al centro di produzione", hh.MessageWindow);
            Assert.Contains("Sala, S6", hh.ScreenText);
            Assert.Equal(0, hh.FaxMode);

            _s.Station.SimulateTouch(serial, 148);
            Assert.Equal("cpro", hh.ShownList.Name);
            _s.PickFromList(serial, "Cucina", 1, LIST_CLOSING_REASONS.LCR_USER_OPERATION);
            Assert.Equal(1, hh.FaxMode);

            _s.Station.SimulateFax(serial, new[] { 10, 11, 12, 13 }, new[] { 20, 20, 21, 22 });

            Assert.Equal(1001, System.Convert.ToInt32(_s.Scalar("SELECT idCentro FROM PIZ_tabFaxCentriProduzione WHERE idTavolo = 10006")));
            Assert.NotEmpty((byte[])_s.Scalar("SELECT dati FROM PIZ_tabFaxCentriProduzione WHERE idTavolo = 10006"));
            Assert.NotNull(device.LastFaxImage);
        }
    }
}
