/*
 * Selects a document kind whose members take 0 through 5 in order, so doc_PrecontoVeloce is 4.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("AB9991C0-97CC-414F-9124-28AB4971A2C3")]
    public enum documentoSelezionato
    {
        doc_Fattura,
        doc_Ricevuta,
        doc_Preconto,
        doc_ScontrinoFiscale,
        doc_PrecontoVeloce,
        doc_sospeso,
        /// <summary>
        /// Set explicitly to -1, outside the 0-to-5 range of the others.
        /// </summary>
        doc_Generico = -1
    }
}
