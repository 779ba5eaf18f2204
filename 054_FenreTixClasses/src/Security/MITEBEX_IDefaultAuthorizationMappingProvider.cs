/*
 * Supplies a fresh authorization mapping to use as the default for new items.
 */
namespace FenreTix.Classes.Security {
    
    
    public interface MITEBEX_IDefaultAuthorizationMappingProvider {
        MITEBEX_IAuthorizationMapping GetNewDefaultItemsAuthorizationMapping();
    }
}
