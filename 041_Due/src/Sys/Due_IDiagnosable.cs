namespace Due.Sys
{
    /// <summary>
    /// Possiede membri pubblici che rendono disponibile il recupero dei dati di diagnostica
    /// </summary>
    public interface Due_IDiagnosable
    {
        Due_DiagnosysDescriptorsList GetDiagnostics();
    }
}
