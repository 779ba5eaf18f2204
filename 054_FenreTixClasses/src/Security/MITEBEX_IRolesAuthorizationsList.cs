namespace FenreTix.Classes.Security
{
    public interface MITEBEX_IRolesAuthorizationsList : MITEBEX_IAuthorizationsList
    {
    }
}
