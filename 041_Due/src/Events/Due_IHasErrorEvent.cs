namespace Due.Events
{
    /// <summary>
    /// Interfaccia che segnala l'implementatore come dotato di evento di errore
    /// </summary>
    public interface Due_IHasErrorEvent
    {
        Due_Event ErrorEvent { get; set; }

    }

}
