namespace zennoLia
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

	[Guid("61E674B5-489B-414D-BE76-B370D66F7100")]
	public enum KKDocumentoMagazzino
	{
        kMovimenti,
        kOrdiniCliente,
        kOrdiniFornitore,
        kDdt,
        kFattureCl,
        kFattureforn,
        kScadenziariocl,
        kScadenziarioForn,
        kPreventivo,
        kScontrini,
        kEstrattoconto,
        KStatistica1,
        KStatistica2,
        KStatistica3,
        kFax,
        kCommessa,
        kRicevuta,
        kPrecontoDocumento
    }
}
