// Stands in for the back office's COM server zennoLia: the price list (ListinoPietanzeClass) with its categories,
// dishes, variation categories, variations and menus of the day, read from the restaurant database.
namespace zennoLia
{
    using System;
    using System.Linq;
    using VBA;

    public partial class ListinoPietanzeClass : ListinoPietanze
    {
        public Collection categorie { get; set; }
        public Collection pietanze { get; set; }
        public Collection CatVariazioni { get; set; }
        public Collection MenuDelGiorno { get; set; }

        public void load()
        {
            loadEx();
        }

        public void loadEx()
        {
            var piet = BackOffice.Rows("SELECT idPietanza, idCategoria, descrizione, isMenuGiorno FROM PIZ_tabPietanze ORDER BY idPietanza")
                .Select(r => (Pietanza)new PietanzaClass { id = BackOffice.I(r[0]), idCategoria = BackOffice.I(r[1]), descrizione = BackOffice.S(r[2]), descrizionePulsante = BackOffice.S(r[2]), IsMenuGiorno = BackOffice.B(r[3]) }).ToList();
            pietanze = BackOffice.Collection(piet);
            var links = BackOffice.Rows("SELECT idCategoria, idCategoriaVariazioni FROM PIZ_tabCategorieCatVariazioni");
            categorie = BackOffice.Collection(BackOffice.Rows("SELECT idCategoria, descrizione, descrizionePulsante FROM PIZ_tabCategorie ORDER BY idCategoria")
                .Select(r => (Categoria)new CategoriaClass
                {
                    idCategoria = BackOffice.I(r[0]),
                    descrizione = BackOffice.S(r[1]),
                    descrizionePulsante = BackOffice.S(r[2]),
                    pietanzeCategoria = BackOffice.Collection(piet.Where(p => p.idCategoria == BackOffice.I(r[0]))),
                    idCategorieVariazioni = BackOffice.Collection(links.Where(l => BackOffice.I(l[0]) == BackOffice.I(r[0])).Select(l => BackOffice.I(l[1])))
                }));
            var vars = BackOffice.Rows("SELECT idVariazione, idCategoriaVariazioni, descrizione, prezzoA, prezzoB, prezzoC, prezzoDim, attivaAggiunta, attivaDiminuzione FROM PIZ_tabVariazioni ORDER BY idVariazione")
                .Select(r => (Variazione)VariazioneClass.From(r)).ToList();
            // The variation categories are keyed "C_<id>", as the back office keys them.
            var catVariazioni = new CollectionClass();
            foreach (var r in BackOffice.Rows("SELECT idCategoriaVariazioni, descrizione FROM PIZ_tabCategorieVariazioni ORDER BY idCategoriaVariazioni"))
                catVariazioni.Add(new categoriaVariazioniClass
                {
                    id = BackOffice.I(r[0]),
                    descrizione = BackOffice.S(r[1]),
                    descrizionePulsante = BackOffice.S(r[1]),
                    variazioni = BackOffice.Collection(vars.Where(v => v.idCategoriaVariazioni == BackOffice.I(r[0])))
                }, "C_" + BackOffice.I(r[0]));
            CatVariazioni = catVariazioni;
            var menuDishes = BackOffice.Rows("SELECT idMenu, idPietanza FROM PIZ_tabMenuDelGiornoPietanze");
            MenuDelGiorno = BackOffice.Collection(BackOffice.Rows("SELECT idMenu, descrizione FROM PIZ_tabMenuDelGiorno ORDER BY idMenu")
                .Select(r => (MenuDelGiorno)new MenuDelGiornoClass
                {
                    IdMenu = BackOffice.I(r[0]),
                    descrizione = BackOffice.S(r[1]),
                    dettaglioPietanze = BackOffice.Collection(piet.Where(p => menuDishes.Any(m => BackOffice.I(m[0]) == BackOffice.I(r[0]) && BackOffice.I(m[1]) == p.id)))
                }));
        }

