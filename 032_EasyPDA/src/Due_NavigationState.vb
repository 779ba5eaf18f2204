' Enumerates the five named states used to track navigation.
#Region "Enum Definitions"
Public Enum Due_NavigationState
    Login
    Synch
    SelezioneTavolo
    Comanda
    [Close]
End Enum
#End Region
