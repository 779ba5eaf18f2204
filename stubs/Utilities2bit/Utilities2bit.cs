// Stands in for the interop assembly of the vendor's COM type library Utilities2bit: the enums that
// zennoLia's signatures and its callers name. Declarations only.
namespace Utilities2bit
{
    // The kind of database the back office keeps its data in.
    public enum tipoDb
    {
        Db_MSAccess = 0,
        Db_Sql = 1
    }

    // Whether a course ("marcia") of a table's order has been sent to print.
    public enum kGestioneMarcia
    {
        MARCIA_NON_STAMPATA = 0,
        MARCIA_STAMPATA = 1
    }

    // The course of an order row.
    public enum kTipoTurno
    {
        Turno_Nessuno = 0
    }
}