        public Pietanza GetPietanzaByCodice(ref string codicePietanza)
        {
            object id = BackOffice.Scalar("SELECT idPietanza FROM PIZ_tabPietanze WHERE codice = @codice", "@codice", codicePietanza);
            if (id == null) return null;
            if (pietanze == null) loadEx();
            return pietanze.Cast<Pietanza>().FirstOrDefault(p => p.id == BackOffice.I(id));
        }

        public Variazione GetVariazioneByCodice(ref string codiceVariazione)
        {
            var rows = BackOffice.Rows("SELECT idVariazione, idCategoriaVariazioni, descrizione, prezzoA, prezzoB, prezzoC, prezzoDim, attivaAggiunta, attivaDiminuzione FROM PIZ_tabVariazioni WHERE codice = @codice", "@codice", codiceVariazione);
            return rows.Count == 0 ? null : VariazioneClass.From(rows[0]);
        }

        public bool EsisteCategoriaVariazioni(string codice_categoria_variazioni)
        {
            int id;
            string codice = codice_categoria_variazioni ?? string.Empty;
            if (codice.StartsWith("C_")) codice = codice.Substring(2);
            return int.TryParse(codice, out id)
                && BackOffice.Scalar("SELECT COUNT(*) FROM PIZ_tabCategorieVariazioni WHERE idCategoriaVariazioni = @id", "@id", id) is int n && n > 0;
        }
    }

    public partial class CategoriaClass : Categoria
    {
        public int idCategoria { get; set; }
        public string descrizione { get; set; }
        public string descrizionePulsante { get; set; }
        public bool EASYORDER_isMenuDelGiorno { get; set; }
        public int EASYORDER_idMenuDelGiorno { get; set; }
        public Collection idCategorieVariazioni { get; set; }
        public Collection pietanzeCategoria { get; set; }

        public void loadEx(ref int LDidCategoria, ref string LDdescrizione, ref int LDidIcona, ref int LDColoreSfondo, ref int LDColoreTesto, ref string LDDescrizionePulsante, ref double LDPrezzoMassimo, ref double LDImportoMaggiorazioneASporto, ref int LDTurnoConcorrente, ref Array LDVettoreDescrizioni, ref int LDIdSuperCategoria, ref short TurnoPredefinito, ref bool LDisMaggiorazioneAsporto, ref bool LDisEscludiCalcoloScontoTotale, ref bool LDisEscludiCalcoloMaggiorazioneTotale, ref bool LDisVisualizzaSuLista, ref bool LDisCategoriaSistema, ref int LDidGruppoCategoria, ref int LDidCategoriaSuccessiva)
        {
            idCategoria = LDidCategoria;
            descrizione = LDdescrizione;
            descrizionePulsante = LDDescrizionePulsante;
            pietanzeCategoria = new CollectionClass();
            idCategorieVariazioni = new CollectionClass();
        }

        public void loadCategorieVariazioni()
        {
            idCategorieVariazioni = BackOffice.Collection(BackOffice.Rows("SELECT idCategoriaVariazioni FROM PIZ_tabCategorieCatVariazioni WHERE idCategoria = @id", "@id", idCategoria).Select(r => BackOffice.I(r[0])));
        }
    }

    public partial class PietanzaClass : Pietanza
    {
        public int id { get; set; }
        public string descrizione { get; set; }
        public int idCategoria { get; set; }
        public bool IsMenuGiorno { get; set; }
        public string descrizionePulsante { get; set; }

        internal double Prezzo()
        {
            return BackOffice.D(BackOffice.Scalar("SELECT prezzo FROM PIZ_tabPietanze WHERE idPietanza = @id", "@id", id));
        }
    }

    public partial class categoriaVariazioniClass : categoriaVariazioni
    {
        public int id { get; set; }
        public string descrizione { get; set; }
        public string descrizionePulsante { get; set; }
        public Collection variazioni { get; set; }
    }

