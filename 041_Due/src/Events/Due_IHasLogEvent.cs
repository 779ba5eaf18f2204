namespace Due.Events
{
    /// <summary>
    /// Interfaccia che segnala l'implementatore come dotato di evento di log
    /// </summary>
    public interface Due_IHasLogEvent
    {
        Due_Event LogEvent { get; set; }
    }
}
