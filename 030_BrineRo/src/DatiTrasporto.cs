namespace BrineRo
{
    public class DatiTrasporto
    {
        public DatiAnagraficiVettore DatiAnagraficiVettore;
        public string CausaleTrasporto;
        public string NumeroColli;
        public string Descrizione;
        public string UnitaMisuraPeso;
        public string PesoLordo;
        public string PesoNetto;
        public string DataOraRitiro;
        public string DataInizioTrasporto;
        public string TipoResa;
        public IndirizzoResa IndirizzoResa;
        public string DataOraConsegna;

        public DatiTrasporto()
        { }

    }
}
