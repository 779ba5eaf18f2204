Namespace Due.EasyPDA.BO
''' <summary>
''' Terzo is 7, placed after the custom formats rather than after Quarto. Code relying on these
''' numeric values needs them unchanged.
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
End Enum
End Namespace
