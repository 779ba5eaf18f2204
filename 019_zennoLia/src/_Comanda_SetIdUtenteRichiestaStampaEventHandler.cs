/*
 * Handler shape passing idUtenteRichiestaStampa as an int by reference.
 */
namespace zennoLia
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __Comanda_SetIdUtenteRichiestaStampaEventHandler([Out, In] ref int idUtenteRichiestaStampa);
}
