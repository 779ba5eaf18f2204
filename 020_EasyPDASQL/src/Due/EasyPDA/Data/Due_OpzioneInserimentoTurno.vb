' Lists the two ways a shift can be inserted: by operator or by category.
Namespace Due.EasyPDA.Data
Public Enum Due_OpzioneInserimentoTurno
#Region " Opzioni "
    OpzioneInserimento_Operatore
    OpzioneInserimento_Categoria
#End Region
End Enum
End Namespace
