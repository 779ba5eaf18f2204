// Stands in for the ADODB interop assembly (Microsoft ActiveX Data Objects): the coclass interfaces that
// other parts' signatures name. Declarations only.
namespace ADODB
{
    public interface Recordset
    {
    }

    public interface Field
    {
    }

    public interface Connection
    {
    }
}
