/*
 * Declares three small contracts. The first is for objects holding a Tavolo and its text form. The
 * second is for objects holding a Comanda together with the turno, famiglia and menu del giorno id
 * of the last added Pietanza, the selected item and the user. The third resolves a Comanda from a
 * Tavolo.
 */
using Due.Sys;
using zennoLia;
using System.Data.SqlClient;
using Due.Data;
using Due.Windows.Forms;
using QuariNex;
using Due.Utils;
using Due.OrderMan.Core.DAL;

namespace Due.OrderMan.Core.Entities
{
    public interface Due_IOrderManTavoloContainer
    {
        Tavolo Tavolo { get; set; }
        string TavoloStr { get; }
    }

    public interface Due_IOrderManComandaContainer
    {
        Comanda Comanda { get; }
        Pietanza LastAddedPietanza { get; set; }
        int TurnoOfLastAddedPietanza { get; set; }
        int FamigliaOfLastAddedPietanza { get; set; }
        int? IdMenuDelGiornoOfLastAddedPietanza { get; set; }

        /// <summary>
        /// Typed as object, so callers must cast it to the entry type they expect.
        /// </summary>
        object ComandaSelectedItem { get; set; }
        Due_OrderManUser User { get; set; }
        
        string SalaStr { get; }
        string TavoloStr { get; }
    }
}

namespace Due.OrderMan.Core
{
    public interface Due_IComandaFromTavoloResolver
    {
        Comanda GetComanda(Tavolo t);
    }
}
