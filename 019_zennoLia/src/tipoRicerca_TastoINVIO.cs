/*
 * Two search scopes with explicit values 0 and 1, so the zero default is
 * tipoRicerca_TutteCategorie.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [Guid("46951B59-97BB-46B0-834B-3A29BB50B151")]
    public enum tipoRicerca_TastoINVIO
    {
        tipoRicerca_TutteCategorie = 0,
        tipoRicerca_CategoriaCorrente = 1
    }
}
