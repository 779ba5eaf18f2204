namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("DF9F4398-AF05-4C7A-9F32-296E10977745")]
    public enum StatoImportConsegna
    {
        ic_Ok = 1,
        ic_ConsegnaDuplicata = 2,
        ic_Errore = -1,
        id_ChiaveTrasferimentoNonTrovata = 3
    }
}
