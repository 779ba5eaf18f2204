namespace CalvaViaUploader
{
    /// <summary>idTipoOperazione of a queued web update (tabWeb_Aggiornamenti).</summary>
    public enum TipoOperazione
    {
        Update = 1,
        Delete = 2
    }

    /// <summary>idTipoDato of a queued web update (tabWeb_Aggiornamenti).</summary>
    public enum TipoDato
    {
        Prodotto = 1,
        Categoria = 7,
        Cliente = 12
    }
}
