namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("5E583B9C-A5CA-4EB7-BEF7-5E8D1ED5C925")]
    public enum formatiPietanza
    {
        formato_Nessuno = -1,
        formato_Mezza = 1,
        formato_Quarto = 2,
        formato_Terzo = 7,
        formato_Personalizzato1 = 3,
        formato_Personalizzato2 = 4,
        formato_Personalizzato3 = 5,
        formato_Personalizzato4 = 6,
        formato_Rimuovi = 7,
        // The names the callers use for these values
        PORZIONE_1 = formato_Personalizzato1,
        PORZIONE_2 = formato_Personalizzato2,
        PORZIONE_3 = formato_Personalizzato3,
        PORZIONE_4 = formato_Personalizzato4
    }
}
