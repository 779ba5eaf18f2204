// Stands in for the back office's COM server zennoLia: the restaurant (PizzeriaClass) with its rooms and tables,
// and the tables' orders with their rows and variations, kept in the restaurant database.
namespace zennoLia
{
    using System;
    using System.Linq;
    using VBA;

    public partial class PizzeriaClass : Pizzeria
    {
        public Collection sale { get; set; }

        public bool load()
        {
            return loadEx();
        }

        public bool loadEx()
        {
            sale = BackOffice.Collection(BackOffice.Rows("SELECT idSala FROM PIZ_tabSale ORDER BY idSala").Select(r =>
            {
                int id = BackOffice.I(r[0]);
                var s = new SalaClass();
                s.load(ref id);
                return (Sala)s;
            }));
            return true;
        }

        // The back office's version: the version of this assembly (zennoLia.dll), as major.minor.build.revision.
        public string Versione4()
        {
            return typeof(PizzeriaClass).Assembly.GetName().Version.ToString(4);
        }
    }

    public partial class SalaClass : Sala
    {
        public int id { get; set; }
        public string descrizione { get; set; }
        public Collection tavoli { get; set; }

        public bool load(ref int id)
        {
            var rows = BackOffice.Rows("SELECT idSala, descrizione FROM PIZ_tabSale WHERE idSala = @id", "@id", id);
            if (rows.Count == 0) return false;
            this.id = id;
            descrizione = BackOffice.S(rows[0][1]);
            tavoli = BackOffice.Collection(BackOffice.Rows("SELECT idTavolo FROM PIZ_tabTavoli WHERE idSala = @id ORDER BY idTavolo", "@id", id).Select(r =>
            {
                int idTavolo = BackOffice.I(r[0]);
                var t = new TavoloClass();
                t.load(ref idTavolo);
                return (Tavolo)t;
            }));
            return true;
        }

        /// <summary>Reloads the room and its tables from the database.</summary>
        public void refreshStatoSala(ref bool refreshStatoTavolo)
        {
            int id = this.id;
            load(ref id);
        }

        /// <summary>Reloads the tables of the room whose ids the comma-separated list names.</summary>
        public void refreshStatoSalaListaIdTavoliSpecificati(ref string idTavoliDaAggiornare)
        {
            var ids = (idTavoliDaAggiornare ?? string.Empty).Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(x => int.Parse(x.Trim())).ToList();
            foreach (Tavolo t in tavoli)
            {
                if (!ids.Contains(t.id)) continue;
                int idTavolo = t.id;
                ((TavoloClass)t).load(ref idTavolo);
            }
        }
    }

    public partial class TavoloClass : Tavolo
    {
        public int id { get; set; }
        public int idSala { get; set; }
        public string descrizione { get; set; }
        public statiTavolo statoTavolo { get; set; }
        public int numeroCoperti { get; set; }
        public bool bloccato { get; set; }
        public bool StatoPreOrdine { get; set; }
        public int IdTavoloMaster { get; set; }
        public bool IsTavoloMaster { get; set; }
        public bool SottoTavoli_Attivi { get; set; }
        public Collection SottoTavoliAssociati { get; set; }
        public int idListinoAttivoFromDatabase { get; set; }
        public short IndiceUltimoTurnoStampato { get; set; }

        /// <summary>The ids of the table's sub-tables, comma separated.</summary>
        public string GetIdSottoTavoliAssociati
        {
            get { return SottoTavoliAssociati == null ? string.Empty : string.Join(",", SottoTavoliAssociati.Cast<object>()); }
        }

