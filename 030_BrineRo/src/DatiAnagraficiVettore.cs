namespace BrineRo
{
    public class DatiAnagraficiVettore
    {
        public IdFiscaleIVA IdFiscaleIVA;
        public string CodiceFiscale;
        public Anagrafica Anagrafica;         // O
        public string AlboProfessionale;       // solo per persone fisiche vedi S01.2005.01
        public string ProvinciaAlbo;            // solo per persone fisiche vedi S01.2005.01
        public string NumeroIscrizioneAlbo;     // solo per persone fisiche vedi S01.2005.01
        public string DataIscrizioneAlbo;       // solo per persone fisiche vedi S01.2005.01
        public string RegimeFiscale_;           // O

        public DatiAnagraficiVettore()
        {

        }
    }
}
