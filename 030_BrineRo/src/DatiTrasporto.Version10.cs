/*
 * Transport data: carrier details, delivery address and plain strings for parcels, weights and
 * pickup or delivery times. None of it is checked, and each member is left out of the XML while
 * null.
 */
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
        {
        }
    }
}