        public bool load(ref int id)
        {
            var rows = BackOffice.Rows("SELECT idTavolo, idSala, descrizione, stato, numeroCoperti, onworking, hasPreordine, idTavoloMaster, sottoTavoliAttivi, idListino FROM PIZ_tabTavoli WHERE idTavolo = @id", "@id", id);
            if (rows.Count == 0) return false;
            object[] r = rows[0];
            this.id = id;
            idSala = BackOffice.I(r[1]);
            descrizione = BackOffice.S(r[2]);
            statoTavolo = (statiTavolo)BackOffice.I(r[3]);
            numeroCoperti = BackOffice.I(r[4]);
            bloccato = BackOffice.B(r[5]);
            StatoPreOrdine = BackOffice.B(r[6]);
            IdTavoloMaster = BackOffice.I(r[7]);
            SottoTavoli_Attivi = BackOffice.B(r[8]);
            idListinoAttivoFromDatabase = BackOffice.I(r[9]);
            SottoTavoliAssociati = BackOffice.Collection(BackOffice.Rows("SELECT idTavolo FROM PIZ_tabTavoli WHERE idTavoloMaster = @id", "@id", id).Select(x => BackOffice.I(x[0])));
            IsTavoloMaster = SottoTavoliAssociati.Count() > 0;
            object turno = BackOffice.Scalar("SELECT MAX(r.turno) FROM PIZ_tabRigheComanda r JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = @id AND c.aperta = 1 AND r.stampata = 1 AND r.eliminata = 0", "@id", id);
            IndiceUltimoTurnoStampato = (short)(turno == null ? -1 : BackOffice.I(turno));
            return true;
        }

        public Utilities2bit.kGestioneMarcia getTurnoIsStampato_ByTurnIndex(ref short value)
        {
            object n = BackOffice.Scalar("SELECT COUNT(*) FROM PIZ_tabRigheComanda r JOIN PIZ_tabComande c ON c.idComanda = r.idComanda WHERE c.idTavolo = @id AND c.aperta = 1 AND r.turno = @turno AND r.stampata = 1 AND r.eliminata = 0", "@id", id, "@turno", (int)value);
            return BackOffice.I(n) > 0 ? Utilities2bit.kGestioneMarcia.MARCIA_STAMPATA : Utilities2bit.kGestioneMarcia.MARCIA_NON_STAMPATA;
        }
    }

    public partial class ComandaClass : Comanda
    {
        private ListinoPietanze _listino;

        public int id { get; set; }
        public int numeroComanda { get; set; }
        public Collection Righe { get; set; }
        public Collection RigheEliminate { get; set; }
        public easyPOSCliente clienteAsporto { get; set; }
        public Sala sala_comanda { get; set; }
        public Tavolo tavolo_comanda { get; set; }

        /// <summary>The order's amount: the rows still on it, each with its variations.</summary>
        public double importoComanda
        {
            get { return Righe == null ? 0d : Righe.Cast<RigaComanda>().Sum(r => r.ImportoTotale_Riga); }
            set { throw BackOffice.NotKept("importoComanda (set)"); }
        }

        /// <summary>The open order of a table, or 0.</summary>
        public int getComandaTavolo(ref int idTavolo)
        {
            return BackOffice.I(BackOffice.Scalar("SELECT MAX(idComanda) FROM PIZ_tabComande WHERE idTavolo = @id AND aperta = 1", "@id", idTavolo));
        }

        public void SetListino(ref ListinoPietanze Listino)
        {
            _listino = Listino;
        }

        public void creaNuovaComanda(ref int idTavolo, ref int idSala)
        {
            int numero = BackOffice.I(BackOffice.Scalar("SELECT MAX(numeroComanda) FROM PIZ_tabComande")) + 1;
            using (var conn = BackOffice.Open())
            using (var cmd = BackOffice.Command(conn, "INSERT INTO PIZ_tabComande (numeroComanda, idTavolo, idSala) VALUES (@numero, @idTavolo, @idSala); SELECT SCOPE_IDENTITY()", "@numero", numero, "@idTavolo", idTavolo, "@idSala", idSala))
                id = BackOffice.I(cmd.ExecuteScalar());
            BackOffice.Execute("UPDATE PIZ_tabTavoli SET stato = @stato WHERE idTavolo = @id", "@stato", (int)statiTavolo.stato_occupato, "@id", idTavolo);
            numeroComanda = numero;
            Attach(idTavolo, idSala);
            Righe = new CollectionClass();
            RigheEliminate = new CollectionClass();
        }

