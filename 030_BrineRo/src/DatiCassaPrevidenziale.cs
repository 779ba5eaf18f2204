namespace BrineRo
{
    public class DatiCassaPrevidenziale
    {
        public string TipoCassa;                  // O
        public string AlCassa;                                 // O
        public string ImportoContributoCassa;                 // O
        public string ImponibileCassa;                        // O
        public string AliquotaIVA;                 //OBBLIGATORIO Aliquota IVA se l'operazione è imponibile ovvero, se l'operazione non è imponibile, si deve esporre un valore fittizio pari a 0.00
        public string Ritenuta;                    // C
        public string Natura;                      // C
        public string RiferimentoAmministrazione;  //C  Il campo è facoltativo. Gli operatori dei servizi possono valorizzarlo con un proprio codice di riferimento da associare al documento. Per esigenze di controllo da parte della PA può essere valorizzato il codice CIG

        public DatiCassaPrevidenziale()
        {

        }
    }
}
