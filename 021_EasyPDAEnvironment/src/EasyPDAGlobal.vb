''' <summary>
''' Holds application-wide Shared fields and constants (user, language, print-error state, demo
''' flag, local address) that any code can read or write without an instance, so each value exists
''' once per running application.
''' </summary>
Public Class EasyPDAGlobal

    Public Class ConstValues
        Public Const EmptyAddress As String = "0.0.0.0"
    End Class

    ''' <summary>
    ''' Only this field has an explicit start value; the other Shared fields keep their type
    ''' defaults (0, False or Nothing) until some code assigns them.
    ''' </summary>
    Public Shared countComandeSospese As Integer = 0
    Public Shared erroreStampa As Boolean
    Public Shared demoMode As Boolean
    Public Shared operazioneSuModifica As Integer
    Public Shared idListinoPredefinito As Integer
    Public Const verEasyPDA = "10.5.5"
    Public Shared variazioneId As Integer
    Public Shared idUtenteGlobal As Integer
    Public Shared idLinguaUtente As Integer
    Public Const Chiave As String = "LICENSE_KEY_PLACEHOLDER"
    Public Shared fontLingua As String
    Public Shared nomeUtenteGlobal As String
    Public Shared NomePalmare As String
    Public Shared stringaErroreStampa As String
    Public Shared RispostaStampaVeloce As Integer
    Public Shared MyLocalIP As String
    Public Const OptionsPassword As String = "OPTIONS_PASSWORD_PLACEHOLDER"

End Class
