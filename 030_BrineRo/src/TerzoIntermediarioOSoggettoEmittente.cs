/*
 * Wraps a single DatiAnagrafici value in a public field.
 */
namespace BrineRo
{
    public class TerzoIntermediarioOSoggettoEmittente
    {
        public DatiAnagrafici DatiAnagrafici;

    }
}
