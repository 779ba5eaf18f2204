Namespace Due.EasyPDA.BO
''' <summary>
''' Terzo is 7, placed after the custom formats rather than after Quarto. Code relying on these
''' numeric values needs them unchanged. The second block names the same formats as the handheld's
''' order screen calls them: no format is the normal portion, the free formats are the custom ones.
''' </summary>
Public Enum Due_FormatoPietanza
    Nessuno = -1
    Mezza = 1
    Quarto = 2
    Personalizzato1 = 3
    Personalizzato2 = 4
    Personalizzato3 = 5
    Personalizzato4 = 6
    Terzo = 7

    FormatoNormale = Nessuno
    noFormat = Nessuno
    Mezzo = Mezza
    kMezza = Mezza
    kQuarto = Quarto
    kSeta = Terzo
    Libero1 = Personalizzato1
    Libero2 = Personalizzato2
    Libero3 = Personalizzato3
    Libero4 = Personalizzato4
    PrimoLibero = Personalizzato1
    SecondoLibero = Personalizzato2
    TerzoLibero = Personalizzato3
    QuartoLibero = Personalizzato4
    kQuarto1 = Personalizzato1
    kQuarto2 = Personalizzato2
    kQuarto3 = Personalizzato3
    kQuarto4 = Personalizzato4
End Enum
End Namespace
