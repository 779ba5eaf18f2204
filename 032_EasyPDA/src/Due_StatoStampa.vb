''' <summary>
''' State of a quick print request, kept in EasyPDAGlobal.RispostaStampaVeloce: Attesa while the
''' printer server has not answered, Ok once its reply row has been read.
''' </summary>
Public Enum Due_StatoStampa As Integer
    Attesa = 0
    Ok = 1
End Enum
