/*
 * Three document choices numbered 0, 1 and 2 in order; inserting a member earlier would shift the
 * later numbers.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("F96D7F5F-5CCA-4A16-B363-229620BA55DE")]
    public enum documentoLetturaTessera
    {
        doc_LetturaTessera_Scontrino,
        doc_LetturaTessera_Preconto,
        doc_LetturaTessera_Ricevuta
    }
}