        public void loadEx(ref int id, ref bool aggiornaStato, ref ordinamentoComanda tipoOrdinamentoComanda, ref bool applicaCriteriOrdinamento, ref LinguaListino LinguaComanda)
        {
            var rows = BackOffice.Rows("SELECT numeroComanda, idTavolo, idSala, idCliente FROM PIZ_tabComande WHERE idComanda = @id", "@id", id);
            if (rows.Count == 0) throw new ArgumentException("No order " + id, "id");
            this.id = id;
            numeroComanda = BackOffice.I(rows[0][0]);
            Attach(BackOffice.I(rows[0][1]), BackOffice.I(rows[0][2]));
            int idCliente = BackOffice.I(rows[0][3]);
            if (idCliente > 0) updateClienteAsporto(ref idCliente);
            var righe = BackOffice.Rows("SELECT idRiga, eliminata FROM PIZ_tabRigheComanda WHERE idComanda = @id ORDER BY idRiga", "@id", id)
                .Select(r => new { Riga = RigaComandaClass.Load(BackOffice.I(r[0]), this), Eliminata = BackOffice.B(r[1]) }).ToList();
            bool decrescente = tipoOrdinamentoComanda == ordinamentoComanda.ordinamentoComanda_deCrescente;
            var attive = righe.Where(r => !r.Eliminata).Select(r => (RigaComanda)r.Riga);
            Righe = BackOffice.Collection(decrescente ? attive.Reverse() : attive);
            RigheEliminate = BackOffice.Collection(righe.Where(r => r.Eliminata).Select(r => (RigaComanda)r.Riga));
        }

        /// <summary>Adds a row of a dish to the order (or adds the quantity to the same dish's last unprinted row when asked to compact).</summary>
        public RigaComanda addRiga(ref int idUtente, ref double qtaToAdd, ref Pietanza pietanzaToAdd, ref short idListino, ref bool CompattaComandaCorrente, ref int turno, ref bool rigaStampabile, ref bool refreshRiga, ref bool serverBusyError, ref short famiglia, ref int idMenuDelGiorno, ref int idFidelityCard)
        {
            if (pietanzaToAdd == null) throw new ArgumentNullException("pietanzaToAdd");
            if (id <= 0) throw new InvalidOperationException("The order has not been created or loaded");
            serverBusyError = false;
            int idPietanza = pietanzaToAdd.id;
            int turnoRiga = turno;
            if (CompattaComandaCorrente)
            {
                RigaComandaClass same = Righe.Cast<RigaComandaClass>().LastOrDefault(r => !r.StampataAlmenoUnaVolta && r.pietanzaAssociata.id == idPietanza && r.turno == turnoRiga && r.variazioni.Count() == 0);
                if (same != null)
                {
                    same.qta += qtaToAdd;
                    BackOffice.Execute("UPDATE PIZ_tabRigheComanda SET qta = @qta WHERE idRiga = @id", "@qta", same.qta, "@id", same.IdRiga);
                    return same;
                }
            }
            double prezzo = pietanzaToAdd is PietanzaClass ? ((PietanzaClass)pietanzaToAdd).Prezzo()
                : BackOffice.D(BackOffice.Scalar("SELECT prezzo FROM PIZ_tabPietanze WHERE idPietanza = @id", "@id", idPietanza));
            int idRiga;
            using (var conn = BackOffice.Open())
            using (var cmd = BackOffice.Command(conn, "INSERT INTO PIZ_tabRigheComanda (idComanda, idPietanza, descrizione, qta, prezzo, turno, famiglia, stampabile, idMenuDelGiorno, idUtente) VALUES (@idComanda, @idPietanza, @descrizione, @qta, @prezzo, @turno, @famiglia, @stampabile, @idMenu, @idUtente); SELECT SCOPE_IDENTITY()",
                "@idComanda", id, "@idPietanza", idPietanza, "@descrizione", pietanzaToAdd.descrizione, "@qta", qtaToAdd, "@prezzo", prezzo, "@turno", turno, "@famiglia", famiglia, "@stampabile", rigaStampabile, "@idMenu", idMenuDelGiorno, "@idUtente", idUtente))
                idRiga = BackOffice.I(cmd.ExecuteScalar());
            RigaComandaClass riga = RigaComandaClass.Load(idRiga, this);
            object item = riga;
            object key = null, before = null, after = null;
            Righe.Add(ref item, ref key, ref before, ref after);
            return riga;
        }