    // Half and quarter portions cost a half and a quarter of the full variation's price; a removal (Dim) costs prezzoDim.
    public partial class VariazioneClass : Variazione
    {
        public int id { get; set; }
        public string descrizione { get; set; }
        public int idCategoriaVariazioni { get; set; }
        public double prezzoA { get; set; }
        public double prezzoB { get; set; }
        public double prezzoC { get; set; }
        public double prezzoA_Mezza { get; set; }
        public double prezzoB_Mezza { get; set; }
        public double prezzoC_Mezza { get; set; }
        public double prezzoA_Quarto { get; set; }
        public double prezzoB_Quarto { get; set; }
        public double prezzoC_Quarto { get; set; }
        public double prezzoA_MezzaDim { get; set; }
        public double prezzoA_QuartoDim { get; set; }
        public double prezzoB_MezzaDim { get; set; }
        public double prezzoB_QuartoDim { get; set; }
        public double prezzoC_MezzaDim { get; set; }
        public double prezzoC_QuartoDim { get; set; }

        internal double PrezzoDim { get; set; }
        // whether the variation may be added to a dish, and taken away from it
        public bool AttivaAggiunta { get; set; }
        public bool AttivaDiminuzione { get; set; }

        internal static VariazioneClass From(object[] r)
        {
            double a = BackOffice.D(r[3]), b = BackOffice.D(r[4]), c = BackOffice.D(r[5]), dim = BackOffice.D(r[6]);
            return new VariazioneClass
            {
                id = BackOffice.I(r[0]), idCategoriaVariazioni = BackOffice.I(r[1]), descrizione = BackOffice.S(r[2]),
                prezzoA = a, prezzoB = b, prezzoC = c, PrezzoDim = dim,
                AttivaAggiunta = BackOffice.B(r[7]), AttivaDiminuzione = BackOffice.B(r[8]),
                prezzoA_Mezza = a / 2, prezzoB_Mezza = b / 2, prezzoC_Mezza = c / 2,
                prezzoA_Quarto = a / 4, prezzoB_Quarto = b / 4, prezzoC_Quarto = c / 4,
                prezzoA_MezzaDim = dim / 2, prezzoB_MezzaDim = dim / 2, prezzoC_MezzaDim = dim / 2,
                prezzoA_QuartoDim = dim / 4, prezzoB_QuartoDim = dim / 4, prezzoC_QuartoDim = dim / 4
            };
        }
    }

    public partial class MenuDelGiornoClass : MenuDelGiorno
    {
        public int IdMenu { get; set; }
        public string descrizione { get; set; }
        public Collection dettaglioPietanze { get; set; }
    }

    public partial class centriProduzioneClass : centriProduzione
    {
        public Collection Centri { get; private set; }

        public Collection centriProduzione
        {
            get { return Centri; }
            set { Centri = value; }
        }

        public void load()
        {
            Centri = BackOffice.Collection(BackOffice.Rows("SELECT idCentro, descrizione FROM PIZ_tabCentriProduzione ORDER BY idCentro")
                .Select(r => (CentroProduzione)new CentroProduzioneClass { id = BackOffice.I(r[0]), descrizione = BackOffice.S(r[1]) }));
        }
    }

    public partial class CentroProduzioneClass : CentroProduzione
    {
        public int id { get; set; }
        public string descrizione { get; set; }

        public Collection GetEmptyCollectionFaxOrderman()
        {
            return new CollectionClass();
        }

        /// <summary>Queues a handwritten fax (the image's bytes) for the centre, with the order's room and table.</summary>
        public bool SendFaxOrderman(ref Comanda ComandaToPrint, ref Collection Faxdata)
        {
            byte[] data = Faxdata.Cast<object>().Select(Convert.ToByte).ToArray();
            Tavolo t = ComandaToPrint == null ? null : ComandaToPrint.tavolo_comanda;
            Sala s = ComandaToPrint == null ? null : ComandaToPrint.sala_comanda;
            BackOffice.Execute("INSERT INTO PIZ_tabFaxCentriProduzione (idCentro, idSala, idTavolo, dati) VALUES (@idCentro, @idSala, @idTavolo, @dati)",
                "@idCentro", id, "@idSala", s == null ? 0 : s.id, "@idTavolo", t == null ? 0 : t.id, "@dati", data);
            return true;
        }
    }

    public partial class easyPOSClienteClass : easyPOSCliente
    {
        public int id { get; set; }
        public string ragioneSociale { get; set; }
    }
}
