namespace CalvaViaUploader.BusinessLogic
{
    /// <summary>
    /// How an additional datum (TipoRappresentazione) is shown in DUE: a list of predefined values without or
    /// with free insertion, or a yes/no flag.
    /// </summary>
    public enum TipiRappresentazioneDatoAggiuntivo : byte
    {
        COMBO_S_INSERIMENTO = 1,
        COMBO_C_INSERIMENTO = 2,
        SI_NO = 3
    }
}