        /// <summary>Removes a row (by its position, 1-based) from the order; a printed row is kept among the deleted rows.</summary>
        public object deleteRiga(ref int riga)
        {
            object index = riga;
            var r = (RigaComandaClass)Righe.Item(ref index);
            Righe.Remove(ref index);
            if (r.StampataAlmenoUnaVolta)
            {
                BackOffice.Execute("UPDATE PIZ_tabRigheComanda SET eliminata = 1 WHERE idRiga = @id", "@id", r.IdRiga);
                object item = r, key = null, before = null, after = null;
                RigheEliminate.Add(ref item, ref key, ref before, ref after);
            }
            else
            {
                BackOffice.Execute("DELETE FROM PIZ_tabVariazioniRigheComanda WHERE idRiga = @id", "@id", r.IdRiga);
                BackOffice.Execute("DELETE FROM PIZ_tabRigheComanda WHERE idRiga = @id", "@id", r.IdRiga);
            }
            return r;
        }

        public void updateClienteAsporto(ref int idClienteToUpdate)
        {
            var rows = BackOffice.Rows("SELECT idCliente, ragioneSociale FROM PIZ_tabClienti WHERE idCliente = @id", "@id", idClienteToUpdate);
            if (rows.Count == 0) throw new ArgumentException("No customer " + idClienteToUpdate, "idClienteToUpdate");
            clienteAsporto = new easyPOSClienteClass { id = idClienteToUpdate, ragioneSociale = BackOffice.S(rows[0][1]) };
            if (id > 0) BackOffice.Execute("UPDATE PIZ_tabComande SET idCliente = @c WHERE idComanda = @id", "@c", idClienteToUpdate, "@id", id);
        }

        /// <summary>Whether the order holds a cover charge row for the family (rows of dishes whose category is named Coperti).</summary>
        public bool EsisteCopertoFor(ref short idFamiglia)
        {
            short famiglia = idFamiglia;
            return BackOffice.I(BackOffice.Scalar("SELECT COUNT(*) FROM PIZ_tabRigheComanda r JOIN PIZ_tabPietanze p ON p.idPietanza = r.idPietanza JOIN PIZ_tabCategorie c ON c.idCategoria = p.idCategoria WHERE r.idComanda = @id AND r.eliminata = 0 AND r.famiglia = @famiglia AND c.descrizione = 'Coperti'", "@id", id, "@famiglia", famiglia)) > 0;
        }

        /// <summary>An order can go to the production centres when none of its rows is locked (an empty one sends nothing).</summary>
        public bool TestaSeOkPerStampaSuCDP(ref string retMessaggio)
        {
            if (Righe != null && Righe.Cast<RigaComanda>().Any(r => r.bloccata)) { retMessaggio = "Righe bloccate"; return false; }
            retMessaggio = string.Empty;
            return true;
        }

        /// <summary>Deletes the order with its rows and variations; its table is free again.</summary>
        public void eliminaComanda()
        {
            if (id <= 0) throw new InvalidOperationException("The order has not been created or loaded");
            BackOffice.Execute("DELETE FROM PIZ_tabVariazioniRigheComanda WHERE idRiga IN (SELECT idRiga FROM PIZ_tabRigheComanda WHERE idComanda = @id)", "@id", id);
            BackOffice.Execute("DELETE FROM PIZ_tabRigheComanda WHERE idComanda = @id", "@id", id);
            object idTavolo = BackOffice.Scalar("SELECT idTavolo FROM PIZ_tabComande WHERE idComanda = @id", "@id", id);
            BackOffice.Execute("DELETE FROM PIZ_tabComande WHERE idComanda = @id", "@id", id);
            if (idTavolo != null)
                BackOffice.Execute("UPDATE PIZ_tabTavoli SET stato = @stato WHERE idTavolo = @idTavolo", "@stato", (int)statiTavolo.stato_libero, "@idTavolo", BackOffice.I(idTavolo));
            Righe = new CollectionClass();
            RigheEliminate = new CollectionClass();
            id = 0;
        }

