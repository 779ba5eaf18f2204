/*
 * Contract exposing a get-set Due_IDiagnosable property for a diagnostic GUI.
 */
namespace Due.Sys
{
    public interface Due_IDiagnosticGUI
    {
        Due_IDiagnosable Diagnosable { get; set; }
    }
}
