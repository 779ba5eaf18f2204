/*
 * Values start at 1, so a zero-initialised field of this type matches neither member.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("A39144B1-8C94-4CE1-9FEE-6A2A7A01752A")]
    public enum tipoEliminazioneRigaComanda
    {
        eliminazioneRiga_Diretta = 1,
        eliminazioneRiga_SpostamentoRigheEliminate = 2
    }
}