        private void Attach(int idTavolo, int idSala)
        {
            var t = new TavoloClass();
            if (t.load(ref idTavolo)) tavolo_comanda = t;
            var s = new SalaClass();
            if (s.load(ref idSala)) sala_comanda = s;
        }
    }

    public partial class RigaComandaClass : RigaComanda
    {
        internal int IdRiga { get; private set; }

        private string _descrizione;
        private double _qta;
        private double _prezzo;
        private bool _modificata;

        public int idRiga
        {
            get { return IdRiga; }
            set { throw BackOffice.NotKept("idRiga (set)"); }
        }

        // The row's description, quantity, price and modified flag are kept in the database as they are set.
        public string descrizione { get { return _descrizione; } set { _descrizione = value; Save("descrizione", value); } }
        public double qta { get { return _qta; } set { _qta = value; Save("qta", value); } }
        public double prezzo { get { return _prezzo; } set { _prezzo = value; Save("prezzo", value); } }
        public bool modificata { get { return _modificata; } set { _modificata = value; Save("modificata", value); } }
        public formatiPietanza formatoRiga { get; set; }
        public int turno { get; set; }
        public short famiglia { get; set; }
        public bool stampabile { get; set; }
        public bool bloccata { get; set; }
        public int idMenuDelGiorno { get; set; }
        public bool StampataAlmenoUnaVolta { get; set; }
        public Pietanza pietanzaAssociata { get; set; }
        public Collection variazioni { get; set; }

        public string descrizioneCompleta
        {
            get { return descrizione + string.Concat(variazioni.Cast<VariazioneRigaComanda>().Select(v => " " + v.descrizione)); }
            set { throw BackOffice.NotKept("descrizioneCompleta (set)"); }
        }

        /// <summary>The row's amount: quantity times the dish's price plus its variations' prices.</summary>
        public double ImportoTotale_Riga
        {
            get { return qta * (prezzo + variazioni.Cast<VariazioneRigaComandaClass>().Sum(v => v.Prezzo)); }
            set { throw BackOffice.NotKept("ImportoTotale_Riga (set)"); }
        }

        /// <summary>Adds a variation to the row: an addition costs the variation's price, a removal its removal price.</summary>
        public void nuovaVariazione(ref kTipoVariazione TipoVariazione, ref Variazione var, ref short idPrezzo, ref int turno)
        {
            if (var == null) throw new ArgumentNullException("var");
            bool aggiunta = TipoVariazione == kTipoVariazione.k_Aggiunta;
            double p = aggiunta ? (idPrezzo == 2 ? var.prezzoB : idPrezzo == 3 ? var.prezzoC : var.prezzoA) : -(var is VariazioneClass ? ((VariazioneClass)var).PrezzoDim : 0d);
            string d = (aggiunta ? "+" : "-") + var.descrizione;
            int idVariazioneRiga;
            using (var conn = BackOffice.Open())
            using (var cmd = BackOffice.Command(conn, "INSERT INTO PIZ_tabVariazioniRigheComanda (idRiga, idVariazione, descrizione, tipo, prezzo, turno) VALUES (@idRiga, @idVariazione, @descrizione, @tipo, @prezzo, @turno); SELECT SCOPE_IDENTITY()",
                "@idRiga", IdRiga, "@idVariazione", var.id, "@descrizione", d, "@tipo", (int)TipoVariazione, "@prezzo", p, "@turno", turno))
                idVariazioneRiga = BackOffice.I(cmd.ExecuteScalar());
            if (StampataAlmenoUnaVolta) modificata = true;
            object item = new VariazioneRigaComandaClass { descrizione = d, qta = 1, Prezzo = p, IdVariazioneRiga = idVariazioneRiga, Riga = this }, key = null, before = null, after = null;
            variazioni.Add(ref item, ref key, ref before, ref after);
        }

