using FenreTix.Classes.Codes;

namespace FenreTix.Classes.Business
{
    public interface MITEBEX_IContactCode : MITEBEX_ICode
    {
    }
}
