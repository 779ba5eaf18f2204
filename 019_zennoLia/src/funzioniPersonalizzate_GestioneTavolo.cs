namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("C1B67E83-92D2-45BE-9C38-0ADB3D21BB12")]
    public enum funzioniPersonalizzate_GestioneTavolo
    {
        funzionePersonalizzata_NessunaFunzione = 0,
        funzionePersonalizzata_CreaPreconto = 1,
        funzionePersonalizzata_CreaPrecontoDefinitivo = 2,
        funzionePersonalizzata_ApriCassetto = 3,
        funzionePersonalizzata_StampaScontrinoFiscale = 4,
        funzionePersonalizzata_apriStampaScontrinoFiscale = 5,
        funzionePersonalizzata_CreaDocumento = 6,
        funzionePersonalizzata_LeggiTessera = 7,
        funzionePersonalizzata_CreaSospeso = 8,
        funzionePersonalizzata_SelezioneCliente1 = 9,
        funzionePersonalizzata_SelezioneCliente2 = 10,
        funzionePersonalizzata_FatturaNonIntestata = 11,
        funzionePersonalizzata_RicevutaNonIntestata = 12,
        funzionePersonalizzata_FatturaVeloce = 13,
        funzionePersonalizzata_RicevutaVeloce = 14,
        funzionePersonalizzata_ScontrinoCreditoVeloce = 15,
        funzionePersonalizzata_RistampaDocumento = 16,
        funzionePersonalizzata_InterrogazioneSaldoFidelity = 17,
        funzionePersonalizzata_VariazioneDescrittivaLibera = 18,
        funzionePersonalizzata_StoricoComande = 19,
        funzionePersonalizzata_StampaVeloceScontrinoBuoniPasto = 20,
        funzionePersonalizzata_StampaVeloceRicevutaBuoniPasto = 21
    }
}