        private void Save(string column, object value)
        {
            if (IdRiga > 0) BackOffice.Execute("UPDATE PIZ_tabRigheComanda SET " + column + " = @v WHERE idRiga = @id", "@v", value, "@id", IdRiga);
        }

        /// <summary>The row of a dish in a format: the prefix before the dish's name, a half or a quarter of its price.</summary>
        public void UpdateDescrizioniRiga_Formato(ref string prefisso)
        {
            descrizione = (string.IsNullOrEmpty(prefisso) ? string.Empty : prefisso + " ") + pietanzaAssociata.descrizione;
            double listino = ((PietanzaClass)pietanzaAssociata).Prezzo();
            if (formatoRiga == formatiPietanza.formato_Mezza) prezzo = listino / 2;
            else if (formatoRiga == formatiPietanza.formato_Quarto) prezzo = listino / 4;
        }

        internal static RigaComandaClass Load(int idRiga, ComandaClass comanda)
        {
            var r = BackOffice.Rows("SELECT r.idPietanza, r.descrizione, r.qta, r.prezzo, r.turno, r.famiglia, r.stampabile, r.stampata, r.modificata, r.bloccata, r.idMenuDelGiorno, p.idCategoria, p.isMenuGiorno FROM PIZ_tabRigheComanda r LEFT JOIN PIZ_tabPietanze p ON p.idPietanza = r.idPietanza WHERE r.idRiga = @id", "@id", idRiga)[0];
            var riga = new RigaComandaClass
            {
                pietanzaAssociata = new PietanzaClass { id = BackOffice.I(r[0]), descrizione = BackOffice.S(r[1]), idCategoria = BackOffice.I(r[11]), IsMenuGiorno = BackOffice.B(r[12]) },
                _descrizione = BackOffice.S(r[1]),
                _qta = BackOffice.D(r[2]),
                _prezzo = BackOffice.D(r[3]),
                turno = BackOffice.I(r[4]),
                famiglia = (short)BackOffice.I(r[5]),
                stampabile = BackOffice.B(r[6]),
                StampataAlmenoUnaVolta = BackOffice.B(r[7]),
                _modificata = BackOffice.B(r[8]),
                bloccata = BackOffice.B(r[9]),
                idMenuDelGiorno = BackOffice.I(r[10]),
            };
            riga.variazioni = BackOffice.Collection(BackOffice.Rows("SELECT descrizione, prezzo, idVariazioneRiga FROM PIZ_tabVariazioniRigheComanda WHERE idRiga = @id ORDER BY idVariazioneRiga", "@id", idRiga)
                .Select(v => (VariazioneRigaComanda)new VariazioneRigaComandaClass { descrizione = BackOffice.S(v[0]), qta = 1, Prezzo = BackOffice.D(v[1]), IdVariazioneRiga = BackOffice.I(v[2]), Riga = riga }));
            riga.IdRiga = idRiga;
            return riga;
        }
    }

    public partial class VariazioneRigaComandaClass : VariazioneRigaComanda
    {
        public string descrizione { get; set; }
        public double qta { get; set; }
        internal double Prezzo { get; set; }
        internal int IdVariazioneRiga { get; set; }

        double global::zennoLia.VariazioneRigaComanda.prezzo { get { return Prezzo; } set { Prezzo = value; } }
        internal RigaComandaClass Riga { get; set; }

        /// <summary>Removes the variation from its row; a printed row is marked modified.</summary>
        public void eliminaVariazioneRigaComanda()
        {
            BackOffice.Execute("DELETE FROM PIZ_tabVariazioniRigheComanda WHERE idVariazioneRiga = @id", "@id", IdVariazioneRiga);
            if (Riga == null) return;
            int position = Riga.variazioni.Cast<object>().ToList().IndexOf(this) + 1;
            if (position > 0)
            {
                object index = position;
                Riga.variazioni.Remove(ref index);
            }
            if (Riga.StampataAlmenoUnaVolta) Riga.modificata = true;
        }
    }
}
